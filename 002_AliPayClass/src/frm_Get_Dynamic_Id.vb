' A modal input dialog that collects one text value, either a barcode, an amount or an order
' number depending on ShowMode, and also shows an amount. The caller sets ShowMode and Je before
' showing it, then reads DialogResult and sDynamic_Id after it closes. In amount mode the entry
' must be numeric, and the colours and title turn red while the typed text starts with a minus
' sign.
Option Strict On
Imports System.Windows.Forms

Public Class frm_Get_Dynamic_Id
    Private _ShowMode As Tools.E_Get_Id_Mode = Tools.E_Get_Id_Mode.得到支付条码
    Private _Je As Decimal = 0
    ''' <summary>
    ''' Compared against the pressed key's KeyCode, so the default of -1 matches no key and keyboard
    ''' cancel stays off until the caller sets a code.
    ''' </summary>
    Public CancKeyNum As Integer = -1
    ''' <summary>
    ''' Holds the raw textbox text on OK and is reset to empty on cancel.
    ''' </summary>
    Public sDynamic_Id As String = ""

    Public Property ShowMode() As Tools.E_Get_Id_Mode
        Get
            Return _ShowMode
        End Get
        Set(ByVal value As Tools.E_Get_Id_Mode)
            _ShowMode = value
            ' Each set shows the amount label again, and only amount mode hides it. Only amount
            ' mode sets the prompt colour, so other modes keep whatever colour it had before.
            lab_Je.Visible = True
            Select Case value
                Case Tools.E_Get_Id_Mode.得到支付条码
                    lab_Show.Text = "请扫描输入支付宝条码"
                    p_Show.Image = My.Resources.barCode2
                Case Tools.E_Get_Id_Mode.得到金额
                    lab_Show.Text = "请输入【金额】"
                    p_Show.Image = My.Resources.M2
                    lab_Show.ForeColor = Color.Blue
                    lab_Je.Visible = False
                Case Tools.E_Get_Id_Mode.得到订单号
                    lab_Show.Text = "请输入支付宝订单号"
            End Select
            Me.Text = lab_Show.Text
        End Set
    End Property

    Public Property Je() As Decimal
        Get
            Return _Je
        End Get
        Set(ByVal value As Decimal)
            _Je = value
            ' For example, 12.5 shows as "￥ 12.50" and -3 shows as "￥ -3.00".
            lab_Je.Text = "￥ " & Format(_Je, "######0.00")
            ' The red styling is applied only for negative values and is never undone if Je is
            ' later set to zero or more.
            If Je < 0 Then
                lab_Title.Text = "等待退款..."
                p_Title.BackColor = Color.Red
                p_Top.BackColor = Color.Red
                lab_Je.ForeColor = Color.Red
            End If
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Only amount mode is validated. IsNumeric accepts "-5", while other modes accept any
        ' text, even empty.
        If Me.ShowMode = Tools.E_Get_Id_Mode.得到金额 Then
            If Not IsNumeric(text_DId.Text) Then
                Tools.showMessage("您输入的不是【金额】数据", frm_Message.Message_Icon.Err _
                             , "不是一个数字", ContentAlignment.MiddleCenter)
                text_DId.SelectAll()
                text_DId.Focus()
                Exit Sub
            End If
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        sDynamic_Id = text_DId.Text
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        sDynamic_Id = ""
        Me.Close()
    End Sub

    Private Sub text_DId_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles text_DId.KeyDown
        If e.KeyCode = CancKeyNum Then
            Cancel_Button_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub frm_Get_Dynamic_Id_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                       Handles MyBase.MouseDown, _
                       p_Top.MouseDown, p_Show.MouseDown, lab_Show.MouseDown, _
                       lab_Je.MouseDown, p_Bottom.MouseDown, lab_Xx.MouseDown, p_Title.MouseDown, _
                       p_Icon.MouseDown, lab_Title.MouseDown, p_All.MouseDown, T_Panel.MouseDown
        Tools.DropForm_No_Title(Me.Handle)
    End Sub
    Private Sub ChgThColor()
        If _ShowMode = Tools.E_Get_Id_Mode.得到金额 Then
            ' Only the first character of the trimmed text is checked, so " -12" turns red and
            ' "12-" does not.
            If Mid(text_DId.Text.Trim, 1, 1) = "-" Then
                p_Title.BackColor = Color.Red
                p_Top.BackColor = Color.Red
                text_DId.ForeColor = Color.Red
                lab_Title.Text = "等待退款"
                lab_Show.ForeColor = Color.White
            Else
                ' Resets the colours whenever the minus sign is removed, so editing the text
                ' switches the styling back.
                p_Title.BackColor = Color.FromArgb(255, 128, 0)
                p_Top.BackColor = Color.White
                text_DId.ForeColor = Color.Black
                lab_Show.ForeColor = Color.Blue
                lab_Title.Text = "等待支付"
            End If
        End If
    End Sub

    Private Sub text_DId_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles text_DId.TextChanged
        ChgThColor()
    End Sub
End Class
