''' <summary>
''' Shows a waiting dialog for one order. It polls the order's payment state on a timer until the
''' order is paid or closed, and lets the operator cancel it instead. The caller sets the order
''' properties, which also fill in the labels. Load then starts Timer1, and each tick queries
''' Tools.SeekOrder. The cancel button, Escape or CancKeyNum stops the timer, asks for confirmation,
''' then calls Tools.CancelOrder up to five times. The outcome is left in sReturn for the caller to
''' read after the form closes.
''' </summary>
Public Class frm_wait_Pay

    ''' <summary>
    ''' Compared with the pressed KeyCode; -1 matches no key, so only Escape cancels until the
    ''' caller sets a key value.
    ''' </summary>
    Public CancKeyNum As Integer = -1 '分解第二参数 "ESC,F1~F12,UP" DOWN:40 LEFT:37  RIGHT:39
    Public sReturn As String = "放弃" '返回

    ''' <summary>
    ''' Nothing for a Decimal is 0, so the amount starts at zero.
    ''' </summary>
    Private _Je As Decimal = Nothing
    Public Property Je() As Decimal  '金额
        Get
            Return _Je
        End Get
        Set(ByVal value As Decimal)
            _Je = value 
            ' The format pads no integer digits and keeps two decimals, for example 12.5 shows as
            ' 12.50 and 0 as 0.00.
            text_Je.Text = "支付金额:" & Format(_Je, "########0.00")
        End Set
    End Property

    Private _OD As String = "" '订单号
    Public Property OD() As String
        Get
            Return _OD
        End Get
        Set(ByVal value As String)
            _OD = value
            text_OD.Text = "订单号:" & _OD
        End Set
    End Property

    Private _TD As String = "" '交易号
    Public Property TD() As String
        Get
            Return _TD
        End Get
        Set(ByVal value As String)
            _TD = value
            text_TD.Text = "交易号:" & _TD
        End Set
    End Property

    Private _UD As String = "" '买家号
    Public Property UD() As String
        Get
            Return _UD
        End Get
        Set(ByVal value As String)
            _UD = value
            text_UD.Text = "买家号:" & _UD
        End Set
    End Property

    Private _Op_ID As String = "" '操作员号
    Public Property Op_ID() As String
        Get
            Return _Op_ID
        End Get
        Set(ByVal value As String)
            ' Has no label; it only feeds the cancel request and the log lines.
            _Op_ID = value
        End Set
    End Property

    Public oReturn As String = ""

    Private Sub CancWait() '撤销或ESC

        ' Stopping the timer first keeps a tick from closing the form while the confirmation box
        ' is open.
        Do While Timer1.Enabled = True
            Timer1.Stop()
        Loop

        ' The default button is Cancel, so pressing Enter keeps waiting; declining restarts
        ' polling.
        If MessageBox.Show("是否放弃并撤销此单???", "支付宝", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.OK Then
            Timer1.Start()
            Return
        End If

        Dim CanRe As AliPayReturn = Nothing
        Dim RetM As String = ""
        Dim sHttpShow As String = ""
        Dim sResult As String = ""
        Dim Num As Integer = 5

        ' Each failed attempt overwrites sReturn with the manual-cancel report and waits one
        ' second. The first OK replaces it with the retry message and leaves the loop, so after
        ' five failures the report remains.
        For i As Integer = 1 To Num
            text_TS.Text = "正在撤销此交易...第【" & i.ToString & "】次撤销共5次"
            ' Repaints the attempt counter before the blocking cancel call.
            Application.DoEvents()
            CanRe = Tools.CancelOrder(OD, "", Op_ID, sHttpShow, sResult)  '查询交易号(撤销或查询交易)
            RetM = Tools.getCancleString(CanRe)
            If RetM <> "OK" Then
                Tools.WriteAliPay("撤销失败:OD:" & OD & " TD:" & TD & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID)
                sReturn = "撤销此单失败【请人工撤销】【撤销失败】" & vbCrLf
                sReturn = sReturn & "---------------------------------" & vbCrLf
                sReturn = sReturn & "OD:" & OD & vbCrLf
                sReturn = sReturn & "TD:" & TD & vbCrLf
                sReturn = sReturn & "UD:" & UD & vbCrLf
                sReturn = sReturn & "JE:" & Je.ToString & vbCrLf
                sReturn = sReturn & "OP_ID:" & Op_ID & vbCrLf
                sReturn = sReturn & "----------------------------------" & vbCrLf
                sReturn = sReturn & "  " & vbCrLf
                sReturn = sReturn & "  " & vbCrLf
                sReturn = sReturn & "  " & vbCrLf
                Threading.Thread.Sleep(1000)
            Else
                Tools.WriteAliPay("撤销成功:OD:" & OD & " TD:" & TD & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID)
                sReturn = "放弃/并撤销此单 【请重新支付】"
                Exit For
            End If
        Next
        ' The form closes whatever the cancel outcome; polling is not resumed.
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Stopping first keeps ticks from overlapping while the query runs and DoEvents pumps
            ' messages; the timer restarts when the state is neither paid nor closed, or the query throws.
            Timer1.Stop()
            Dim Sek As AliPayReturn = Nothing
            Dim sHttpShow As String = ""
            Dim sResult As String = ""
            Sek = Tools.SeekOrder(OD, TD, sHttpShow, sResult)  '查询交易号(撤销或查询交易)
            ' sReturn takes the state text on every tick, so on close the caller sees OK or 交易已关闭.
            sReturn = Tools.getSeekState(Sek)

            text_TS.Text = sReturn & " " & Format(Date.Now, "HH:mm:ss")
            Application.DoEvents() ''执行消息泵

            Select Case sReturn
                Case "OK"
                    Tools.WriteAliPay("等待买家付款成功:OD:" & OD & " TD:" & TD & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID)
                    Me.Close()
                Case "交易已关闭"
                    Tools.WriteAliPay("交易已经关闭可能是超时:OD:" & OD & " TD:" & TD & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID)
                    Me.Close()
                ' Every other state, including still-waiting ones, schedules another query.
                Case Else
                    Timer1.Start()
            End Select
        Catch ex As Exception
            ' A failed query is ignored and polling continues; sReturn keeps its previous value.
            Timer1.Start()
        End Try

    End Sub

    Private Sub butt_Canc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_Canc.Click
        CancWait() '撤销或ESC
    End Sub

    Private Sub frm_wait_Pay_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Keeps further ticks from querying or calling Close once the form is closing.
        Do While Timer1.Enabled = True
            Timer1.Stop()
        Loop
    End Sub

    Private Sub frm_wait_Pay_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = CancKeyNum Or e.KeyCode = Keys.Escape Then
            e.Handled = True
            CancWait() '撤销或ESC
        End If
    End Sub

    Private Sub frm_wait_Pay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        InitData() '初始化
    End Sub

    Private Sub InitData()
        ' Polling starts only on Load, so OD and TD must be set before the form is shown.
        Timer1.Start()
    End Sub

#Region "界面"

    Private Sub MouseDown_Move(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown, Me.MouseDown, p_Title.MouseDown, lab_Title.MouseDown, pic_Logo.MouseDown, text_Je.MouseDown, text_OD.MouseDown, text_TD.MouseDown, text_TS.MouseDown, text_UD.MouseDown, p_Bottom.MouseDown, lab_Bottom.MouseDown, p_All.MouseDown
        ' Every listed control routes its mouse-down to the same helper with the form's handle, so
        ' pressing anywhere on the window surface is handled alike.
        Call Tools.DropForm_No_Title(Me.Handle)
    End Sub

#End Region

End Class
