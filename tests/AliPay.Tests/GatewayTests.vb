Imports AliPayClass
Imports AliPayClass.Com.Alipay

''' <summary>Starts the gateway stand-in on this machine and points Config at it.</summary>
Public Class GatewayFixture
    Implements IDisposable
    ''' <summary>
    ''' Partner and Key go both to the gateway script's command line and into Config, so requests
    ''' signed by Tools match what the script checks.
    ''' </summary>
    Public Const Partner As String = "2088000000000001"
    Public Const Key As String = "testmd5key0123456789abcdefghijkl"
    Private ReadOnly oServer As Process

    Public Sub New()
        ' Random.Next excludes its upper bound, so the port falls between 20000 and 39999.
        Dim nPort As Integer = New Random().Next(20000, 40000)
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up one parent at a time from the test binaries' folder until
        ' stubs/gateway/gateway.py is found; TrimEnd drops a trailing separator so
        ' GetDirectoryName returns the parent and not the same folder.
        Do Until File.Exists(Path.Combine(sDir, "stubs", "gateway", "gateway.py"))
            sDir = Path.GetDirectoryName(sDir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' The one-second --confirm-delay pairs with the 1300 ms sleep in the in-process test,
        ' which expects the order waiting at once and paid afterwards.
        oServer = Process.Start(New ProcessStartInfo("python3", String.Format("""{0}"" {1} {2} {3} --confirm-delay 1",
            Path.Combine(sDir, "stubs", "gateway", "gateway.py"), nPort, Partner, Key)) With {.UseShellExecute = False})
        ' Tries a TCP connect up to 100 times, 100 ms apart (about 10 s), until the script is
        ' listening.
        For i As Integer = 1 To 100
            Try
                Using New Net.Sockets.TcpClient("127.0.0.1", nPort)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' Config's fields are Shared, so every request Tools builds in this process now goes to
        ' the local script.
        Config.Gateway = "http://127.0.0.1:" & nPort & "/gateway.do"
        Config.Partner = Partner
        Config.Key = Key
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oServer.Kill()
    End Sub
End Class

Public Class GatewayTests
    Implements IClassFixture(Of GatewayFixture)
    Private sShow As String, sResult As String

    ''' <summary>
    ''' xUnit builds a new GatewayTests for each test, so resetting Config.Key here undoes the wrong
    ''' key left by A_wrong_key_is_refused_as_not_signed.
    ''' </summary>
    Public Sub New(ByVal oFixture As GatewayFixture)
        Config.Key = GatewayFixture.Key
    End Sub

    Private Shared Function NewOrder() As String
        ' The timestamp plus getGuidString's random digit groups give each test its own order
        ' number.
        Return Tools.getGuidString("880001-" & Format(Now, "HHmmssffff"))
    End Function

    ''' <summary>
    ''' With the default code A_charge_is_paid sees TRADE_SUCCESS; other tests pass the codes whose
    ''' replies their asserts check.
    ''' </summary>
    Private Function Pay(ByVal sOd As String, ByVal nJe As Decimal, Optional ByVal sCode As String = "281234567890123456") As AliPayReturn
        Dim oGoods As New List(Of Goods_Detail) From {New Goods_Detail With {.goodsName = "收银", .price = nJe.ToString}}
        Return Tools.MakeOrder(oGoods, sCode, "Shop 880001", nJe, sOd, "880001", "50", sShow, sResult)
    End Function

    <Fact>
    Public Sub A_charge_is_paid()
        Dim oReturn As AliPayReturn = Pay(NewOrder(), 12.5D)
        Assert.Equal("OK", Tools.getErrString(oReturn))
        Assert.Equal("TRADE_SUCCESS", oReturn.Reaponse.trade_status)
        Assert.NotEqual("", oReturn.Reaponse.trade_no)
    End Sub

    <Fact>
    Public Sub An_in_process_charge_is_seen_paid_by_a_later_query()
        Dim sOd As String = NewOrder()
        Assert.Equal("支付宝支付处理中->【等待处理】", Tools.getErrString(Pay(sOd, 350D, "291234567890123456")))
        Assert.Equal("等待买家付款", Tools.getSeekState(Tools.SeekOrder(sOd, "", sShow, sResult)))
        Threading.Thread.Sleep(1300)
        Assert.Equal("OK", Tools.getSeekState(Tools.SeekOrder(sOd, "", sShow, sResult)))
    End Sub

    <Fact>
    Public Sub The_wait_window_polls_again_after_a_query_throws()
        Dim sOd As String = NewOrder()
        Pay(sOd, 350D, "261234567890123456")
        Dim sGateway As String = Config.Gateway
        Dim frm As New frm_wait_Pay With {.OD = sOd, .Je = 350D}
        Dim dStart As Date = Now
        Try
            Config.Gateway = ""   ' the first poll, after 5 s, throws
            frm.Show()
            ' DoEvents runs the window's messages and timer on this thread; the loop ends when the
            ' window hides or after 13 s, and puts the real gateway back after 6 s, so it passes
            ' only if polling goes on after the failed query.
            Do While frm.Visible And Now < dStart.AddSeconds(13)
                If Now > dStart.AddSeconds(6) Then Config.Gateway = sGateway
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.Equal("OK", frm.sReturn)
        Finally
            ' Restored even when an assert fails, since later tests share Config.
            Config.Gateway = sGateway
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub A_cancel_closes_the_order()
        Dim sOd As String = NewOrder()
        Pay(sOd, 20D)
        Assert.Equal("OK", Tools.getCancleString(Tools.CancelOrder(sOd, "", "Shop", sShow, sResult)))
        Assert.Equal("交易已关闭", Tools.getSeekState(Tools.SeekOrder(sOd, "", sShow, sResult)))
        Assert.Equal("交易不存在", Tools.getCancleString(Tools.CancelOrder("NOSUCHORDER", "", "Shop", sShow, sResult)))
    End Sub

    <Fact>
    Public Sub A_refund_pays_back_no_more_than_was_paid()
        Dim sOd As String = NewOrder()
        ' refundOrder needs the gateway's trade_no as well as the order number; each refund gets a
        ' new Guid as its request number.
        Dim sTd As String = Pay(sOd, 30D).Reaponse.trade_no
        Assert.Equal("OK", Tools.getBackString(Tools.refundOrder(sOd, sTd, Guid.NewGuid.ToString, 12.5D, "Shop", "退款", sShow, sResult)))
        ' After 12.5 of 30 is refunded, another 20 would make 32.5, more than was paid, so it is
        ' refused; a negative amount is refused as invalid.
        Assert.Equal("撤销或退款金额与订单金额不一致", Tools.getBackString(Tools.refundOrder(sOd, sTd, Guid.NewGuid.ToString, 20D, "Shop", "退款", sShow, sResult)))
        Assert.Equal("参数无效", Tools.getBackString(Tools.refundOrder(sOd, sTd, Guid.NewGuid.ToString, -1D, "Shop", "退款", sShow, sResult)))
        Assert.Equal("查询失败", Tools.getSeekState(Tools.SeekOrder("NOSUCHORDER", "", sShow, sResult)))
    End Sub

    <Fact>
    Public Sub A_charge_the_wallet_cannot_cover_fails_and_a_bad_code_is_refused()
        ' With this code, 1500 fails and the order is cancelled; a five-digit code fails at
        ' ordering.
        Assert.Equal("支付宝支付失败->【已经撤单】", Tools.getErrString(Pay(NewOrder(), 1500D, "301234567890123456")))
        Assert.Equal("下单失败", Tools.getErrString(Pay(NewOrder(), 12.5D, "12345")))
    End Sub

    <Fact>
    Public Sub A_wrong_key_is_refused_as_not_signed()
        ' The script doesn't share this key, so the signature check fails.
        Config.Key = "wrong-key-0123456789"
        Assert.Equal("没有签约,或者签约信息设置错误!", Tools.getErrString(Pay(NewOrder(), 12.5D)))
    End Sub
End Class
