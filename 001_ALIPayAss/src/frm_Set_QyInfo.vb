''' <summary>
''' Loads three fields of the shared p_QyInfo object into text boxes on open, and on confirm (the
''' Yes button or F10) writes them back only if none is blank, then closes with DialogResult OK.
''' Mouse-down on the form, its panels and its labels passes the window handle to
''' Tools.DropForm_No_Title.
''' </summary>
Public Class frm_Set_QyInfo

    Private Sub frm_Set_QyInfo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 Then
            e.Handled = True
            ' F10 runs the confirm handler with Nothing arguments, which it never reads, so
            ' keyboard and button saves follow the same path.
            Call butt_Yes_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub frm_Set_QyInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call initdata()
    End Sub

    Private Sub initdata()
        Me.text_QyMc.Text = p_QyInfo.QyMc
        Me.text_QySkj.Text = p_QyInfo.Skj
        Me.text_QySkBz.Text = p_QyInfo.SkBz
    End Sub

    Private Sub frm_Set_QyInfo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, p_All.MouseDown, lab_Title.MouseDown, p_Top.MouseDown, p_Logo.MouseDown, lab_QyMcSm.MouseDown, lab_QySkjSm.MouseDown, lab_QySkSm.MouseDown, p_bottom.MouseDown, lab_s1.MouseDown, lab_s2.MouseDown, lab_s3.MouseDown, lab_xx.MouseDown
        Call Tools.DropForm_No_Title(Me.Handle)
    End Sub

    Private Sub butt_quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_quit.Click
        Me.Close()
    End Sub

    Private Sub butt_Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_Yes.Click
        ' Checks stop at the first blank field and focus it; whitespace-only text counts as blank.
        If text_QyMc.Text.Trim = "" Then
            text_QyMc.Focus()
            Return
        End If
        If Me.text_QySkj.Text.Trim = "" Then
            Me.text_QySkj.Focus()
            Return
        End If
        If Me.text_QySkBz.Text.Trim = "" Then
            Me.text_QySkBz.Focus()
            Return
        End If


        ' The untrimmed text is stored, so surrounding spaces are kept.
        p_QyInfo.QyMc = Me.text_QyMc.Text
        p_QyInfo.Skj = Me.text_QySkj.Text
        p_QyInfo.SkBz = Me.text_QySkBz.Text

        ' Quit closes without setting this, so the caller can tell a cancel from a save.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub


End Class
