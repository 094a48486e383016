Partial Public Class frmCloudSyncV2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the wizard by tabNo steps (+1 for Next, -1 for Previous) and shows the page for
    ''' the new step. A result below 1 or above 4 wraps to step 1.
    ''' </summary>
    Private Sub ManageTab(tabNo As Integer)
        currenttab = currenttab + tabNo
        If currenttab < 1 Then
            currenttab = 1
        End If
        If currenttab > 4 Then
            currenttab = 1
        End If

        ' Hides every page first, so only the page chosen below is visible.
        tabPage1.Visible = False
        tabPage2.Visible = False
        tabpage3.Visible = False

        ' Lets the hidden pages repaint before the next page appears.
        Application.DoEvents()

        Select Case currenttab
            Case 1
                tabPage1.Visible = True
            Case 2
                tabPage2.Visible = True
            ' For the evening and twice-daily options, page 3 is skipped and the settings are
            ' applied at once. Page 3 is shown only for the interval option.
            Case 3
                If optEvenings.Checked Or opttwice.Checked Then
                    btnApplySettings_Click(Nothing, Nothing)
                ElseIf optBAckupinterval.Checked Then
                    tabpage3.Visible = True
                End If
            ' Step 4 applies the settings without showing a page.
            Case 4
                btnApplySettings_Click(Nothing, Nothing)
            Case 5
                tabpage3.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Every resize shows page 1 again and sets currenttab back to it. All pages get the same
    ''' 700x280 box at the top-left, so they overlay each other.
    ''' </summary>
    Private Sub frmCloudSyncV2_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        currenttab = 1
        tabPage1.Visible = True
        tabPage2.Visible = False
        tabPage2.Visible = False
        tabpage3.Visible = False

        tabPage1.Height = 280
        tabPage1.Width = 700

        tabPage1.Left = 0
        tabPage1.Top = 0

        With tabPage2
            .Height = tabPage1.Height
            .Width = tabPage1.Width
            .Left = tabPage1.Left
            .Top = tabPage1.Top
        End With

        With tabPage2
            .Height = tabPage1.Height
            .Width = tabPage1.Width
            .Left = tabPage1.Left
            .Top = tabPage1.Top
        End With

        With tabpage3
            .Height = tabPage1.Height
            .Width = tabPage1.Width
            .Left = tabPage1.Left
            .Top = tabPage1.Top
        End With

    End Sub

    Private Sub btnNext_Click(sender As Object, e As System.EventArgs) Handles btnNext.Click
        ManageTab(1)
    End Sub

    Private Sub btnPrevious_Click(sender As Object, e As System.EventArgs) Handles btnPrevious.Click
        ManageTab(-1)
    End Sub
End Class
