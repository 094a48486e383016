Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Points the program's settings and credentials files at a fresh temporary folder, and opens
''' the window as the program does.
''' </summary>
Friend Module Fixture
    Public Dir As String

    ''' <summary>Fresh folder, credentials lines (Nothing: no file), saved settings lines, empty log.</summary>
    Public Sub Prepare(credentials As String(), ParamArray settings As String())
        ' The Run key that StartUp opens, as a Windows profile has it.
        Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".mono/registry/CurrentUser/software/microsoft/windows/currentversion/run"))
        Dir = Path.Combine(Path.GetTempPath(), "NorreLorTest" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        strCredentialsFileName = Path.Combine(Dir, "cloudSettings.ini")
        strAppSettingsFile = Path.Combine(Dir, "MobileAppSettings.ini")
        If credentials IsNot Nothing Then File.WriteAllLines(strCredentialsFileName, credentials)
        If settings.Length > 0 Then File.WriteAllLines(strAppSettingsFile, settings)
        If File.Exists(LogFile) Then File.Delete(LogFile)
    End Sub

    Public ReadOnly Property LogFile As String
        Get
            Return Path.Combine(Application.StartupPath, "PelmemexSolbedexErrorLog.txt")
        End Get
    End Property

    Public Function LogText() As String
        Return If(File.Exists(LogFile), File.ReadAllText(LogFile), "")
    End Function

    Public Function Settings() As String
        Return File.ReadAllText(strAppSettingsFile)
    End Function

    Public Function OpenWindow() As frmCloudSyncV2
        Dim form As New frmCloudSyncV2
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Raises a control's Click as a mouse click does.</summary>
    Public Sub ClickOn(control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, New Object() {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Raises a grid cell's CellContentClick as a mouse click on it does.</summary>
    Public Sub ClickCell(grid As DataGridView, column As String, row As Integer)
        grid.CurrentCell = grid(column, row)
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {New DataGridViewCellEventArgs(grid.Columns(column).Index, row)})
        Application.DoEvents()
    End Sub
End Module
