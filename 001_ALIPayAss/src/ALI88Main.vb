Public Class ALI88Main

    Private Sub ALI88Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitData()
    End Sub

    ''' <summary>
    ''' Shows both hotkeys as they stand; frmSetting calls it again after a hotkey changes.
    ''' </summary>
    Public Sub InitData()
        Me.lab_PayKey.Text = p_meKey_AliPay.showKeyText
        Me.lab_SetKey.Text = p_meKey_Setting.showKeyText
    End Sub

    Private Sub butt_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_About.Click
        Dim frm As New About
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' This is the window that main runs, so closing it ends the program.
    ''' </summary>
    Private Sub butt_quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_quit.Click
        Me.Close()
    End Sub
End Class
