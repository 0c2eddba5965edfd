' Three radio-button handlers switch the form among three modes numbered 0 to 2. Each handler
' moves TabControl2 through TabControl7 to that index and then sets Enabled on the controls of
' eighteen tab pages, split into three groups of six. RadioButton1 enables TabPage2, 5, 8, 11, 14
' and 17, RadioButton2 enables TabPage3, 6, 9, 12, 15 and 18, and RadioButton3 enables TabPage4,
' 7, 10, 13, 16 and 19. The two groups not chosen are disabled each time, and the handler that
' runs last decides the final layout.
Imports EllaNex
Imports SandBar

Partial Public Class FrameGeorr
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Index 1 goes with the second group, the only one left enabled here. The handler does not
    ''' read RadioButton2.Checked, so it runs when the button is cleared as well as when it is
    ''' checked.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ' All six tab controls get the same index so that their visible pages stay in step with
        ' the chosen mode.
        TabControl2.SelectedIndex = 1
        TabControl3.SelectedIndex = 1
        TabControl4.SelectedIndex = 1
        TabControl5.SelectedIndex = 1
        TabControl6.SelectedIndex = 1
        TabControl7.SelectedIndex = 1
        Dim c As control
        ' Only the page's direct children are set; in Windows Forms, controls nested in a
        ' container on the page follow that container's Enabled state.
        For Each c In TabPage4.Controls
            c.Enabled = False
        Next
        For Each c In TabPage7.Controls
            c.Enabled = False
        Next
        For Each c In TabPage10.Controls
            c.Enabled = False
        Next
        For Each c In TabPage13.Controls
            c.Enabled = False
        Next
        For Each c In TabPage16.Controls
            c.Enabled = False
        Next
        For Each c In TabPage19.Controls
            c.Enabled = False
        Next
        For Each c In TabPage2.Controls
            c.Enabled = False
        Next
        For Each c In TabPage5.Controls
            c.Enabled = False
        Next
        For Each c In TabPage8.Controls
            c.Enabled = False
        Next
        For Each c In TabPage11.Controls
            c.Enabled = False
        Next
        For Each c In TabPage14.Controls
            c.Enabled = False
        Next
        For Each c In TabPage17.Controls
            c.Enabled = False
        Next
        ' The three groups hold different pages, and a control has only one parent, so enabling
        ' after disabling does not change the final result.
        For Each c In TabPage3.Controls
            c.Enabled = True
        Next
        For Each c In TabPage6.Controls
            c.Enabled = True
        Next
        For Each c In TabPage9.Controls
            c.Enabled = True
        Next
        For Each c In TabPage12.Controls
            c.Enabled = True
        Next
        For Each c In TabPage15.Controls
            c.Enabled = True
        Next
        For Each c In TabPage18.Controls
            c.Enabled = True
        Next
    End Sub
    ''' <summary>
    ''' This handler is the same as RadioButton2's, but for index 0. It enables the first group and
    ''' disables the other two, and it does not test Checked either.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        TabControl2.SelectedIndex = 0
        TabControl3.SelectedIndex = 0
        TabControl4.SelectedIndex = 0
        TabControl5.SelectedIndex = 0
        TabControl6.SelectedIndex = 0
        TabControl7.SelectedIndex = 0
        Dim c As control
        For Each c In TabPage4.Controls
            c.Enabled = False
        Next
        For Each c In TabPage7.Controls
            c.Enabled = False
        Next
        For Each c In TabPage10.Controls
            c.Enabled = False
        Next
        For Each c In TabPage13.Controls
            c.Enabled = False
        Next
        For Each c In TabPage16.Controls
            c.Enabled = False
        Next
        For Each c In TabPage19.Controls
            c.Enabled = False
        Next
        ' For example, after RadioButton1 any control on TabPage5 can be used, while those on
        ' TabPage6 and TabPage7 are greyed out. The pages themselves are never disabled, so the
        ' user can still switch tabs.
        For Each c In TabPage2.Controls
            c.Enabled = True
        Next
        For Each c In TabPage5.Controls
            c.Enabled = True
        Next
        For Each c In TabPage8.Controls
            c.Enabled = True
        Next
        For Each c In TabPage11.Controls
            c.Enabled = True
        Next
        For Each c In TabPage14.Controls
            c.Enabled = True
        Next
        For Each c In TabPage17.Controls
            c.Enabled = True
        Next
        For Each c In TabPage3.Controls
            c.Enabled = False
        Next
        For Each c In TabPage6.Controls
            c.Enabled = False
        Next
        For Each c In TabPage9.Controls
            c.Enabled = False
        Next
        For Each c In TabPage12.Controls
            c.Enabled = False
        Next
        For Each c In TabPage15.Controls
            c.Enabled = False
        Next
        For Each c In TabPage18.Controls
            c.Enabled = False
        Next
    End Sub
    ''' <summary>
    ''' Index 2 goes with the third group, so this handler enables that group first and then
    ''' disables the first and second groups.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        TabControl2.SelectedIndex = 2
        TabControl3.SelectedIndex = 2
        TabControl4.SelectedIndex = 2
        TabControl5.SelectedIndex = 2
        TabControl6.SelectedIndex = 2
        TabControl7.SelectedIndex = 2
        Dim c As Control
        For Each c In TabPage4.Controls
            c.Enabled = True
        Next
        For Each c In TabPage7.Controls
            c.Enabled = True
        Next
        For Each c In TabPage10.Controls
            c.Enabled = True
        Next
        For Each c In TabPage13.Controls
            c.Enabled = True
        Next
        For Each c In TabPage16.Controls
            c.Enabled = True
        Next
        For Each c In TabPage19.Controls
            c.Enabled = True
        Next
        ' Each of the three handlers writes to all eighteen pages, so switching modes never leaves
        ' a group from an earlier mode enabled.
        For Each c In TabPage2.Controls
            c.Enabled = False
        Next
        For Each c In TabPage5.Controls
            c.Enabled = False
        Next
        For Each c In TabPage8.Controls
            c.Enabled = False
        Next
        For Each c In TabPage11.Controls
            c.Enabled = False
        Next
        For Each c In TabPage14.Controls
            c.Enabled = False
        Next
        For Each c In TabPage17.Controls
            c.Enabled = False
        Next
        For Each c In TabPage3.Controls
            c.Enabled = False
        Next
        For Each c In TabPage6.Controls
            c.Enabled = False
        Next
        For Each c In TabPage9.Controls
            c.Enabled = False
        Next
        For Each c In TabPage12.Controls
            c.Enabled = False
        Next
        For Each c In TabPage15.Controls
            c.Enabled = False
        Next
        For Each c In TabPage18.Controls
            c.Enabled = False
        Next
    End Sub
End Class
