Public Class frmSetting

    Private Sub butt_PayKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_PayKey.Click
        SetKey(p_meKey_AliPay, "_Pay")
    End Sub

    Private Sub butt_SetKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_SetKey.Click
        SetKey(p_meKey_Setting, "_Set")
    End Sub

    ''' <summary>
    ''' frm_SetKey works on a copy; the new key is taken over and saved only on OK, and the hook
    ''' compares against it from the next key press on.
    ''' </summary>
    Private Sub SetKey(ByVal oKey As SmartKey, ByVal sBz As String)
        Dim frm As New frm_SetKey
        frm.meKey.ConvertToMe(oKey)
        If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        oKey.ConvertToMe(frm.meKey)
        oKey.SaveToFile(SetupIni, sBz)
        frmMain.InitData()
    End Sub

    Private Sub butt_Ali88_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_Ali88.Click
        Dim frm As New frm_Set_Ali88
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then p_Ali88Info.SaveToFile(SetupIni, "_Info")
    End Sub

    Private Sub butt_QyInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_QyInfo.Click
        Dim frm As New frm_Set_QyInfo
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then p_QyInfo.SaveToFile(SetupIni, "_One")
    End Sub

    Private Sub butt_quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_quit.Click
        Me.Close()
    End Sub
End Class
