' Declares the controls and state of a Windows Forms window with three parts: a tray icon with a
' context menu, a grid of sync columns, and three group boxes stepped through with Next and
' Previous buttons. The grid columns pair a local company and server with a web database and
' server, along with progress, status, start and stop values. The constructor builds the controls
' through InitializeComponent, and Dispose releases the component container before the base form.
' Apart from the page counter and the start type, the form-level fields below start empty.
Imports System.ComponentModel
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCloudSyncV2
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes MyBase.Dispose run even if releasing the container throws.
        Try
            ' The container is released only on an explicit Dispose call, not when disposing is
            ' False as during finalization, and only if it was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents StartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsNotifyMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveFromStartupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nicCloudConsole As System.Windows.Forms.NotifyIcon
    Friend WithEvents btnApplySettings As System.Windows.Forms.Button
    Friend WithEvents colCompany As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colServer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colProgress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWebDB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWebServer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStart As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStop As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tabpage3 As System.Windows.Forms.GroupBox
    Friend WithEvents tabPage2 As System.Windows.Forms.GroupBox
    Friend WithEvents tabPage1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents LabelDCS20 As DCSCustomControls.LabelDCS
    Friend WithEvents Label2 As System.Windows.Forms.Label

    ''' <summary>
    ''' The page position starts at 1 rather than 0.
    ''' </summary>
    Dim currenttab As Integer = 1

    ''' <summary>
    ''' These arrays are declared without a size, so each stays Nothing until assigned; indexing one
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Dim dgrCompanyRow() As DataGridViewRow
    Dim dgrStatusRow() As DataGridViewRow

    Dim strLocalDB() As String
    Dim strWebDB() As String
    Dim strLocalServer() As String
    Dim strWebServer() As String

    ''' <summary>
    ''' The start type holds "Manual" until it is changed.
    ''' </summary>
    Dim strStartType As String = "Manual"

End Class
