Imports AliPayClass
Imports AliPayClass.Com.Alipay

Public Class ResultRulesTests

    ''' <summary>
    ''' Wraps a result code and any extra response elements in a successful reply with a fixed sign
    ''' and sign_type, so each reader can be fed one field at a time.
    ''' </summary>
    Private Shared Function Reply(ByVal sResultCode As String, Optional ByVal sMore As String = "") As AliPayReturn
        Return Tools.getReturnFromXML("<alipay><is_success>T</is_success><response><alipay><result_code>" & sResultCode &
                                      "</result_code>" & sMore & "</alipay></response><sign>s</sign><sign_type>MD5</sign_type></alipay>")
    End Function

    <Fact>
    Public Sub getReturnFromXML_reads_the_top_fields_and_the_response()
        ' Known elements fill their fields, coupon_list comes back as an empty element with its
        ' children dropped, and an unknown element is ignored.
        Dim oReturn As AliPayReturn = Reply("SUCCESS", "<trade_no>T1</trade_no><coupon_list><coupon>c</coupon></coupon_list><unknown>u</unknown>")
        Assert.Equal("T|s|MD5|SUCCESS|T1|<coupon_list/>", String.Join("|", oReturn.is_Success, oReturn.sign, oReturn.sign_type,
                     oReturn.Reaponse.result_code, oReturn.Reaponse.trade_no, oReturn.Reaponse.coupon_list))
        ' A failed reply has no response element, yet Reaponse is still an object whose
        ' result_code is empty; empty input gives Nothing.
        oReturn = Tools.getReturnFromXML("<alipay><is_success>F</is_success><error>ILLEGAL_PARTNER</error></alipay>")
        Assert.Equal("F|ILLEGAL_PARTNER|", oReturn.is_Success & "|" & oReturn.error & "|" & oReturn.Reaponse.result_code)
        Assert.Null(Tools.getReturnFromXML(""))
    End Sub

    <Fact>
    Public Sub The_failures_every_reader_shares()
        Dim oFalse As AliPayReturn = Tools.getReturnFromXML("<alipay><is_success>F</is_success><error>ILLEGAL_PARTNER</error></alipay>")
        Dim oSign As AliPayReturn = Tools.getReturnFromXML("<alipay><is_success>F</is_success><error>ILLEGAL_SIGN</error></alipay>")
        ' Each of the four readers is fed the same three inputs: Nothing gives the network
        ' message, is_success F gives the error code after a prefix, and ILLEGAL_SIGN gives the
        ' not-signed message instead.
        For Each fRead As Func(Of AliPayReturn, String) In New Func(Of AliPayReturn, String)() {AddressOf Tools.getErrString, AddressOf Tools.getSeekState,
                                                             AddressOf Tools.getCancleString, AddressOf Tools.getBackString}
            Assert.Equal("返回值是Nothing 可能网络不好", fRead(Nothing))
            Assert.Equal("错误 ILLEGAL_PARTNER", fRead(oFalse))
            Assert.Equal("没有签约,或者签约信息设置错误!", fRead(oSign))
        Next
    End Sub

    <Fact>
    Public Sub getErrString_maps_each_result_code()
        ' Each pay result code has its own text; an unlisted code returns display_message when
        ' present, otherwise the code itself.
        Assert.Equal("OK", Tools.getErrString(Reply("ORDER_SUCCESS_PAY_SUCCESS")))
        Assert.Equal("下单失败", Tools.getErrString(Reply("ORDER_FAIL")))
        Assert.Equal("支付宝状态不明确->【已经撤单】", Tools.getErrString(Reply("UNKNOWN")))
        Assert.Equal("支付宝支付处理中->【等待处理】", Tools.getErrString(Reply("ORDER_SUCCESS_PAY_INPROCESS")))
        Assert.Equal("支付宝支付失败->【已经撤单】", Tools.getErrString(Reply("ORDER_SUCCESS_PAY_FAIL")))
        Assert.Equal("动态ID解析失败", Tools.getErrString(Reply("OTHER", "<display_message>动态ID解析失败</display_message>")))
        Assert.Equal("OTHER", Tools.getErrString(Reply("OTHER")))
    End Sub

    <Fact>
    Public Sub getSeekState_maps_each_trade_status()
        ' FAIL and PROCESS_EXCEPTION are decided from result_code alone; with SUCCESS the
        ' trade_status is mapped, and an unlisted status comes back unchanged.
        Assert.Equal("查询失败", Tools.getSeekState(Reply("FAIL")))
        Assert.Equal("处理异常", Tools.getSeekState(Reply("PROCESS_EXCEPTION")))
        Dim oExpected As New Dictionary(Of String, String) From {
            {"WAIT_BUYER_PAY", "等待买家付款"}, {"TRADE_CLOSED", "交易已关闭"}, {"TRADE_SUCCESS", "OK"},
            {"TRADE_PENDING", "等待卖家收款,可能卖家账号被冻结"}, {"TRADE_FINISHED", "交易成功且结束，即不可再做任何操作"}, {"ODD", "ODD"}}
        For Each kv As KeyValuePair(Of String, String) In oExpected
            Assert.Equal(kv.Value, Tools.getSeekState(Reply("SUCCESS", "<trade_status>" & kv.Key & "</trade_status>")))
        Next
    End Sub

    <Fact>
    Public Sub getCancleString_and_getBackString_map_the_reply()
        ' A cancel with FAIL and retry_flag Y asks for another try; with retry_flag N the
        ' detail_error_code picks the message.
        Assert.Equal("OK", Tools.getCancleString(Reply("SUCCESS", "<retry_flag>N</retry_flag>")))
        Assert.Equal("撤单失败/需要重新撤单", Tools.getCancleString(Reply("FAIL", "<retry_flag>Y</retry_flag>")))
        Assert.Equal("交易不存在", Tools.getCancleString(Reply("FAIL", "<retry_flag>N</retry_flag><detail_error_code>TRADE_NOT_EXIST</detail_error_code>")))
        ' A refund with SUCCESS but fund_change N moved no money; on FAIL, known detail codes are
        ' mapped and unknown ones passed through.
        Assert.Equal("OK", Tools.getBackString(Reply("SUCCESS", "<fund_change>Y</fund_change>")))
        Assert.Equal("此单已经退还支付宝", Tools.getBackString(Reply("SUCCESS", "<fund_change>N</fund_change>")))
        Assert.Equal("交易状态不合法", Tools.getBackString(Reply("FAIL", "<detail_error_code>TRADE_STATUS_ERROR</detail_error_code>")))
        Assert.Equal("ODD_CODE", Tools.getBackString(Reply("FAIL", "<detail_error_code>ODD_CODE</detail_error_code>")))
    End Sub

    <Fact>
    Public Sub GSingString_sorts_by_name_and_getSign_signs_it_with_the_key()
        ' GSingString sorts pairs by name with an ordinal comparison, so upper-case "B" comes
        ' before "a", and joins them as name=value with '&'; Gpara keeps the given order.
        Dim oList As New List(Of AliPara) From {Tools.MPara("c", "3"), Tools.MPara("a", "1"), Tools.MPara("b", "2")}
        Assert.Equal("a=1&b=2&c=3", Tools.GSingString(oList))
        Assert.Equal("a=1&b=2", Tools.GSingString(New List(Of AliPara) From {Tools.MPara("b", "2"), Tools.MPara("a", "1")}))
        Assert.Equal("B=1&a=2", Tools.GSingString(New List(Of AliPara) From {Tools.MPara("a", "2"), Tools.MPara("B", "1")}))
        Assert.Equal("c=3&a=1&b=2", Tools.Gpara(oList))
        Dim sKey As String = Config.Key
        Try
            ' getSign hashes the sorted string with Config.Key; Finally puts the key back because
            ' Config is shared with other tests.
            Config.Key = "secret"
            Assert.Equal("44d18b899e05f82c1cc4ce22bf5df09b", Tools.getSign(oList))
            Assert.Equal("82a17255e472373d68fa641087ef200d", Tools.getSign(New List(Of AliPara) From {Tools.MPara("total_fee", "12.5"), Tools.MPara("subject", "收银")}))
        Finally
            Config.Key = sKey
        End Try
    End Sub

    <Fact>
    Public Sub getGuidString_puts_the_seed_before_or_after_groups_of_digits()
        ' The second argument sets the digits per group and "Q" or "H" puts the seed before or
        ' after them; each first group starts with 0 or 1, a blank seed becomes "000", and repeat
        ' calls differ.
        Dim sId As String = Tools.getGuidString("880001", 3, "Q")
        Assert.Matches("^880001-[01]\d{2}(-\d{1,3})*$", sId)
        Assert.Matches("^[01]\d{2}(-\d{1,3})*-880001$", Tools.getGuidString("880001", 3, "H"))
        Assert.Matches("^000-[01]\d(-\d{1,2})*$", Tools.getGuidString(" ", 2))
        Assert.NotEqual(sId, Tools.getGuidString("880001", 3, "Q"))
    End Sub
End Class
