' Stand-in for the outside DCSCustomControls library, which no registry serves: each control is
' the Windows Forms control its name names, with only the members frmCloudSyncV2's designer sets.

Public Class TableLayoutPanelDCS
    Inherits TableLayoutPanel
End Class

Public Class LabelDCS
    Inherits Label
    Public Property DisableRightButtonSwap As Boolean
    Public Property SecondaryText As String
End Class

Public Class DateTimePickerDCS
    Inherits DateTimePicker
    Public Property FocusBackColor As Color
    Public Property FocusForeColor As Color

    Public Sub New()
        FocusColors.Apply(Me, Function() FocusBackColor, Function() FocusForeColor)
    End Sub
    ''' <summary>The picker's value, as the designer sets it beside Value.</summary>
    Public Property ValueFormatted As Date
        Get
            Return Value
        End Get
        Set(value As Date)
            Me.Value = value
        End Set
    End Property
End Class

Public Class CheckedListBoxDCS
    Inherits CheckedListBox
    Public Property FocusBackColor As Color
    Public Property FocusForeColor As Color

    Public Sub New()
        FocusColors.Apply(Me, Function() FocusBackColor, Function() FocusForeColor)
    End Sub
    Public Property StrictItemSelect As Boolean
End Class

''' <summary>
''' Gives a control the focus colours while it has the focus and puts its own colours back when
''' it loses it.
''' </summary>
Friend Module FocusColors
    Public Sub Apply(ctl As Control, backColor As Func(Of Color), foreColor As Func(Of Color))
        Dim savedBack, savedFore As Color
        AddHandler ctl.Enter, Sub()
                                  savedBack = ctl.BackColor
                                  savedFore = ctl.ForeColor
                                  If Not backColor().IsEmpty Then ctl.BackColor = backColor()
                                  If Not foreColor().IsEmpty Then ctl.ForeColor = foreColor()
                              End Sub
        AddHandler ctl.Leave, Sub()
                                  ctl.BackColor = savedBack
                                  ctl.ForeColor = savedFore
                              End Sub
    End Sub
End Module
