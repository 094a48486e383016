' Wraps one SqlConnection to run SQL text and walk the results like a recordset. Open fills a
' fresh DataTable (sqlDT) bound to bsData and puts the cursor, CurrentRow, on the first row. eof,
' bof, the Move methods, Find and fields then read that table row by row, while Filter and the
' function form of Find work through bsData. Parameters queued with AddParam go to the next Open
' or Execute and are then cleared, so they must be added again before each call. Transactions go
' through the module-wide Transaction, and query failures are kept in Exception and shown as tray
' balloons rather than thrown.
Imports System.Data.SqlClient
Public Class sqlControl
#Region "Variables"
    ''' <summary>
    ''' Every command in this class runs on this connection; the string constructor replaces it and
    ''' opens it.
    ''' </summary>
    Private cn As New SqlConnection
    ''' <summary>
    ''' These flags hold the last value given to BeginTrans, CommitTrans and RollbackTrans. Commit
    ''' and rollback act only while mblnBeginTrans is True.
    ''' </summary>
    Private mblnBeginTrans As Boolean
    Private mblnCommitTrans As Boolean
    Private mblnRollBackTrans As Boolean
    Private mQueryString As String
    Private mShowExceptionAutomatically As Boolean
    ''' <summary>
    ''' When True, a result of zero or fewer rows is raised as an error and then handled like any
    ''' other query failure.
    ''' </summary>
    Private mThrowMessageOnNoRecordsAffected As Boolean
    ''' <summary>
    ''' Shows every error balloon for this instance. A NotifyIcon without an icon shows none, so
    ''' clsUpload hands in the tray icon.
    ''' </summary>
    Friend nicBalloon As New NotifyIcon
    ''' <summary>
    ''' Rebuilt by every Open, Execute and Close call.
    ''' </summary>
    Dim cmd As SqlCommand
    ''' <summary>
    ''' Open binds this to sqlDT. Filter and the function form of Find work on it, and Close
    ''' replaces it with a new instance.
    ''' </summary>
    Public WithEvents bsData As New BindingSource
    Public sqlDA As SqlDataAdapter
    Public sqlDT As DataTable
    ''' <summary>
    ''' Consumed and emptied by the next Open or Execute.
    ''' </summary>
    Public Params As New List(Of SqlParameter)
    ''' <summary>
    ''' Open sets this to the rows filled, Execute to the rows affected, and Close to 0.
    ''' </summary>
    Public RecordCount As Integer
    ''' <summary>
    ''' Message of the last failure, or "" after a call that succeeded.
    ''' </summary>
    Public Exception As String
    ''' <summary>
    ''' Zero-based row index. eof clamps anything past the end to Rows.Count, and bof clamps
    ''' anything before the start to -1.
    ''' </summary>
    Public CurrentRow As Integer = 0
    Public EndOfFile As Boolean = False
    Public BeginningOfFile As Boolean = False
#End Region
#Region "Properties"
    Public ReadOnly Property QueryString As String
        Get
            Return mQueryString
        End Get
    End Property
    Public ReadOnly Property connection As SqlConnection
        Get
            Return cn
        End Get
    End Property
    Public Property ShowExceptionAutomatically As Boolean
        Get
            Return mShowExceptionAutomatically
        End Get
        Set(value As Boolean)
            mShowExceptionAutomatically = value
        End Set
    End Property
    Public Property ThrowMessageOnNoRecordsAffected As Boolean
        Get
            Return mThrowMessageOnNoRecordsAffected
        End Get
        Set(value As Boolean)
            mThrowMessageOnNoRecordsAffected = value
        End Set
    End Property
#End Region
#Region "Functions and Subs"
    ''' <summary>
    ''' Leaves cn without a connection string; errors still show automatically.
    ''' </summary>
    Public Sub New()
        mShowExceptionAutomatically = True
    End Sub
    ''' <summary>
    ''' Lets a caller write obj("Name") to read a column of the current row through fields(String).
    ''' Assigning through it stores nothing and only shows a balloon.
    ''' </summary>
    Default Property Item(ByVal FieldName As String) As String
        Get
            Return fields(FieldName)
        End Get
        Set(ByVal value As String)
            nicBalloon.ShowBalloonTip(3000, "NorreLor", "A value cannot be set to a field with this property", ToolTipIcon.Error)
        End Set
    End Property
    ''' <summary>
    ''' Fills a new DataTable and hands it to the grid; cn is used as it is and not opened here.
    ''' Failures never leave the method: the message is kept in Exception and shown in a balloon.
    ''' </summary>
    Public Sub bind(ByVal Query As String, ByVal dg As DataGridView)
        Try
            Using Cm As New SqlCommand(Query, cn)
                Cm.CommandType = CommandType.Text
                Using dp As New SqlDataAdapter(Cm)
                    Using Dt As New DataTable
                        dp.Fill(Dt)
                        dg.DataSource = Dt
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Me.Exception = ex.Message
            nicBalloon.ShowBalloonTip(3000, "NorreLor", Me.Exception, ToolTipIcon.Error)

            Try
                Throw ex
            Catch es As Exception
                nicBalloon.ShowBalloonTip(3000, "NorreLor", ex.Message, ToolTipIcon.Error)
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' True starts a transaction on this connection and stores it in the module-wide
    ''' Transaction, so later Open and Execute calls on this connection use it. False rolls back.
    ''' </summary>
    Public Property BeginTrans As Boolean
        Get
            ' BeginTransaction needs cn to be open. Setting False calls RollbackTrans before
            ' mblnBeginTrans is cleared, so a transaction begun with True is rolled back.
            Return mblnBeginTrans
        End Get
        Set(value As Boolean)
            If value = True Then
                Transaction = cn.BeginTransaction
            Else
                Me.RollbackTrans = True
            End If
            mblnBeginTrans = value
        End Set
    End Property

    Public Property RollbackTrans As Boolean
        Get
            Return mblnRollBackTrans
        End Get
        Set(value As Boolean)
            ' Rolls back only while this instance's BeginTrans flag is True.
            If value = True Then
                If mblnBeginTrans = True Then
                    Transaction.Rollback()
                End If
            Else

            End If
            mblnRollBackTrans = value
        End Set
    End Property

    Public Property CommitTrans As Boolean
        Get
            Return mblnCommitTrans
        End Get
        Set(value As Boolean)
            ' Setting CommitTrans to False rolls back instead of committing.
            If value = True Then
                If mblnBeginTrans = True Then
                    Transaction.Commit()
                End If
            Else
                Me.RollbackTrans = True
            End If
            mblnCommitTrans = value
        End Set
    End Property
    ''' <summary>
    ''' Opens the connection at once. A failure to open is thrown out of the constructor.
    ''' </summary>
    Public Sub New(ConnectionString As String)
        cn = New SqlConnection(ConnectionString)
        mShowExceptionAutomatically = True
        OpenConnection(cn)
    End Sub
    ''' <summary>
    ''' Opens a connection that is Closed or Broken and returns without action while it is
    ''' connecting, executing or fetching. The error is recorded in Exception and then rethrown, so
    ''' unlike query failures, a failure to open reaches the caller of Open or Execute.
    ''' </summary>
    Private Sub OpenConnection(ByVal cn As SqlConnection)
        Try
            If cn.State = ConnectionState.Closed Then
                cn.Open()
            ElseIf cn.State = ConnectionState.Broken Then
                cn.Open()
            ElseIf cn.State = ConnectionState.Connecting Then
                Exit Sub
            ElseIf cn.State = ConnectionState.Executing Then
                Exit Sub
            ElseIf cn.State = ConnectionState.Fetching Then
                Exit Sub
            End If
        Catch ex As Exception
            Exception = ex.Message
            Throw ex
        End Try

    End Sub
    Public Sub Open(Query As String)
        mQueryString = Query
        If Left(Trim(Query), 6).ToUpper <> "SELECT" Then

        End If
        RecordCount = 0
        Exception = ""

        If cn.State <> ConnectionState.Open Then
            OpenConnection(cn)
        End If
        cmd = New SqlCommand
        cmd.Connection = cn
        Dim blnCommit As Boolean = False
        ' With no shared transaction open on this connection (none, one already ended, or one on
        ' another connection), Open starts its own and commits or rolls it back itself. Otherwise
        ' it joins the caller's transaction and leaves ending it to the caller.
        Dim tr As SqlTransaction = Transaction
        If tr Is Nothing OrElse tr.Connection IsNot cn Then
            blnCommit = True
            tr = cn.BeginTransaction()
        End If
        cmd.Transaction = tr

        cmd.CommandText = Query
        ' Allows 100 seconds for the query.
        cmd.CommandTimeout = 100
        ' Each queued parameter is attached to this command and the list is cleared, so a
        ' parameter applies to one call only.
        Me.Params.ForEach(Sub(p) cmd.Parameters.Add(p))
        Exception = ""
        Me.Params.Clear()
        ' Clears the old filter so it does not hide rows of the new result.
        bsData.Filter = Nothing
        sqlDT = New DataTable

        Try
            sqlDA = New SqlDataAdapter(cmd)
            bsData.DataSource = Nothing
            bsData.DataSource = sqlDT


            ' Fill returns the number of rows it added.
            Me.RecordCount = sqlDA.Fill(sqlDT)
            ' For an empty result, the check below runs eof, which sets CurrentRow to 0 and
            ' EndOfFile to True; the Else branch then puts CurrentRow back to -1. A non-empty
            ' result leaves CurrentRow at 0.
            If sqlDT.Rows.Count > 0 Then
                Me.CurrentRow = 0

            End If
            If sqlDT.Rows.Count <= 0 Then
                Me.CurrentRow = -1
            End If
            If Me.CheckBofEof(True) = True Then
                If sqlDT.Rows.Count > 0 Then
                    Me.CurrentRow = 0
                End If
            Else
                If sqlDT.Rows.Count <= 0 Then
                    Me.CurrentRow = -1
                End If
            End If

            If RecordCount <= 0 And mThrowMessageOnNoRecordsAffected = True Then
                Throw New Exception("Unexpected error occurred. No records were effected with the statement.")
            End If
        Catch ex As Exception
            ' Only a transaction started by this call is rolled back; a joined shared transaction
            ' is left for its owner.
            If blnCommit = True Then
                blnCommit = False
                tr.Rollback()

            End If
            ' The rethrow is caught at once, so the failure stays inside: its message goes to
            ' Exception and a balloon is shown when ShowExceptionAutomatically is set.
            Try
                Throw ex
            Catch exs As Exception
                Exception = exs.Message
                If mShowExceptionAutomatically = True Then
                    ShowErrorMessage(True)
                End If

            End Try
        End Try
        ' Commits only this call's own transaction; after a failure, blnCommit has already been
        ' cleared.
        If blnCommit = True Then
            blnCommit = False
            tr.Commit()
        End If
    End Sub

    ''' <summary>
    ''' Resets query state, parameters and cursor (CurrentRow -1, EndOfFile True) and sets the
    ''' module-wide Transaction to Nothing without committing or rolling it back. Replacing bsData
    ''' with a new instance leaves anything bound to the old one holding its data.
    ''' </summary>
    Public Sub Close()
        mQueryString = ""
        RecordCount = 0
        Exception = ""
        cmd = New SqlCommand
        Transaction = Nothing
        cmd.CommandText = ""
        cmd.Parameters.Clear()
        Params.Clear()

        bsData.Filter = Nothing
        sqlDT = New DataTable
        Exception = ""

        mblnBeginTrans = Nothing
        mblnCommitTrans = Nothing
        mblnRollBackTrans = Nothing

        bsData = New BindingSource

        EndOfFile = True
        BeginningOfFile = False

        Try
            sqlDA = New SqlDataAdapter

            bsData.DataSource = Nothing
            Me.RecordCount = 0
            Me.CurrentRow = -1

        Catch ex As Exception
            Try
                Throw ex
            Catch exs As Exception
                Exception = exs.Message
                If mShowExceptionAutomatically = True Then
                    ShowErrorMessage(True)
                End If

            End Try

        End Try

    End Sub
    ''' <summary>
    ''' Runs a non-query inside the shared Transaction when one is open on this connection,
    ''' otherwise on its own, and never commits or rolls back. RecordCount is the number of rows
    ''' affected.
    ''' ExecuteNonQuery gives -1 for statements other than INSERT, UPDATE and DELETE, which
    ''' ThrowMessageOnNoRecordsAffected also treats as failure.
    ''' </summary>
    Public Sub Execute(Query As String)
        RecordCount = 0
        Exception = ""

        mQueryString = Query
        If cn.State <> ConnectionState.Open Then
            OpenConnection(cn)
        End If
        cmd = New SqlCommand
        cmd.Connection = cn
        Dim tr As SqlTransaction = Transaction
        ' A command on a connection with a pending local transaction must carry that transaction,
        ' so the shared transaction is attached only when it belongs to this connection.
        If tr IsNot Nothing AndAlso tr.Connection Is cn Then cmd.Transaction = tr

        cmd.CommandText = Query
        ' Allows 200 seconds for the statement.
        cmd.CommandTimeout = 200
        Me.Params.ForEach(Sub(p) cmd.Parameters.Add(p))
        Params.Clear()
        Exception = ""
        Try
            RecordCount = cmd.ExecuteNonQuery()
            If RecordCount <= 0 And mThrowMessageOnNoRecordsAffected = True Then
                Throw New Exception("Unexpected error occurred. No records were effected with the statement.")
            End If
        Catch ex As Exception
            Try
                Throw ex
            Catch exs As Exception
                Exception = exs.Message
                If mShowExceptionAutomatically = True Then
                    ' Called without Report, so a failed Execute records Exception but shows no
                    ' balloon.
                    ShowErrorMessage()
                End If
            End Try
        End Try
        Me.CurrentRow = -1
    End Sub

    Private Sub ExecuteQueryString(Query As String)

    End Sub

    Public Sub AddParam(ByVal Name As String, ByVal Value As Object)
        Dim Param As New SqlParameter(Name, Value)
        Me.Params.Add(Param)
    End Sub

    ''' <summary>
    ''' Returns True when there is a message in Exception and shows it in a balloon only when Report
    ''' is True.
    ''' </summary>
    Private Function ShowErrorMessage(Optional ByVal Report As Boolean = False) As Boolean
        If String.IsNullOrEmpty(Exception) = True Then
            Return False
        End If
        If Report = True Then
            nicBalloon.ShowBalloonTip(3000, "NorreLor", Exception, ToolTipIcon.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns 1 when no table exists, and 0 when the table is empty or the cursor is out of range;
    ''' otherwise it returns the column count.
    ''' </summary>
    Public Function FieldCount() As Integer
        If sqlDT Is Nothing Then
            nicBalloon.ShowBalloonTip(3000, "NorreLor", "Please assign data to datarow.", ToolTipIcon.Error)
            Return 1
        End If
        If sqlDT.Rows.Count <= 0 Then
            nicBalloon.ShowBalloonTip(3000, "NorreLor", "Please assign data to datarow.", ToolTipIcon.Error)
            Return 0
        End If

        If Me.CheckBofEof(True) = True Then
            Return sqlDT.Columns.Count
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Return 1 is converted to the String "1", which is what every error path gives back. An Index
    ''' past the last column raises an exception that is not caught here.
    ''' </summary>
    Public Function FieldName(ByVal Index As Integer) As String
        If sqlDT Is Nothing Then
            nicBalloon.ShowBalloonTip(3000, "NorreLor", "Please assign data to datarow.", ToolTipIcon.Error)
            Return 1
        End If
        If Index < 0 Then
            nicBalloon.ShowBalloonTip(3000, "NorreLor", "Please assign data to datarow.", ToolTipIcon.Error)
            Return 1
        End If
        If Me.CheckBofEof(True) = True Then
            Return sqlDT.Columns(Index).Caption

        Else
            Return 1
        End If
    End Function


    ''' <summary>
    ''' Reads the current row's column as text, and a database null becomes "". Errors and an
    ''' out-of-range cursor give back "1".
    ''' </summary>
    Public Function fields(ByVal Index As Integer) As String
        If sqlDT Is Nothing Then
            nicBalloon.ShowBalloonTip(3000, "NorreLor", "Please assign data to datarow.", ToolTipIcon.Error)
            Return 1
        End If
        If Index < 0 Then
            nicBalloon.ShowBalloonTip(3000, "NorreLor", "Index should be greater than or equal to zero.", ToolTipIcon.Error)
            Return 1
        End If
        If Me.CheckBofEof(True) = True Then
            Return sqlDT.Rows(Me.CurrentRow).Item(Index).ToString

        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' Same as the index form, except that an out-of-range cursor gives back Nothing instead of
    ''' "1".
    ''' </summary>
    Public Function fields(ByVal ColumnName As String) As String
        If sqlDT Is Nothing Then
            nicBalloon.ShowBalloonTip(3000, "NorreLor", "Please assign data to datarow.", ToolTipIcon.Error)
            Return 1
        End If
        If ColumnName.ToString = "" Then
            nicBalloon.ShowBalloonTip(3000, "NorreLor", "Please specify a columnname.", ToolTipIcon.Error)
            Return 1
        End If
        If Me.CheckBofEof(True) = True Then
            Return sqlDT.Rows(Me.CurrentRow).Item(ColumnName).ToString

        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' None of the Move methods checks range. eof and bof clamp the cursor afterwards, so the usual
    ''' loop is Do While Not eof() ... MoveNext().
    ''' </summary>
    Public Sub MoveNext()
        Me.CurrentRow = Me.CurrentRow + 1
    End Sub

    Public Sub MovePrevious()
        Me.CurrentRow = Me.CurrentRow - 1
    End Sub

    Public Sub Move(ByVal Index As Integer)
        Me.CurrentRow = Index
    End Sub
    Public Sub MoveFirst()
        Me.CurrentRow = 0
    End Sub

    ''' <summary>
    ''' Moves the cursor to a matching row; a search runs only while the cursor is in range, so
    ''' after eof call MoveFirst before searching. With the defaults it stops at the first match.
    ''' Passing blnFirstOccurance False and blnLastOccurance True keeps the last match instead.
    ''' Passing blnFirstOccurance False and OccuranceIndex 2 picks the third match, since the
    ''' counter starts at -1 and counts 0, 1, 2. No match leaves the cursor at Rows.Count, which is
    ''' EOF.
    ''' </summary>
    Public Sub Find(ByVal ColumnName As String, ByVal Value As String, Optional ByVal blnFirstOccurance As Boolean = True, Optional blnLastOccurance As Boolean = False, Optional ByVal OccuranceIndex As Integer = -1)
        Dim RowIndexValue As Integer = -1
        Dim OccuranceCounter As Integer = -1
        If Me.CheckBofEof(True) = True Then
            For i As Integer = 0 To sqlDT.Rows.Count - 1
                If blnFirstOccurance = True Then
                    If Value.ToString = sqlDT.Rows(i)(ColumnName).ToString Then
                        RowIndexValue = i
                        Exit For
                    End If

                End If
                If blnLastOccurance = True Then
                    If Value.ToString = sqlDT.Rows(i).Item(ColumnName).ToString Then
                        RowIndexValue = i
                    End If
                End If
                If OccuranceCounter <> OccuranceIndex Then
                    If Value.ToString = sqlDT.Rows(i).Item(ColumnName).ToString Then
                        OccuranceCounter = OccuranceCounter + 1
                        If OccuranceCounter = OccuranceIndex Then
                            RowIndexValue = i
                            Exit For
                        End If

                    End If
                End If
            Next
        End If

        If RowIndexValue = -1 Then
            Me.CurrentRow = sqlDT.Rows.Count
        Else
            Me.CurrentRow = RowIndexValue
        End If
        ' Updates the EndOfFile and BeginningOfFile flags for the new position.
        Me.CheckBofEof(True)
    End Sub
    ''' <summary>
    ''' Returns the index of the match in bsData's current, possibly filtered, view, or -1;
    ''' CurrentRow does not move.
    ''' </summary>
    Public Function Find(strProperty As String, ByVal Value As String) As Integer
        Try

            Return bsData.Find(strProperty, Value)
        Catch ex As Exception
            nicBalloon.ShowBalloonTip(3000, "NorreLor", ex.Message, ToolTipIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Sets a DataView-style expression such as "Status = 'New'" on bsData only. fields, the sub
    ''' form of Find and the cursor read sqlDT, so they ignore it.
    ''' </summary>
    Public Function Filter(strFilter As String) As Boolean
        Try
            bsData.Filter = strFilter
            Return True
        Catch ex As Exception
            nicBalloon.ShowBalloonTip(3000, "NorreLor", ex.Message, ToolTipIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' eof is tested first, so an empty table counts as EOF. Every call in this class passes True,
    ''' so none of them shows these balloons.
    ''' </summary>
    Private Function CheckBofEof(Optional ByVal blnSuppressMessage As Boolean = False) As Boolean
        If Me.eof() Then
            If blnSuppressMessage = False Then
                nicBalloon.ShowBalloonTip(3000, "NorreLor", "EOF Reached", ToolTipIcon.Error)
            End If
            Return False
        End If
        If Me.bof() Then
            If blnSuppressMessage = False Then
                nicBalloon.ShowBalloonTip(3000, "NorreLor", "BOF reached", ToolTipIcon.Error)
            End If
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Has the side effect of clamping CurrentRow: with 3 rows and CurrentRow 5, it sets CurrentRow
    ''' to 3 and returns True. An empty table gives CurrentRow 0.
    ''' </summary>
    Public Function eof()
        If sqlDT Is Nothing Then
            Return True
        End If
        If Me.CurrentRow >= sqlDT.Rows.Count Or sqlDT.Rows.Count = 0 Then
            Me.CurrentRow = sqlDT.Rows.Count


            Me.BeginningOfFile = False

            Me.EndOfFile = True

            Return True

        End If
        Return False
    End Function
    ''' <summary>
    ''' A negative cursor is clamped to -1; for example, -4 becomes -1 and the function returns
    ''' True.
    ''' </summary>
    Public Function bof()
        If sqlDT Is Nothing Then
            Return True
        End If
        If Me.CurrentRow < 0 Then
            Me.CurrentRow = -1

            Me.BeginningOfFile = True
            Me.EndOfFile = False

            Return True
        End If

        Return False
    End Function
#End Region
End Class
