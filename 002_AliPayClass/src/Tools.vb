Imports System.IO
Imports System.Net.WebRequestMethods
Imports System.Xml.XPath
Imports AliPayClass.Com.Alipay
Imports System.Text

''' <summary>
''' Shared helpers for an Alipay barcode-payment client. MakeOrder, SeekOrder, CancelOrder and
''' refundOrder each build a list of AliPara key/value pairs, sign the sorted pairs through getSign,
''' send the query through GetUrlData and turn the XML reply into an AliPayReturn with
''' getReturnFromXML. getErrString, getSeekState, getCancleString and getBackString then reduce that
''' AliPayReturn to either "OK" or a Chinese message. Other members open modal forms to enter a
''' barcode or order number or to wait for payment, show message boxes, let borderless windows be
''' dragged, write daily log files and build grouped id strings from a GUID hash. The request
''' functions all read partner, key, charset and gateway from Config; no other state is shared
''' between calls.
''' </summary>
Public Module Tools
    ''' <summary>
    ''' These Win32 imports are used only by DropForm_No_Title, to start a window move from code.
    ''' </summary>
    Public Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Public Declare Function SendMessage Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    ''' <summary>
    ''' WM_SYSCOMMAND with SC_MOVE + HTCAPTION (&amp;HF010 + 2 = &amp;HF012) asks Windows to start a
    ''' move as if the title bar had been grabbed.
    ''' </summary>
    Public Const WM_SYSCOMMAND = &H112
    Public Const SC_MOVE = &HF010
    Public Const HTCAPTION = 2

    ''' <summary>
    ''' Tells frm_Get_Dynamic_Id what to ask for: the payment barcode, the order number or the
    ''' amount. getBackOrder and getBackOrder_Single always pass the order-number value.
    ''' </summary>
    Public Enum E_Get_Id_Mode
        得到支付条码 = 0
        得到订单号 = 1
        得到金额 = 2
    End Enum

    ''' <summary>
    ''' Lets a form without a title bar be dragged. ReleaseCapture must run first, so that the mouse
    ''' capture held by the clicked control does not keep the system from taking over the move.
    ''' </summary>
    Public Sub DropForm_No_Title(ByVal ptr_Handle As System.IntPtr)
        ReleaseCapture()
        SendMessage(ptr_Handle, WM_SYSCOMMAND, SC_MOVE + HTCAPTION, _
         0)
    End Sub
    '显示消息框
    Public Sub showMessage(ByVal sMessage As String, _
                      Optional ByVal icon As frm_Message.Message_Icon = frm_Message.Message_Icon.Info, _
                      Optional ByVal sTitle As String = "系统提示", Optional ByVal _
                                                    oAlignment As System.Drawing.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter)
        ' Shown modally, so the call returns only after the message form closes. The alignment is
        ' applied to the form's lab_Show label before display.
        Dim Message As New frm_Message
        Message.title = sTitle
        Message.message = sMessage
        Message.mess_icon = icon
        With Message
            Message.lab_Show.TextAlign = oAlignment
            Message.ShowDialog()
        End With
    End Sub
    '写支付日志
    Public Sub WriteAliPay(ByVal sText As String)
        Dim sLogPathFileName As String = ""
        Dim Writer As StreamWriter = Nothing
        Dim App_Name As String = "APP"

        Try
            ' The log path is <application base>Alipay\yyyyMMdd\yyyyMMdd_AliPay.Log, so each day
            ' gets its own folder holding one file named after that day.
            sLogPathFileName = AppDomain.CurrentDomain.SetupInformation.ApplicationBase + _
                                    "Alipay\" & Format(Date.Now, "yyyyMMdd") + _
                                    "\" + Format(Date.Now, "yyyyMMdd") + _
                                     "_AliPay" + ".Log"
            '把日志写到执向动态库所在的目录中
            If Not (Directory.Exists(AppDomain.CurrentDomain.SetupInformation.ApplicationBase + _
                                    "Alipay\" & Format(Date.Now, "yyyyMMdd"))) Then
                ' Creates the day folder on the first write of the day. The StreamWriter
                ' constructor does not create missing folders and would throw without this step.
                Directory.CreateDirectory(AppDomain.CurrentDomain.SetupInformation.ApplicationBase + _
                                              "Alipay\" & Format(Date.Now, "yyyyMMdd"))
            End If
            ' App_Name is fixed to "APP", so the writer always opens in append mode and entries
            ' accumulate across calls.
            If App_Name = "APP" Then
                ' Encoding.Default is the machine's ANSI code page, so the file's encoding follows
                ' the Windows system locale.
                Writer = New StreamWriter(sLogPathFileName, True, System.Text.Encoding.Default)
            Else
                Writer = New StreamWriter(sLogPathFileName, False, System.Text.Encoding.Default)
            End If

            ' Each entry starts with the local timestamp. WriteLine plus vbNewLine leaves a blank
            ' line after every entry.
            Writer.WriteLine(Date.Now.ToString + ":" + sText + vbNewLine)
        Catch ex As Exception
            ' A logging failure is shown to the user in a message box and is not rethrown, so the
            ' caller carries on.
            MsgBox(ex.Message)
        Finally
            ' Closing in Finally releases the file even when writing failed, so the next call can
            ' open the same file again.
            If Not (Writer Is Nothing) Then
                Writer.Close()
                Writer.Dispose()
                Writer = Nothing
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Returns "1" when nValue is negative and "0" otherwise. getGuidString passes an Integer hash,
    ''' which is converted to text on the way in and back to a number for the comparison.
    ''' </summary>
    Private Function getBz(ByVal nValue As String, ByVal nFg As Integer) As String
        Dim sReturn As String = ""
        Dim sBz As String = "1"
        If nValue < 0 Then
            sBz = "1"
        Else
            sBz = "0"
        End If
        sReturn = sBz
        Return sReturn
    End Function
    ''' <summary>
    ''' Builds an id from the hash of a fresh GUID. A sign digit comes first, then the absolute
    ''' hash, and the digits are split into groups of nFg with dashes. sSeed is joined in front when
    ''' sQh is "Q" and behind it otherwise. Example with hash -123456, nFg 3, sSeed "" and sQh "Q":
    ''' sNumber is "1123456", the grouping gives "112-345-6", and the result is "000-112-345-6".
    ''' Different GUIDs can share a hash, so results can repeat.
    ''' </summary>
    Public Function getGuidString(ByVal sSeed As String, Optional ByVal nFg As Integer = 3, Optional ByVal sQh As String = "Q") As String
        Dim guidResult As String = System.Guid.NewGuid().ToString()
        Dim nHash As Integer = guidResult.GetHashCode()
        Dim sNumber As String = ""
        Dim returnStr As String = ""
        Dim nStp As Integer
        Dim nIndex As Integer

        sNumber = getBz(nHash, nFg) & Math.Abs(nHash).ToString
        returnStr = ""
        ' nStp starts at -1, so the first digit brings it to 0 and no dash is written before the
        ' first group. After that, a dash goes in each time nFg digits have been written.
        nStp = -1
        For nIndex = 1 To sNumber.Length
            nStp = nStp + 1
            If nStp >= nFg Then
                nStp = 0
                returnStr = returnStr & "-"
            End If
            returnStr = returnStr & Mid(sNumber, nIndex, 1)
        Next

        ' A blank or whitespace seed is replaced by "000", so the id always has a seed part.
        If sSeed.Trim = "" Then sSeed = "000" '如果外面未赋值的话.给一个三个0       
        If sQh = "Q" Then
            returnStr = sSeed & "-" & returnStr
        Else
            returnStr = returnStr & "-" & sSeed
        End If
        getGuidString = returnStr
    End Function
    '得到签名
    Public Function getSign(ByVal sParaList As List(Of AliPara)) As String
        ' getSign signs exactly the string GSingString produces. Any parameter added to the list
        ' after this call, such as sign_type and sign, is therefore outside the signature.
        Dim sSignString As String = GSingString(sParaList)
        Dim sSign As String = AlipayMD5.Sign(sSignString, Config.Key, Config.Input_charset)
        Return sSign
    End Function
    '从集合中得到待签名字串
    Public Function GSingString(ByVal sOParaList As List(Of AliPara)) As String
        ' Sorting a copy keeps the caller's list in insertion order. Gpara later uses that order
        ' for the query string.
        Dim sParaList As List(Of AliPara) = sOParaList.ToList
        Dim sReturn As String = ""

        ' Ordinal comparison orders keys by character code, so uppercase letters sort before "_"
        ' and "_" sorts before lowercase. For example, "_input_charset" comes before "dynamic_id"
        ' and "total_fee".
        sParaList.Sort(AddressOf SortAliPara)
        For Each oAliPara As AliPara In sParaList
            sReturn = sReturn & oAliPara.getParaString & "&"
        Next
        ' Drops the trailing "&". An empty list yields an empty string.
        If sReturn.Length > 0 Then
            sReturn = Mid(sReturn, 1, sReturn.Length - 1)
        End If
        ' Clearing empties only the local copy; the list passed in is left as it was.
        sParaList.Clear()
        Return sReturn
    End Function
    '从集合中得到连接字符串
    Public Function Gpara(ByVal sParaList As List(Of AliPara)) As String
        ' Joins the pairs in list order, whereas GSingString sorts them first. The request
        ' functions rely on this, so sign_type and sign come last in the query string.
        Dim sReturn As String = ""
        For Each oAliPara As AliPara In sParaList
            sReturn = sReturn & oAliPara.getParaString & "&"
        Next
        If sReturn.Length > 0 Then
            sReturn = Mid(sReturn, 1, sReturn.Length - 1)
        End If
        Return sReturn
    End Function
    Public Function SortAliPara(ByVal oAliPara1 As AliPara, ByVal oAliPara2 As AliPara) As Integer
        ' Comparer for GSingString's sort. Equal keys compare as 0, and List.Sort is not stable,
        ' so duplicate keys keep no defined relative order.
        Return String.CompareOrdinal(oAliPara1.key, oAliPara2.key)
    End Function
    '从字串中获得Key,和Value的函数
    Public Sub GetPv(ByVal sString As String, ByRef sP As String, ByRef sV As String, Optional ByVal sSplit As String = "=")
        ' Splits at the first occurrence of sSplit. Mid is 1-based, so Mid(s, 1, nIndex) is
        ' everything before the separator, and the value starts at nIndex + 2, one character past
        ' it; this fits a one-character separator. Example "a = b": nIndex is 2, the key is "a"
        ' and the value is "b". If the separator is not found, both outputs are set to empty
        ' strings.
        Dim nIndex As Short = 0
        nIndex = sString.IndexOf(sSplit)
        If nIndex <= -1 Then
            sV = ""
            sP = ""
        Else
            sP = Mid(sString, 1, nIndex).Trim
            sV = Mid(sString, nIndex + 2, sString.Length - nIndex).Trim
            If sV Is Nothing Then sV = ""
        End If
    End Sub

    ''' <summary>
    ''' Uses the same daily-file scheme as WriteAliPay, but under Alipay_Return and without a
    ''' timestamp prefix. Errors inside the Try are swallowed, so a logging problem does not reach
    ''' GetUrlData.
    ''' </summary>
    Public Sub WriteLog(ByVal sText As String)
        Dim sLogPathFileName As String = ""
        Dim Writer As StreamWriter = Nothing
        Dim sNameString As String = ""
        Dim App_Name As String = "APP"

        Try
            sLogPathFileName = AppDomain.CurrentDomain.SetupInformation.ApplicationBase + _
                                    "Alipay_Return\" & Format(Date.Now, "yyyyMMdd") + _
                                    "\" + Format(Date.Now, "yyyyMMdd") + _
                                     "_AliPay" + ".Log"
            '把日志写到执向动态库所在的目录中
            If Not (Directory.Exists(AppDomain.CurrentDomain.SetupInformation.ApplicationBase + _
                                    "Alipay_Return\" & Format(Date.Now, "yyyyMMdd"))) Then
                Directory.CreateDirectory(AppDomain.CurrentDomain.SetupInformation.ApplicationBase + _
                                              "Alipay_Return\" & Format(Date.Now, "yyyyMMdd"))
            End If
            If App_Name = "APP" Then
                Writer = New StreamWriter(sLogPathFileName, True, System.Text.Encoding.Default)
            Else
                Writer = New StreamWriter(sLogPathFileName, False, System.Text.Encoding.Default)
            End If

            ' WriteLine plus vbNewLine leaves an empty line after each text. GetUrlData frames
            ' each reply with separator lines and the time of receipt.
            Writer.WriteLine(sText + vbNewLine)
        Catch ex As Exception
        Finally
            If Not (Writer Is Nothing) Then
                Writer.Close()
                Writer.Dispose()
                Writer = Nothing
            End If
        End Try
    End Sub
    '访问网址
    Public Function GetUrlData(ByVal sUrl As String, ByVal sData As String) As String

        Dim sDataString As String

        '支付宝返回使用GET方式  带Key的返回  POST方式 不会带key 带key值只能使用GET
        Dim myReq As System.Net.HttpWebRequest = CType(System.Net.HttpWebRequest.Create(sUrl + "?" + sData), System.Net.HttpWebRequest)
        Dim myResp As System.Net.HttpWebResponse = Nothing
        Dim ReceiveStream As Stream = Nothing
        Dim myDataReader As StreamReader = Nothing

        ' The 20000 ms timeout makes an unresponsive gateway fail after 20 seconds, and that
        ' exception is handled by the Catch below.
        myReq.Timeout = 20000
        Try
            myResp = CType(myReq.GetResponse(), System.Net.HttpWebResponse)
            ReceiveStream = myResp.GetResponseStream()
            myDataReader = New StreamReader(ReceiveStream)
            sDataString = myDataReader.ReadToEnd()
            ' The raw reply body is written to the Alipay_Return log before it is returned.
            WriteLog("=========================================================")
            WriteLog(Date.Now.ToString)
            WriteLog(sDataString)
            WriteLog("=========================================================")

            Return sDataString
        Catch ex As Exception
            ' On any error the user sees a message box and the caller gets an empty string.
            ' getReturnFromXML cannot load an empty string and returns Nothing, so the request
            ' functions then return Nothing as well.
            MsgBox(ex.Message)
            Return ""
        Finally
            If Not (myReq Is Nothing) Then
                myReq = Nothing
            End If
            ' Closing the reader and the response releases the underlying connection, also when
            ' reading failed part way.
            If Not (myDataReader Is Nothing) Then
                myDataReader.Close()
            End If
            If (Not (myResp Is Nothing)) Then
                myResp.Close()
            End If
        End Try
    End Function
    '发送请求
    Public Function PostUrlData(ByVal sUrl As String, ByVal sData As String) As String
        '抬头设置
        Dim myReq As System.Net.HttpWebRequest = CType(System.Net.HttpWebRequest.Create(sUrl), System.Net.HttpWebRequest)
        ' Sends sData as a form-urlencoded POST body. There is no Try here, so network and HTTP
        ' errors are raised to the caller.
        myReq.Method = "POST"
        Dim byt As Byte() = System.Text.Encoding.UTF8.GetBytes(sData)
        myReq.ContentType = "application/x-www-form-urlencoded"
        myReq.KeepAlive = False
        myReq.AllowAutoRedirect = True
        ' ContentLength must be the UTF-8 byte count, not the character count, because non-ASCII
        ' characters take several bytes each; a Chinese character usually takes three.
        myReq.ContentLength = byt.Length
        '写数据
        Dim newStream As System.IO.Stream = myReq.GetRequestStream
        newStream.Write(byt, 0, byt.Length)
        newStream.Close()
        '返回数据
        Dim myResp As System.Net.HttpWebResponse = CType(myReq.GetResponse(), System.Net.HttpWebResponse)
        ' The status line is written to the console only.
        System.Console.WriteLine(myResp.StatusDescription)
        newStream = myResp.GetResponseStream()
        ' The reply is decoded as UTF-8, whatever charset the server declares.
        Dim myDataReader As New System.IO.StreamReader(newStream, System.Text.Encoding.UTF8)

        Dim sDataString As String = myDataReader.ReadToEnd
        myDataReader.Close()
        newStream.Close()
        myResp.Close()

        Return sDataString
    End Function
    'Xml字符串序列化成类
    Public Function XmlStringToClass(ByVal sXmlString As String, oType As Type) As Object
        Dim xmlSerializer As System.Xml.Serialization.XmlSerializer = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ' Deserializes into an instance of oType. Any failure, whether malformed XML or a type
            ' XmlSerializer cannot handle, makes the function return Nothing instead of throwing.
            xmlSerializer = New System.Xml.Serialization.XmlSerializer(oType)
            ms = New System.IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(sXmlString))
            Dim rObj = xmlSerializer.Deserialize(ms)
            Return rObj
        Catch ex As Exception
            Return Nothing
        Finally
            If Not (xmlSerializer Is Nothing) Then xmlSerializer = Nothing
            If Not (ms Is Nothing) Then ms.Dispose()
        End Try
    End Function

    '返回值生成辅助函数
    Public Function getReturnFromXML(ByVal sXml As String) As AliPayReturn
        Dim oReturn As New AliPayReturn
        Dim xmlDoc As System.Xml.XmlDocument = Nothing
        Dim sElem As System.Xml.XmlElement = Nothing
        Try
            xmlDoc = New System.Xml.XmlDocument
            ' With no XmlResolver, external DTDs and entities named in the reply are not fetched
            ' while loading.
            xmlDoc.XmlResolver = Nothing
            ' Empty or malformed text throws here, and the function then returns Nothing. This is
            ' how an empty result from GetUrlData surfaces.
            xmlDoc.LoadXml(sXml)
            sElem = xmlDoc.DocumentElement
            Dim sECList As System.Xml.XmlNodeList

            ' Only the root's direct children are read, and their names are matched
            ' case-insensitively. Unknown elements are skipped, and a missing element leaves the
            ' matching AliPayReturn field at its default.
            sECList = sElem.ChildNodes
            Dim nX As Integer
            Dim sName As String


            For nX = 0 To sECList.Count - 1
                sName = UCase(sECList(nX).Name)

                If sName = UCase("is_success") Then
                    oReturn.is_Success = sECList(nX).InnerText

                ElseIf sName = UCase("sign") Then
                    oReturn.sign = sECList(nX).InnerText

                ElseIf sName = UCase("sign_type") Then
                    oReturn.sign_type = sECList(nX).InnerText

                ElseIf sName = UCase("error") Then
                    oReturn.error = sECList(nX).InnerText

                ElseIf sName = UCase("response") Then
                    ' The response element has a nested layout and is unpacked into
                    ' oReturn.Reaponse by GetResponseAliReturn.
                    GetResponseAliReturn(sECList(nX), oReturn)

                End If
            Next
            Return oReturn
        Catch ex As Exception
            Return Nothing
        Finally
            If Not (xmlDoc Is Nothing) Then
                xmlDoc = Nothing
            End If
            If Not (sElem Is Nothing) Then
                sElem = Nothing
            End If

        End Try
    End Function
    ''' <summary>
    ''' Expects response to wrap one element whose children are the result fields; only the first
    ''' child of response is read. Each field is passed to Reaponse.SetValue by element name and
    ''' inner text. The exception is coupon_list, which is stored as the literal
    ''' "&lt;coupon_list/&gt;" instead of its nested text run together. A response without children
    ''' leaves Reaponse unchanged.
    ''' </summary>
    Private Sub GetResponseAliReturn(ByVal oXmlNode As System.Xml.XmlNode, ByRef oReturn As AliPayReturn)
        '下面对Response进行特殊处理. 而且只有Response进行特殊处理，其它的区别对持
        Dim sElemList As System.Xml.XmlNodeList
        Dim nX As Integer
        sElemList = oXmlNode.ChildNodes
        If sElemList.Count <= 0 Then Exit Sub
        sElemList = sElemList.Item(0).ChildNodes
        For nX = 0 To sElemList.Count - 1
            If UCase(sElemList(nX).Name) = UCase("coupon_list") Then
                oReturn.Reaponse.SetValue("coupon_list", "<coupon_list/>")
            Else
                oReturn.Reaponse.SetValue(sElemList(nX).Name, sElemList(nX).InnerText)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Factory used for every parameter the request functions add to their lists.
    ''' </summary>
    Public Function MPara(ByVal sKey As String, ByVal sValue As String) As AliPara
        Dim oAliPara As New AliPara
        oAliPara.key = sKey
        oAliPara.value = sValue
        Return oAliPara
    End Function
    '下单【统一收单交易支付接口（条码）】
    Public Function MakeOrder(ByVal oGoods As List(Of Goods_Detail), _
                               ByVal sDynamic_Id As String, _
                               ByVal sSubJect As String, _
                               ByVal nJe As Decimal, _
                               ByVal sout_trade_no As String, _
                               ByVal sStore_id As String, _
                               ByVal sStore_Type As String, _
                               ByRef sHttpShow As String, _
                               ByRef sResult As String) As AliPayReturn
        ' Parameters go into the query string in this list order, while the signature is computed
        ' over a sorted copy. Optional entries (seller_id, seller_email, goods_detail) are added
        ' only when their value is non-blank or non-Nothing, so when absent they are also left out
        ' of the signature.
        Dim sSubmitParaList As New List(Of AliPara)
        Dim sParaString As String = ""
        sSubmitParaList.Add(MPara("service", "alipay.acquire.createandpay"))
        sSubmitParaList.Add(MPara("partner", Config.Partner))
        sSubmitParaList.Add(MPara("_input_charset", Config.Input_charset))
        sSubmitParaList.Add(MPara("out_trade_no", sout_trade_no))
        sSubmitParaList.Add(MPara("subject", sSubJect))
        sSubmitParaList.Add(MPara("product_code", "BARCODE_PAY_OFFLINE"))
        sSubmitParaList.Add(MPara("total_fee", nJe.ToString))
        ' extend_params carries the store id and store type as the JSON object built by
        ' GetExtString.
        sSubmitParaList.Add(MPara("extend_params", GetExtString(sStore_id, sStore_Type)))
        sSubmitParaList.Add(MPara("dynamic_id_type", "barcode"))
        sSubmitParaList.Add(MPara("dynamic_id", sDynamic_Id))
        sSubmitParaList.Add(MPara("it_b_pay", "2m"))
        If Config.Seller_Id.Trim <> "" Then
            sSubmitParaList.Add(MPara("seller_id", Config.Seller_Id.Trim))
        End If
        If Config.Seller_email.Trim <> "" Then
            sSubmitParaList.Add(MPara("seller_email", Config.Seller_email.Trim))
        End If
        If (Not oGoods Is Nothing) Then
            sSubmitParaList.Add(MPara("goods_detail", Get_Json_String(oGoods)))
        End If
        ' Signing happens before sign_type and sign are added, so both stay out of the signed
        ' string.
        Dim sSign As String = getSign(sSubmitParaList)
        sSubmitParaList.Add(MPara("sign_type", Config.Sign_type))
        sSubmitParaList.Add(MPara("sign", sSign))
        sParaString = Gpara(sSubmitParaList)
        ' sHttpShow receives the full query string, signature included, so the caller can show or
        ' log it.
        sHttpShow = sParaString
        Dim sHttpPost As String = GetUrlData(Config.Gateway, sParaString)
        '生成返回值类
        Dim oReturn As AliPayReturn
        oReturn = getReturnFromXML(sHttpPost)
        ' When the call fails or the reply cannot be parsed, the function returns Nothing and
        ' sResult keeps the value the caller passed in. getErrString handles a Nothing reply.
        If oReturn Is Nothing Then Return Nothing
        sResult = oReturn.showText
        Return oReturn
    End Function
    '把货物对象集合,转换成Json字符串
    Public Function getGoods_Detail_Json(ByVal oGoods As List(Of Goods_Detail)) As String
        ' Produces the same JSON that MakeOrder sends as goods_detail. A Nothing list gives an
        ' empty string.
        Dim sReturn As String = ""
        sReturn = Get_Json_String(oGoods)
        Return sReturn
    End Function
    '查询订单【统一收单线下交易查询】
    Public Function SeekOrder(ByVal sOut_Trade_no As String, ByVal sTrade_no As String, _
                               ByRef sHttpShow As String, ByRef sResult As String) As AliPayReturn
        Dim sSubmitParaList As New List(Of AliPara)
        Dim sParaString As String = ""
        sSubmitParaList.Add(MPara("service", "alipay.acquire.query"))
        sSubmitParaList.Add(MPara("partner", Config.Partner))
        sSubmitParaList.Add(MPara("_input_charset", Config.Input_charset))
        sSubmitParaList.Add(MPara("out_trade_no", sOut_Trade_no))
        ' trade_no is added, and so signed, only when non-blank; out_trade_no is always sent.
        If sTrade_no.Trim <> "" Then
            sSubmitParaList.Add(MPara("trade_no", sTrade_no))
        End If
        Dim sSign As String = getSign(sSubmitParaList)
        sSubmitParaList.Add(MPara("sign_type", Config.Sign_type))
        sSubmitParaList.Add(MPara("sign", sSign))
        sParaString = Gpara(sSubmitParaList)
        sHttpShow = sParaString
        Dim sHttpPost As String = GetUrlData(Config.Gateway, sParaString)
        '生成返回值类
        Dim oReturn As AliPayReturn = getReturnFromXML(sHttpPost)
        If oReturn Is Nothing Then Return Nothing
        sResult = oReturn.showText
        Return oReturn
    End Function
    '撤销订单【统一收单交易撤销接口】
    Public Function CancelOrder(ByVal sOut_Trade_no As String, _
                                  ByVal sTrade_no As String, _
                                  ByVal soperator_id As String, _
                                  ByRef sHttpShow As String, _
                                  ByRef sResult As String) As AliPayReturn
        Dim sSubmitParaList As New List(Of AliPara)
        Dim sParaString As String = ""
        sSubmitParaList.Add(MPara("service", "alipay.acquire.cancel"))
        sSubmitParaList.Add(MPara("partner", Config.Partner))
        sSubmitParaList.Add(MPara("_input_charset", Config.Input_charset))
        sSubmitParaList.Add(MPara("out_trade_no", sOut_Trade_no))
        If sTrade_no.Trim <> "" Then
            sSubmitParaList.Add(MPara("trade_no", sTrade_no))
        End If
        ' operator_type is fixed at "1" and sent with the caller's operator id. Both are included
        ' in the signature.
        sSubmitParaList.Add(MPara("operator_type", "1"))
        sSubmitParaList.Add(MPara("operator_id", soperator_id))
        Dim sSign As String = getSign(sSubmitParaList)
        sSubmitParaList.Add(MPara("sign_type", Config.Sign_type))
        sSubmitParaList.Add(MPara("sign", sSign))
        sParaString = Gpara(sSubmitParaList)
        sHttpShow = sParaString
        Dim sHttpPost As String = GetUrlData(Config.Gateway, sParaString)
        '生成返回值类
        Dim oReturn As AliPayReturn
        oReturn = getReturnFromXML(sHttpPost)
        If oReturn Is Nothing Then Return Nothing
        sResult = oReturn.showText
        Return oReturn
    End Function
    '退款【退款】
    Public Function refundOrder(ByVal sOut_Trade_no As String, _
                                  ByVal sTrade_no As String, _
                                  ByVal sBackJeOnlyid As String, _
                                  ByVal nJe As Decimal, _
                                  ByVal soperator_id As String, _
                                  ByVal sMs As String, _
                                  ByRef sHttpShow As String, _
                                  ByRef sResult As String) As AliPayReturn

        Dim sSubmitParaList As New List(Of AliPara)
        Dim sParaString As String = ""
        sSubmitParaList.Add(MPara("service", "alipay.acquire.refund"))
        sSubmitParaList.Add(MPara("partner", Config.Partner))
        sSubmitParaList.Add(MPara("_input_charset", Config.Input_charset))
        sSubmitParaList.Add(MPara("out_trade_no", sOut_Trade_no))
        sSubmitParaList.Add(MPara("refund_amount", nJe.ToString))
        ' out_request_no is sent only when sBackJeOnlyid is non-blank. refund_reason is always
        ' sent, even when empty, so it is always part of the signature.
        If sBackJeOnlyid.Trim <> "" Then
            sSubmitParaList.Add(MPara("out_request_no", sBackJeOnlyid))
        End If
        If sTrade_no.Trim <> "" Then
            sSubmitParaList.Add(MPara("trade_no", sTrade_no))
        End If
        sSubmitParaList.Add(MPara("operator_type", "1"))
        sSubmitParaList.Add(MPara("operator_id", soperator_id))
        sSubmitParaList.Add(MPara("refund_reason", sMs))
        Dim sSign As String = getSign(sSubmitParaList)
        sSubmitParaList.Add(MPara("sign_type", Config.Sign_type))
        sSubmitParaList.Add(MPara("sign", sSign))
        sParaString = Gpara(sSubmitParaList)
        sHttpShow = sParaString
        Dim sHttpPost As String = GetUrlData(Config.Gateway, sParaString)
        '生成返回值类
        Dim oReturn As AliPayReturn
        oReturn = getReturnFromXML(sHttpPost)
        If oReturn Is Nothing Then Return Nothing
        sResult = oReturn.showText
        Return oReturn
    End Function
    Public Function Get_Json_String(ByVal oObj As Object) As String
        ' A Nothing argument gives an empty string rather than the JSON text "null".
        If oObj Is Nothing Then Return ""
        Dim js As New System.Web.Script.Serialization.JavaScriptSerializer
        Dim sString As String = js.Serialize(oObj)
        Return sString
    End Function
    '得到额外参数的Json字符串
    Private Function GetExtString(ByVal sStore_id As String, ByVal sStore_Type As String) As String
        ' The JSON property names are STORE_ID and STORE_TYPE, exactly as declared in extendPara.
        Dim js As New System.Web.Script.Serialization.JavaScriptSerializer
        Dim oExtend As New extendPara
        oExtend.STORE_ID = sStore_id
        oExtend.STORE_TYPE = sStore_Type
        Dim sJson = js.Serialize(oExtend)
        Return sJson
    End Function
    Public Sub getBackOrder_Single(ByRef sOd As String, ByVal nJe As Decimal)
        ' sOd is both input and output. Nothing or "@@@@" means no order number is needed: the
        ' dialog is skipped and sOd comes back as "@@@@". Any other value opens frm_Get_Dynamic_Id
        ' in order-number mode showing nJe. sOd then becomes the entered value on OK, or "NODATA"
        ' when the dialog is cancelled.
        If sOd Is Nothing Then sOd = "@@@@"
        If sOd <> "@@@@" Then '这里需要获得条码
            Dim alFrm As frm_Get_Dynamic_Id

            alFrm = New frm_Get_Dynamic_Id
            alFrm.ShowMode = E_Get_Id_Mode.得到订单号
            alFrm.Je = nJe
            alFrm.ShowDialog()
            If alFrm.DialogResult <> Windows.Forms.DialogResult.OK Then
                sOd = "NODATA"
            Else
                sOd = alFrm.sDynamic_Id
            End If
        End If
    End Sub
    '得到订单号
    Public Sub getBackOrder(ByRef sOd As String, ByVal nJe As Decimal, ByVal nCancKey As Integer)
        ' Uses the same "@@@@" handling as getBackOrder_Single, but also passes nCancKey to the
        ' form. It takes sDynamic_Id whatever the dialog result, so after a cancel sOd holds
        ' whatever the form left there.
        If sOd Is Nothing Then sOd = "@@@@"
        If sOd <> "@@@@" Then '这里需要获得条码
            Dim alFrm As frm_Get_Dynamic_Id

            alFrm = New frm_Get_Dynamic_Id
            alFrm.ShowMode = E_Get_Id_Mode.得到订单号
            alFrm.CancKeyNum = nCancKey
            alFrm.Je = nJe
            alFrm.ShowDialog()
            sOd = alFrm.sDynamic_Id
            If sOd.Trim = "" Then Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Returns the value entered in the chosen mode, or "NODATA" when the dialog is closed without
    ''' OK, so callers can tell a cancel from an entry.
    ''' </summary>
    Public Function getDynamic_Id_Single(ByVal nJe As Decimal, ByVal e_showMode As E_Get_Id_Mode) As String
        Dim sReturn As String = ""
        Dim alFrm As New frm_Get_Dynamic_Id
        alFrm.ShowMode = e_showMode
        alFrm.Je = nJe
        alFrm.ShowDialog()
        If alFrm.DialogResult <> Windows.Forms.DialogResult.OK Then
            sReturn = "NODATA"
        Else
            sReturn = alFrm.sDynamic_Id
        End If
        Return sReturn
    End Function
    '调用程序得到主单号，动态ID
    Public Function getDynamic_Id(ByVal nJe As Decimal, ByVal e_showMode As E_Get_Id_Mode, ByVal nCancKey As Integer) As String
        ' Unlike getDynamic_Id_Single, this passes nCancKey to the form and returns sDynamic_Id
        ' without checking DialogResult.
        Dim sReturn As String = ""
        Dim alFrm As New frm_Get_Dynamic_Id
        alFrm.ShowMode = e_showMode
        alFrm.CancKeyNum = nCancKey
        alFrm.Je = nJe
        alFrm.ShowDialog()
        sReturn = alFrm.sDynamic_Id
        Return sReturn
    End Function
    Public Function WaitPay_AliPay(ByVal sOd As String, ByVal sTD As String, _
                                   ByVal sUd As String, ByVal nJe As Decimal, ByVal sOp_ID As String, _
                                   Optional nCancKey As Integer = -1) As String
        ' Hands the order data to frm_wait_Pay, blocks until the form closes and returns its
        ' sReturn. The default nCancKey of -1 is passed through unchanged.
        Dim OrderFrm As New frm_wait_Pay
        OrderFrm.CancKeyNum = nCancKey
        OrderFrm.OD = sOd
        OrderFrm.TD = sTD
        OrderFrm.UD = sUd
        OrderFrm.Je = nJe
        OrderFrm.Op_ID = sOp_ID
        OrderFrm.ShowDialog()
        Return OrderFrm.sReturn
    End Function
    '查询状态结果处理
    Public Function getSeekState(ByVal oReturn As AliPayReturn) As String
        ' The checks run in a fixed order and the first match wins: no reply, no error value,
        ' ILLEGAL_SIGN, is_success F, no response, result_code, then trade_status. Only
        ' TRADE_SUCCESS yields "OK"; every other outcome returns a message text.
        If oReturn Is Nothing Then Return "返回值是Nothing 可能网络不好"
        If oReturn.error Is Nothing Then Return "错误->服务器明确错误原因"
        If UCase(oReturn.error) = "ILLEGAL_SIGN" Then
            Return "没有签约,或者签约信息设置错误!"
        End If
        If UCase(oReturn.is_Success) = "F" Then Return "错误 " & oReturn.error
        If oReturn.Reaponse Is Nothing Then Return "错误 " & oReturn.error
        ' result_code is upper-cased before comparing, so "fail" and "FAIL" are treated alike.
        Dim Trade_Status As String = UCase(oReturn.Reaponse.result_code)
        If Trade_Status = "FAIL" Then
            Return "查询失败"
        ElseIf Trade_Status = "PROCESS_EXCEPTION" Then
            Return "处理异常"
        End If
        Dim sTradeStatus As String = UCase(oReturn.Reaponse.trade_status)

        If sTradeStatus = "WAIT_BUYER_PAY" Then
            Return "等待买家付款"
        ElseIf sTradeStatus = "TRADE_CLOSED" Then
            Return "交易已关闭"
        ElseIf sTradeStatus = "TRADE_SUCCESS" Then
            Return "OK"
        ElseIf sTradeStatus = "TRADE_PENDING" Then
            Return "等待卖家收款,可能卖家账号被冻结"
        ElseIf sTradeStatus = "TRADE_FINISHED" Then
            Return "交易成功且结束，即不可再做任何操作"
        Else
            ' An unlisted trade status is returned as received, in its original case.
            Return oReturn.Reaponse.trade_status
        End If

    End Function
    '撤单结果处理
    Public Function getCancleString(ByVal oReturn As AliPayReturn) As String
        If oReturn Is Nothing Then Return "返回值是Nothing 可能网络不好"
        If oReturn.error Is Nothing Then Return "错误->服务器明确错误原因"
        If UCase(oReturn.error) = "ILLEGAL_SIGN" Then
            Return "没有签约,或者签约信息设置错误!"
        End If
        If UCase(oReturn.is_Success) = "F" Then Return "错误 " & oReturn.error
        If oReturn.Reaponse Is Nothing Then Return "错误 " & oReturn.error

        ' Here result_code and retry_flag are compared case-sensitively, and "OK" needs SUCCESS
        ' together with retry_flag N. Example: SUCCESS with retry_flag Y falls through to the
        ' re-cancel message.
        If oReturn.Reaponse.result_code = "SUCCESS" And oReturn.Reaponse.retry_flag = "N" Then
            Return "OK"
        End If
        If oReturn.Reaponse.retry_flag = "Y" Then
            Return "撤单失败/需要重新撤单"
        End If
        ' Any other combination is described by detail_error_code, translated by
        ' getDetail_Err_Des.
        Return getDetail_Err_Des(oReturn.Reaponse.detail_error_code.Trim())
    End Function
    '退单处理
    Public Function getBackString(ByVal oReturn As AliPayReturn) As String
        If oReturn Is Nothing Then Return "返回值是Nothing 可能网络不好"
        If oReturn.error Is Nothing Then Return "错误->服务器明确错误原因"
        If UCase(oReturn.error) = "ILLEGAL_SIGN" Then
            Return "没有签约,或者签约信息设置错误!"
        End If
        If UCase(oReturn.is_Success) = "F" Then Return "错误 " & oReturn.error
        If oReturn.Reaponse Is Nothing Then Return "错误 " & oReturn.error

        ' A refund counts as done only when result_code is SUCCESS and fund_change is Y. When
        ' fund_change is N, the already-returned message is given even if result_code is SUCCESS.
        If oReturn.Reaponse.result_code = "SUCCESS" And _
            oReturn.Reaponse.fund_change = "Y" Then Return "OK"
        If oReturn.Reaponse.fund_change = "N" Then Return "此单已经退还支付宝"
        Return getDetail_Err_Des(oReturn.Reaponse.detail_error_code.Trim())
    End Function
    Public Function getDetail_Err_Des(ByVal sDE_Code As String) As String
        ' Case-insensitive lookup from a detail error code to Chinese text. Codes not listed are
        ' returned unchanged, so a new code still shows something.
        Select Case UCase(sDE_Code)
            Case UCase("INVALID_PARAMETER")
                Return "参数无效"
            Case UCase("TRADE_ROLE_ERROR")
                Return "没有该笔交易的退款或撤销权限"
            Case UCase("DISCORDANT_REPEAT_REQUEST")
                Return "同一笔退款或撤销单号金额不一致"
            Case UCase("TRADE_HAS_CLOSE")
                Return "交易已经关闭"
            Case UCase("REASON_TRADE_BEEN_FREEZEN")
                Return "交易已经被冻结"
            Case UCase("BUYER_ERROR")
                Return "买家不存在"
            Case UCase("SELLER_ERROR")
                Return "卖家不存在"
            Case UCase("TRADE_NOT_EXIST")
                Return "交易不存在"
            Case UCase("TRADE_STATUS_ERROR")
                Return "交易状态不合法"
            Case UCase("TRADE_HAS_FINISHED")
                Return "交易已结束"
            Case UCase("REFUND_AMT_NOT_EQUAL_TOTAL")
                Return "撤销或退款金额与订单金额不一致"
            Case Else
                Return sDE_Code
        End Select
    End Function
    '得到返回的状态结果
    Public Function getErrString(ByVal oReturn As AliPayReturn) As String
        If oReturn Is Nothing Then Return "返回值是Nothing 可能网络不好"
        If oReturn.error Is Nothing Then Return "错误->服务器明确错误原因"
        If UCase(oReturn.error) = "ILLEGAL_SIGN" Then
            Return "没有签约,或者签约信息设置错误!"
        End If
        If UCase(oReturn.is_Success) = "F" Then Return "错误 " & oReturn.error
        If oReturn.Reaponse Is Nothing Then Return "错误 " & oReturn.error

        ' After the shared checks, only ORDER_SUCCESS_PAY_SUCCESS gives "OK". This code and
        ' ORDER_FAIL are matched case-sensitively, while the Select below compares the upper-cased
        ' code.
        If oReturn.Reaponse.result_code = "ORDER_SUCCESS_PAY_SUCCESS" Then
            Return "OK"
        End If

        If oReturn.Reaponse.result_code = "ORDER_FAIL" Then
            Return "下单失败"
        End If
        Select Case UCase(oReturn.Reaponse.result_code)
            Case "UNKNOWN"  '服务错误,需要重新调用【查询】或【撤销】
                Return "支付宝状态不明确->【已经撤单】"
            Case "ORDER_SUCCESS_PAY_INPROCESS" '调用【查询】或【撤销】,一分钟内有结果.
                Return "支付宝支付处理中->【等待处理】"
            Case "ORDER_SUCCESS_PAY_FAIL"
                Return "支付宝支付失败->【已经撤单】"
            Case Else
                ' For any other code the gateway's display_message is shown, falling back to
                ' result_code when the message is blank. The dynamic-ID-parse-failure case returns
                ' the same text as the default branch.
                Select Case oReturn.Reaponse.display_message.Trim
                    Case "动态ID解析失败"
                        Return oReturn.Reaponse.display_message
                    Case ""
                        Return oReturn.Reaponse.result_code
                    Case Else
                        Return oReturn.Reaponse.display_message
                End Select
        End Select
    End Function
End Module
