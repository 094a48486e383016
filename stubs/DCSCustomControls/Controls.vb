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
    Private mFocus As New FocusColors(Me)
    Public Property FocusBackColor As Color
        Get
            Return mFocus.BackColor
        End Get
        Set(value As Color)
            mFocus.BackColor = value
        End Set
    End Property
    Public Property FocusForeColor As Color
        Get
            Return mFocus.ForeColor
        End Get
        Set(value As Color)
            mFocus.ForeColor = value
        End Set
    End Property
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
    Private mFocus As New FocusColors(Me)
    Public Property FocusBackColor As Color
        Get
            Return mFocus.BackColor
        End Get
        Set(value As Color)
            mFocus.BackColor = value
        End Set
    End Property
    Public Property FocusForeColor As Color
        Get
            Return mFocus.ForeColor
        End Get
        Set(value As Color)
            mFocus.ForeColor = value
        End Set
    End Property
    Public Property StrictItemSelect As Boolean
End Class

''' <summary>
''' Gives a control the focus colours while it has the focus and puts its own colours back when
''' it loses it.
''' </summary>
Friend Class FocusColors
    Public BackColor As Color = Color.Empty
    Public ForeColor As Color = Color.Empty
    Private mSavedBack, mSavedFore As Color

    Public Sub New(ctl As Control)
        AddHandler ctl.Enter, Sub()
                                  mSavedBack = ctl.BackColor
                                  mSavedFore = ctl.ForeColor
                                  If Not BackColor.IsEmpty Then ctl.BackColor = BackColor
                                  If Not ForeColor.IsEmpty Then ctl.ForeColor = ForeColor
                              End Sub
        AddHandler ctl.Leave, Sub()
                                  ctl.BackColor = mSavedBack
                                  ctl.ForeColor = mSavedFore
                              End Sub
    End Sub
End Class
