' Runs a hotkey-driven helper that takes Alipay payments and refunds. main loads the two hotkeys
' and the merchant settings from Setup.Ini, installs a global keyboard hook and runs the main
' form. The hook handler only records which action was asked for and starts a short timer. The
' timer tick then opens the settings dialog or the payment flow on the UI thread, outside the hook
' callback. p_NowState is shared as a re-entry guard, so only one dialog or payment runs at a
' time. Payments and refunds go through AliPayClass.Tools, and successful results are appended to
' a daily log by WriteAliPay.
Imports WindowsHookLib
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Linq
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Diagnostics
Imports System.Transactions
Imports AliPayClass

Module MainRun
    Public sLog As String = ""
    Public frmMain As ALI88Main
    ''' <summary>
    ''' Every LoadFromFile call and RIni read in this module uses this one ini file in the Setup
    ''' folder under the application base directory.
    ''' </summary>
    Public SetupIni As String = AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "Setup\Setup.Ini"
    Public p_meKey_AliPay As New SmartKey
    Public p_meKey_Setting As New SmartKey
    ''' <summary>
    ''' p_NowState is the action currently running and blocks a second one. p_StartState is only the
    ''' action the last hotkey asked for, which the timer reads.
    ''' </summary>
    Public p_NowState As E_State = E_State.Null
    Public p_StartState As E_State = E_State.Null
    Public oP_Hook As New KeyboardHook

    Public Enum E_State
        Setting
        AliPay
        Null
    End Enum

    <STAThread()> _
    Public Sub main(ByVal comargs As String())
        Try

            ' A 30 ms Windows Forms timer lets the hook callback return at once and defers the
            ' real work to the next UI-thread tick.
            f_Timer.Interval = 30
            ' This turns off the WinForms cross-thread checks for the whole process, so touching
            ' controls from another thread raises no exception.
            Control.CheckForIllegalCrossThreadCalls = False


            ' Each setting group is a section suffix in the same ini: "_Pay" and "_Set" hold the
            ' two hotkeys, "_Info" the signing data and "_One" the shop and till data.
            p_meKey_AliPay.LoadFromFile(SetupIni, "_Pay")
            p_meKey_Setting.LoadFromFile(SetupIni, "_Set")
            p_Ali88Info.LoadFromFile(SetupIni, "_Info")

            p_QyInfo.LoadFromFile(SetupIni, "_One")

            ' Removing the handler before adding it keeps exactly one subscription, even if this
            ' code runs twice.
            RemoveHandler oP_Hook.KeyDown, AddressOf keyHOOK
            AddHandler oP_Hook.KeyDown, AddressOf keyHOOK
            oP_Hook.InstallHook()

            frmMain = New ALI88Main
            Application.Run(frmMain)
        Catch ex As Exception
            Tools.WriteFile("【ERROR】" & ex.Message)
        Finally
            ' The hook is removed whether Application.Run ends normally or main fails, so the
            ' global hook does not outlive the form.
            oP_Hook.RemoveHook()
        End Try
    End Sub

    Private Function ReplaceExp(ByVal srcstr, ByVal patrn, ByVal replStr) As String
        Return Regex.Replace(srcstr, patrn, replStr, RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' The count includes this process, so a result above 1 means another copy with the same
    ''' process name is running.
    ''' </summary>
    Public Function CheckForExistingInstance() As Boolean
        Dim myProcess As Process = Process.GetCurrentProcess()
        Dim pname As String = myProcess.ProcessName
        Dim pr As Process() = Process.GetProcessesByName(pname)
        If pr.Length > 1 Then
            ' There is more than one instance of the process running.
            Return True
        Else
            ' Just one instance of the process is running.
            Return False
        End If
    End Function
    Private Sub keyHOOK(ByVal sender As Object, ByVal e As KeyboardEventArgs)

        ' The payment hotkey is tested first, so if both hotkeys are set to the same combination,
        ' payment wins. A match marks the key as handled and only queues the action for f_Timer.
        If isRun_AliPay(e) = True Then
            e.Handled = True
            p_StartState = E_State.AliPay

            f_Timer.Start()
        ElseIf isRun_Setting(e) = True Then
            e.Handled = True
            p_StartState = E_State.Setting
            f_Timer.Start()
        Else

        End If
    End Sub
    Private Function isRun_AliPay(ByVal e As KeyboardEventArgs) As Boolean
        ' All three modifiers must equal the configured flags exactly, so a configured Ctrl+F9
        ' does not fire on Ctrl+Shift+F9. The key is compared by its name, ignoring case.
        If ((e.Alt = p_meKey_AliPay.isAlt) And (e.Control = p_meKey_AliPay.isControl) And (e.Shift = p_meKey_AliPay.isShift)) Then
            If (UCase(e.KeyCode.ToString) = UCase(p_meKey_AliPay.isKey.ToString)) Then
                Return True
            End If
        End If
        Return False
    End Function
    Private Function isRun_Setting(ByVal e As KeyboardEventArgs) As Boolean
        If ((e.Alt = p_meKey_Setting.isAlt) And (e.Control = p_meKey_Setting.isControl) And (e.Shift = p_meKey_Setting.isShift)) Then
            If (UCase(e.KeyCode.ToString) = UCase(p_meKey_Setting.isKey.ToString)) Then
                Return True
            End If
        End If
        Return False
    End Function

    Public Sub showSetting()
        ' If any action is already running, a hotkey press is ignored rather than queued.
        If p_NowState <> E_State.Null Then
            Exit Sub
        End If
        Try
            p_NowState = E_State.Setting
            Dim frm As frmSetting = New frmSetting
            frm.ShowDialog()
        Catch ex As Exception
            AliPayClass.Tools.showMessage("设置出现错误!!" & vbCrLf & ex.Message, frm_Message.Message_Icon.Err, "程序错误", ContentAlignment.MiddleCenter)
        Finally
            ' The guard is reset in Finally, so an exception in the dialog cannot block later
            ' hotkeys.
            p_NowState = E_State.Null
        End Try

    End Sub
    Public Sub showAliPay()

        If p_NowState <> E_State.Null Then
            Exit Sub
        End If
        Try

            p_NowState = E_State.AliPay


            ' Missing signing data stops the flow before any key is decrypted. The outer Finally
            ' still clears p_NowState.
            If p_Ali88Info.isCanUse = False Then
                AliPayClass.Tools.showMessage("您还【没有设置】签约信息", frm_Message.Message_Icon.Err, "没有设置签约信息", ContentAlignment.MiddleCenter)
                Exit Sub
            End If
            MakeAliPay_Partner_Key()

            Dim sJe As String = ""

            ' The cashier enters the amount here. "NODATA", a blank entry and non-numeric text all
            ' end the flow without a message.
            sJe = AliPayClass.Tools.getDynamic_Id_Single(0, AliPayClass.Tools.E_Get_Id_Mode.得到金额)

            If sJe = "NODATA" Then
                Exit Sub
            End If
            If sJe.Trim = "" Then
                Exit Sub
            End If

            If Not IsNumeric(sJe) Then
                Exit Sub
            End If
            ' Val decides the action: "12.5" gives 12.5 and takes a payment, "-3" refunds 3, and
            ' "0" only shows this warning.
            If Val(sJe) = 0 Then
                AliPayClass.Tools.showMessage("金额为【0】不能完成支付", frm_Message.Message_Icon.Message, "金额为【0】", ContentAlignment.MiddleCenter)
                Exit Sub
            End If

            Dim oAliReturn As AliPayClass.AliPayReturn = Nothing
            Dim sStr As String = ""

            ' The Running form is shown, and DoEvents lets it paint before the blocking network
            ' calls. It is disposed in Finally, even if the call throws.
            Dim frm As New Running
            Try
                frm.Show()
                Application.DoEvents()

                ' A positive amount charges a payment code. A negative amount refunds; it stays
                ' negative for the dialog and the log, and its absolute value is the refund amount.
                If Val(sJe) > 0 Then
                    sStr = StartAliPay(Val(sJe), oAliReturn)
                Else
                    sStr = StartBackAliPay(Val(sJe), oAliReturn)
                End If

            Catch ex As Exception
                AliPayClass.Tools.showMessage("支付没有成功!!" & vbCrLf & ex.Message, frm_Message.Message_Icon.Message, "程序错误", ContentAlignment.MiddleCenter)
            Finally
                If (Not frm Is Nothing) Then
                    frm.Dispose()
                End If
            End Try

            ' "NODATA" from either flow means the cashier cancelled an input, so nothing is shown.
            If sStr = "NODATA" Then
                Exit Sub
            End If
            ' Any text other than "OK" is the error to show, and its title depends on the sign of
            ' the amount.
            If sStr <> "OK" Then
                If Val(sJe) > 0 Then
                    AliPayClass.Tools.showMessage(sStr, frm_Message.Message_Icon.Message, "支付没有成功", ContentAlignment.MiddleCenter)
                Else
                    AliPayClass.Tools.showMessage(sStr, frm_Message.Message_Icon.warning, "退款没有成功", ContentAlignment.MiddleCenter)
                End If
                Exit Sub
            End If
            ' An "OK" result still needs a return object before success is reported.
            If oAliReturn Is Nothing Then
                AliPayClass.Tools.showMessage(sStr, frm_Message.Message_Icon.Err, "网络出现故障", ContentAlignment.MiddleCenter)
                Exit Sub
            End If

            If Val(sJe) > 0 Then
                AliPayClass.Tools.showMessage("钱包【支付】成功", frm_Message.Message_Icon.Ok, "成功!!", ContentAlignment.MiddleCenter)
            Else
                AliPayClass.Tools.showMessage("钱包【退款】成功", frm_Message.Message_Icon.No, "退款成功", ContentAlignment.MiddleCenter)
            End If

        Catch ex As Exception

        Finally
            p_NowState = E_State.Null
        End Try
    End Sub
    ''' <summary>
    ''' The timer is stopped first, so one hotkey press starts exactly one action.
    ''' </summary>
    Private Sub f_Timer_Tick( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles f_Timer.Tick
        f_Timer.Stop()
        Select Case p_StartState
            Case E_State.AliPay
                showAliPay()
            Case E_State.Setting
                showSetting()
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' WithEvents is required for the Handles clause on f_Timer_Tick.
    ''' </summary>
    Private WithEvents f_Timer As New System.Windows.Forms.Timer

    Public p_Ali88Info As New Ali88_Info
    Public p_QyInfo As New QyInfo
    ''' <summary>
    ''' Key and Partner are blanked first, so if DeAes throws, the previous values do not remain.
    ''' The gateway URL comes from the ini and falls back to the value Config already holds.
    ''' </summary>
    Private Sub MakeAliPay_Partner_Key()
        Com.Alipay.Config.Key = ""
        Com.Alipay.Config.Partner = ""
        Com.Alipay.Config.Key = Tools.DeAes(p_Ali88Info.Key, p_AES_Key)
        Com.Alipay.Config.Partner = p_Ali88Info.Pid
        Com.Alipay.Config.Seller_Id = p_Ali88Info.Ali88Zh
        Com.Alipay.Config.Seller_email = p_Ali88Info.Ali88Sky
        Com.Alipay.Config.Gateway = RIni(SetupIni, "Ali88_Gateway", "Url", Com.Alipay.Config.Gateway)
    End Sub

    ''' <summary>
    ''' MakeAliPay_Partner_Key passes this constant to Tools.DeAes to decrypt the stored key.
    ''' </summary>
    Public Const p_AES_Key As String = "<AES_KEY>"

    ''' <summary>
    ''' The order carries one line item: the shop name from p_QyInfo, the full amount as its price
    ''' and a quantity of 1.
    ''' </summary>
    Private Function getNowSaleAliPayList(ByVal nPayJe As Decimal) As List(Of Goods_Detail)
        Dim showList = New List(Of Goods_Detail)

        Dim goods As Goods_Detail = New Goods_Detail With { _
          .goodsName = p_QyInfo.QyMc, _
          .price = nPayJe, _
          .quantity = 1}

        showList.Add(goods)


        Return showList
    End Function

    ''' <summary>
    ''' The refund flow gets the original order ID, queries that order and refunds only when
    ''' getSeekState returns "OK". The refund uses the absolute value of the negative amount and a
    ''' fresh GUID as the refund request ID.
    ''' </summary>
    Private Function StartBackAliPay(ByVal nJe As Decimal, ByRef oAliReturn As AliPayClass.AliPayReturn) As String

        Dim OrderID As String = "0"
        '得到一个订单ID

        AliPayClass.Tools.getBackOrder_Single(OrderID, nJe)
        ' A blank order ID is reported as an error, while "NODATA" is passed up so that showAliPay
        ' stays silent.
        If OrderID.Trim = "" Then
            Return "没有得到正确的订单号"
        End If
        If OrderID = "NODATA" Then
            Return "NODATA"
        End If

        Dim sHttpShow As String = ""
        Dim sResult As String = ""
        Dim sSeekState As String = ""


        Dim BackJeOnlyid As String
        Dim RefundReason As String
        Dim Op_ID As String

        ' With QyMc "Shop", SkBz "A", Skj "01" and nJe -3, the reason is "退款:Shop A-01[-3]元".
        ' Op_ID is the same text without the prefix and the amount.
        RefundReason = "退款:" & p_QyInfo.QyMc & " " & p_QyInfo.SkBz & "-" & p_QyInfo.Skj & "[" & nJe.ToString & "]元"

        Op_ID = p_QyInfo.QyMc & " " & p_QyInfo.SkBz & "-" & p_QyInfo.Skj

        ' An empty string is passed as the second ID, so the lookup relies on OrderID alone.
        oAliReturn = AliPayClass.Tools.SeekOrder(OrderID, "", sHttpShow, sResult)


        sSeekState = AliPayClass.Tools.getSeekState(oAliReturn)
        If sSeekState <> "OK" Then
            Return sSeekState
        End If

        ' Each call makes a new GUID, so a repeated attempt is sent as a new refund request.
        BackJeOnlyid = Guid.NewGuid.ToString
        oAliReturn = AliPayClass.Tools.refundOrder(OrderID, "", BackJeOnlyid, Math.Abs(nJe), Op_ID, RefundReason, sHttpShow, sResult)

        Dim sRtn As String = ""
        sRtn = AliPayClass.Tools.getBackString(oAliReturn)
        If sRtn = "OK" Then
            ' The refund ID is kept on the return object, and the log block records it on the
            ' "BD:" line.
            oAliReturn._BackJeOnlyid = BackJeOnlyid

            WriteAliPay("====================================")
            WriteAliPay("BD:" & BackJeOnlyid)

            WriteAliPay("退单成功:OD:" & OrderID & " TD:" & oAliReturn.Reaponse.trade_no & " UD:" & oAliReturn.Reaponse.buyer_user_id & " Je:" & nJe.ToString & " Op_ID:" & RefundReason)
            WriteAliPay("====================================")

        End If

        Return sRtn
    End Function

    Private Function StartAliPay(ByVal nJe As Decimal, ByRef oAliReturn As AliPayClass.AliPayReturn) As String


        Dim showList = getNowSaleAliPayList(nJe)

        ' The order number is built from the till fields and the current time down to
        ' ten-thousandths of a second, then passed to getGuidString.
        Dim orderID As String = AliPayClass.Tools.getGuidString(p_QyInfo.SkBz & p_QyInfo.Skj & "-" & Format(DateTime.Now, "yyyy-MMdd-HHmm-ssffff"), 3, "Q")
        ' The customer's payment barcode is read here, with the amount passed along. "NODATA" and
        ' blank results stop before any order is created.
        Dim DynamicId As String = AliPayClass.Tools.getDynamic_Id_Single(nJe, AliPayClass.Tools.E_Get_Id_Mode.得到支付条码)

        If DynamicId = "NODATA" Then
            Return DynamicId
        End If
        If DynamicId.Trim = "" Then
            Return "没有扫描条码"
        End If

        Dim sHttpShow As String = ""
        Dim sResult As String = ""
        Dim sBarText As String = p_QyInfo.QyMc & " " & p_QyInfo.SkBz & p_QyInfo.Skj

        ' sBarText is both the order subject and the operator text, and the till code SkBz & Skj
        ' is passed separately.
        oAliReturn = AliPayClass.Tools.MakeOrder(showList, DynamicId, sBarText, nJe, orderID, p_QyInfo.SkBz & p_QyInfo.Skj, "50", sHttpShow, sResult)

        Dim sStr As String = ""
        Dim oCancelReturn As AliPayClass.AliPayReturn = Nothing

        sStr = AliPayClass.Tools.getErrString(oAliReturn)
        ' When the error text contains 【已经撤单】, the order is cancelled. If the cancel fails, a
        ' block asking for manual cancellation is logged and returned. If it succeeds, sStr keeps
        ' the original error, and showAliPay reports a failed payment.
        If sStr.Contains("【已经撤单】") Then
            oCancelReturn = AliPayClass.Tools.CancelOrder(orderID, "", sBarText, sHttpShow, sResult)

            Dim sCancleString As String = ""
            Dim sCancleText As String = ""
            sCancleString = AliPayClass.Tools.getCancleString(oCancelReturn)
            If sCancleString <> "OK" Then

                WriteAliPay("撤销失败:OD:" & orderID & " TD:" & oCancelReturn.Reaponse.trade_no & " UD:" & oCancelReturn.Reaponse.buyer_user_id & " Je:" & nJe.ToString & " Op_ID:" & sBarText)

                sCancleText = "撤销此单失败【请人工撤销】【撤销失败】" & vbCrLf
                sCancleText = sCancleText & "-------------------------------" & vbCrLf
                sCancleText = sCancleText & "OD:" & orderID & vbCrLf
                sCancleText = sCancleText & "TD:" & oCancelReturn.Reaponse.trade_no & vbCrLf
                sCancleText = sCancleText & "JE:" & nJe.ToString & vbCrLf
                sCancleText = sCancleText & "OP_ID:" & sBarText & vbCrLf
                sCancleText = sCancleText & "-------------------------------" & vbCrLf
                sCancleText = sCancleText & " " & vbCrLf
                sCancleText = sCancleText & " " & vbCrLf
                sCancleText = sCancleText & " " & vbCrLf
                sCancleText = sCancleText & " " & vbCrLf
                Return sCancleText
            End If
        End If

        ' In the 【等待处理】 state, WaitPay_AliPay gets the trade and buyer IDs when a response exists,
        ' or blanks otherwise. Its result replaces sStr and so decides the final outcome.
        If sStr.Contains("【等待处理】") Then
            Dim sTr As String = ""
            Dim sBu As String = ""
            If Not oAliReturn Is Nothing Then
                sTr = oAliReturn.Reaponse.trade_no
                sBu = oAliReturn.Reaponse.buyer_user_id
            End If
            sStr = AliPayClass.Tools.WaitPay_AliPay(orderID, sTr, sBu, nJe, sBarText, 27)
            ' A failed cancel after waiting is logged so the order can be followed up, and its
            ' text is still returned.
            If sStr.Contains("【撤销失败】") Then
                WriteAliPay("撤销失败(等待撤销):OD:" & orderID & " TD:" & sTr & " UD:" & sBu & " Je:" & nJe.ToString & " Op_ID:" & sBarText)
            End If
        End If

        ' Only a final "OK" is logged as a successful payment.
        If sStr = "OK" Then
            WriteAliPay("支付成功:OD:" & orderID & " TD:" & oAliReturn.Reaponse.trade_no & " UD:" & oAliReturn.Reaponse.buyer_user_id & " Je:" & nJe.ToString & " Op_ID:" & sBarText)
        End If


        Return sStr

    End Function


    ''' <summary>
    ''' Appends one timestamped line to Alipay\yyyyMMdd\yyyyMMdd_AliPay.Log under the application
    ''' base. The day's folder is created on first use. Errors are shown in a message box instead of
    ''' being thrown.
    ''' </summary>
    Public Sub WriteAliPay(ByVal sText As String)
        Dim sPath As String = ""
        Dim sw As StreamWriter = Nothing
        Try


            sPath = AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "Alipay\" & Format(System.DateTime.Now, "yyyyMMdd") & "\" & Format(System.DateTime.Now, "yyyyMMdd") & "_AliPay.Log"
            If Not System.IO.Directory.Exists(AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "Alipay\" & Format(System.DateTime.Now, "yyyyMMdd")) Then
                System.IO.Directory.CreateDirectory(AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "Alipay\" & Format(System.DateTime.Now, "yyyyMMdd"))
            End If

            ' The file is opened for append with Encoding.Default, the system's ANSI code page,
            ' and is closed in Finally after each line.
            sw = New StreamWriter(sPath, True, System.Text.Encoding.Default)

            ' WriteLine plus vbCrLf leaves a blank line after each entry.
            sw.WriteLine(System.DateTime.Now.ToString + ":" + sText + vbCrLf)

        Catch ex As Exception
            AliPayClass.Tools.showMessage(ex.Message, frm_Message.Message_Icon.Message, "出现问题", ContentAlignment.MiddleCenter)
        Finally
            If Not (sw Is Nothing) Then
                sw.Close()
                sw.Dispose()
                sw = Nothing
            End If
        End Try
    End Sub
End Module
