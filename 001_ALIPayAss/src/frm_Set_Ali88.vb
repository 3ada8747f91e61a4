''' <summary>
''' Edits the shared MainRun.p_Ali88Info through a dialog. Loading fills the text boxes from that
''' object, and the Yes button or F10 checks the entries and writes them back before closing with
''' DialogResult OK. The key box always starts empty, and a new key is stored only after passing
''' through Tools.EnAes with MainRun.p_AES_Key.
''' </summary>
Public Class frm_Set_Ali88


    Private Sub frm_Set_Ali88_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F10
                e.Handled = True
                ' F10 reuses the Yes handler with Nothing arguments, which that handler never
                ' reads.
                Call butt_Yes_Click(Nothing, Nothing)
            Case Else

        End Select
    End Sub

    Private Sub frm_Set_Ali88_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call initdata()
    End Sub

    Private Sub initdata()
        text_Pid.Text = MainRun.p_Ali88Info.Pid
        ' The stored key is not shown, so every save needs the key typed again.
        text_Key.Text = ""
        text_Zh.Text = MainRun.p_Ali88Info.Ali88Zh
        text_Sky.Text = MainRun.p_Ali88Info.Ali88Sky
    End Sub

    Private Sub frm_Set_Ali88_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, p_All.MouseDown, p_Top.MouseDown, p_Logo.MouseDown, lab_Title.MouseDown, lab_Ali88SkySm.MouseDown, lab_Ali88ZhSm.MouseDown, lab_Ali88Key_Sm.MouseDown, lab_Ali88Pid_SM.MouseDown, p_bottom.MouseDown, lab_S4.MouseDown, lab_s3.MouseDown, lab_s2.MouseDown, lab_s1.MouseDown, lab_xx.MouseDown
        Tools.DropForm_No_Title(Me.Handle)
    End Sub

    Private Sub butt_quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_quit.Click
        Me.Close()
    End Sub

    Private Sub butt_Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_Yes.Click
        If (text_Pid.Text.Trim = "") Then

            text_Pid.Focus()
            Exit Sub
        End If
        If (text_Key.Text.Trim = "") Then
            text_Key.Focus()
            Exit Sub
        End If
        ' The trimmed key must exceed 8 characters: 9 passes, 8 is refused.
        If (text_Key.Text.Trim.Length <= 8) Then
            text_Key.Focus()
            Exit Sub
        End If
        If (text_Zh.Text.Trim = "") Then
            text_Zh.Focus()
            Exit Sub
        End If

        ' Checks used trimmed text, but the untrimmed text is what gets stored; Sky may be left
        ' blank.
        MainRun.p_Ali88Info.Pid = text_Pid.Text
        MainRun.p_Ali88Info.Key = Tools.EnAes(text_Key.Text, MainRun.p_AES_Key)
        MainRun.p_Ali88Info.Ali88Zh = text_Zh.Text
        MainRun.p_Ali88Info.Ali88Sky = text_Sky.Text

        ' OK lets the caller tell a save from butt_quit, which closes without setting it.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
