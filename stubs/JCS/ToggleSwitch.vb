' Stand-in for the outside JCS toggle switch, which no registry serves: a clickable on/off
' control that shows OnText in OnFont when checked and OffText in OffFont when not.

Public Class ToggleSwitch
    Inherits Control

    Private mChecked As Boolean
    Private mOnText As String = ""
    Private mOffText As String = ""
    Private mOnFont As Font = Control.DefaultFont
    Private mOffFont As Font = Control.DefaultFont

    Public Event CheckedChanged As EventHandler

    Public Sub New()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Public Property Checked As Boolean
        Get
            Return mChecked
        End Get
        Set(value As Boolean)
            If mChecked = value Then Return
            mChecked = value
            Invalidate()
            RaiseEvent CheckedChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property OnText As String
        Get
            Return mOnText
        End Get
        Set(value As String)
            mOnText = value
            Invalidate()
        End Set
    End Property

    Public Property OffText As String
        Get
            Return mOffText
        End Get
        Set(value As String)
            mOffText = value
            Invalidate()
        End Set
    End Property

    Public Property OnFont As Font
        Get
            Return mOnFont
        End Get
        Set(value As Font)
            mOnFont = value
            Invalidate()
        End Set
    End Property

    Public Property OffFont As Font
        Get
            Return mOffFont
        End Get
        Set(value As Font)
            mOffFont = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnClick(e As EventArgs)
        Checked = Not Checked
        MyBase.OnClick(e)
    End Sub

    ''' <summary>
    ''' Paints one fixed look, with a sea-green or gray track, a white square knob and white text,
    ''' and no animation; the JCS control instead draws through a renderer chosen by its Style
    ''' property.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim knob As Integer = Height - 4
        Dim track As New Rectangle(0, 0, Width - 1, Height - 1)
        Using back As New SolidBrush(If(mChecked, Color.SeaGreen, Color.Gray))
            e.Graphics.FillRectangle(back, track)
        End Using
        Dim knobLeft As Integer = If(mChecked, Width - knob - 2, 2)
        e.Graphics.FillRectangle(Brushes.White, knobLeft, 2, knob, knob)
        Dim textArea As New Rectangle(If(mChecked, 2, knob + 4), 0, Width - knob - 6, Height)
        TextRenderer.DrawText(e.Graphics, If(mChecked, mOnText, mOffText), If(mChecked, mOnFont, mOffFont), textArea, Color.White, TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordBreak)
    End Sub
End Class
