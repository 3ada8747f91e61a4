' Plain data classes for a payment exchange: AliPara holds one key/value pair, Goods_Detail and
' extendPara hold request details, and AliPayReturn wraps an AliResponse. Response fields are
' filled by name through AliResponse.SetValue. AliResponse.getResponse turns every non-blank
' public property into an AliPara list and hands it to Tools.getSign. The showText methods dump
' the stored fields, and AliPayReturn.showText chains into its Reaponse so that the output ends
' with a sign recomputed from the current field values.
Imports System.Collections.Generic
Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.Script.Serialization


''' <summary>
''' One named parameter; both parts default to empty strings rather than Nothing, so concatenation
''' never sees a null.
''' </summary>
Public Class AliPara

    Private _key As String = String.Empty
    Public Property key() As String
        Get
            Return _key
        End Get
        Set(ByVal value As String)
            _key = value
        End Set
    End Property

    Private _value As String = String.Empty
    Public Property value() As String
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            _value = value
        End Set
    End Property
    ''' <summary>
    ''' Joins as "key=value" with no escaping, so an "=" or "&amp;" inside the value passes through
    ''' unchanged; an untouched instance yields just "=".
    ''' </summary>
    Public Function getParaString() As String
        Return _key & "=" & _value
    End Function
End Class


''' <summary>
''' Unlike the other classes, the fields default to placeholders ("-", "1", "0") instead of empty
''' strings, so an unfilled item still carries a name, a quantity and a price.
''' </summary>
Public Class Goods_Detail

    Private _goodsName As String = "-"
    Public Property goodsName() As String
        Get
            Return _goodsName
        End Get
        Set(ByVal value As String)
            _goodsName = value
        End Set
    End Property

    Private _quantity As String = "1"
    Public Property quantity() As String
        Get
            Return _quantity
        End Get
        Set(ByVal value As String)
            _quantity = value
        End Set
    End Property

    Private _price As String = "0"
    Public Property price() As String
        Get
            Return _price
        End Get
        Set(ByVal value As String)
            _price = value
        End Set
    End Property
End Class

''' <summary>
''' Both values start empty; nothing here checks them.
''' </summary>
Public Class extendPara
    Private _store_id As String = ""
    Public Property STORE_ID() As String
        Get
            Return _store_id
        End Get
        Set(ByVal value As String)
            _store_id = value
        End Set
    End Property

    Private _store_Type As String = ""
    Public Property STORE_TYPE() As String
        Get
            Return _store_Type
        End Get
        Set(ByVal value As String)
            _store_Type = value
        End Set
    End Property

End Class


''' <summary>
''' Outer result holding the status, error and sign fields, with the nested business fields kept in
''' Reaponse.
''' </summary>
Public Class AliPayReturn
    ''' <summary>
    ''' A plain public field, not a property, so it does not appear in showText output.
    ''' </summary>
    Public _BackJeOnlyid As String = ""
    Private _is_Success As String = ""
    Public Property is_Success() As String
        Get
            Return _is_Success
        End Get
        Set(ByVal value As String)
            _is_Success = value
        End Set
    End Property

    Private _error As String = ""
    Public Property [error]() As String
        Get
            Return _error
        End Get
        Set(ByVal value As String)
            _error = value
        End Set
    End Property

    Private _sign As String = ""
    Public Property sign() As String
        Get
            Return _sign
        End Get
        Set(ByVal value As String)
            _sign = value
        End Set
    End Property

    Private _sign_type As String = ""
    ''' <summary>
    ''' 加密类型(不包含在加密返回参数中)
    ''' </summary>
    Public Property sign_type() As String
        Get
            Return _sign_type
        End Get
        Set(ByVal value As String)
            _sign_type = value
        End Set
    End Property

    ''' <summary>
    ''' Prints the stored sign and then the nested showText, which finishes with a freshly computed
    ''' sign, so both values appear one after the other.
    ''' </summary>
    Public Function showText() As String
        Dim sr As String = ""
        sr += " is_Success : " & Me.is_Success & vbNewLine
        sr += " [error] : " & [error] & vbNewLine
        sr += " [sign] : " & sign & vbNewLine
        sr += " [sign_type] : " & sign_type & vbNewLine
        sr += " --------------------------------------------------------------" & vbNewLine
        sr += Me.Reaponse.showText()
        Return sr
    End Function

    ''' <summary>
    ''' Created eagerly so showText can call into Reaponse without a null check, unless the setter
    ''' is later given Nothing.
    ''' </summary>
    Private _Reaponse As New AliResponse
    Public Property Reaponse() As AliResponse
        Get
            Return _Reaponse
        End Get
        Set(ByVal value As AliResponse)
            _Reaponse = value
        End Set
    End Property

End Class

''' <summary>
''' Each business field is a string property whose name doubles as the parameter key, because
''' getResponse and showText read the property names through reflection.
''' </summary>
Public Class AliResponse

    Private _retry_flag As String = ""
    Public Property retry_flag() As String
        Get
            Return _retry_flag
        End Get
        Set(ByVal value As String)
            _retry_flag = value
        End Set
    End Property

    Private _result_code As String = ""
    Public Property result_code() As String
        Get
            Return _result_code
        End Get
        Set(ByVal value As String)
            _result_code = value
        End Set
    End Property

    Private _trade_no As String = ""
    Public Property trade_no() As String
        Get
            Return _trade_no
        End Get
        Set(ByVal value As String)
            _trade_no = value
        End Set
    End Property

    Private _out_trade_no As String = ""
    Public Property out_trade_no() As String
        Get
            Return _out_trade_no
        End Get
        Set(ByVal value As String)
            _out_trade_no = value
        End Set
    End Property

    Private _buyer_user_id As String = ""
    Public Property buyer_user_id() As String
        Get
            Return _buyer_user_id
        End Get
        Set(ByVal value As String)
            _buyer_user_id = value
        End Set
    End Property

    Private _buyer_logon_id As String = ""
    Public Property buyer_logon_id() As String
        Get
            Return _buyer_logon_id
        End Get
        Set(ByVal value As String)
            _buyer_logon_id = value
        End Set
    End Property

    Private _coupon_list As String = ""
    Public Property coupon_list() As String
        Get
            Return _coupon_list
        End Get
        Set(ByVal value As String)
            _coupon_list = value
        End Set
    End Property

    Private _display_message As String = ""
    Public Property display_message() As String
        Get
            Return _display_message
        End Get
        Set(ByVal value As String)
            _display_message = value
        End Set
    End Property

    Private _detail_error_code As String = ""
    Public Property detail_error_code() As String
        Get
            Return _detail_error_code
        End Get
        Set(ByVal value As String)
            _detail_error_code = value
        End Set
    End Property

    Private _trade_status As String = ""
    Public Property trade_status() As String
        Get
            Return _trade_status
        End Get
        Set(ByVal value As String)
            _trade_status = value
        End Set
    End Property

    Private _detail_error_des As String = ""
    Public Property detail_error_des() As String
        Get
            Return _detail_error_des
        End Get
        Set(ByVal value As String)
            _detail_error_des = value
        End Set
    End Property

    Private _partner As String = ""
    Public Property partner() As String
        Get
            Return _partner
        End Get
        Set(ByVal value As String)
            _partner = value
        End Set
    End Property

    ''' <summary>
    ''' Declared as Object but stored as String; the setter converts any assigned value with CStr,
    ''' so the getter always hands back text.
    ''' </summary>
    Private _fund_change As String = ""
    Public Property fund_change() As Object
        Get
            Return _fund_change
        End Get
        Set(ByVal value As Object)
            _fund_change = CStr(value)
        End Set
    End Property

    ''' <summary>
    ''' Looks the property up case-insensitively among public instance properties, so a key such as
    ''' "TRADE_NO" still reaches trade_no. Unknown names are silently ignored. The value is always
    ''' passed as a String, which fits every property here, including fund_change.
    ''' </summary>
    Public Sub SetValue(sPropertyName As String, sValue As String)
        Dim propInfo As System.Reflection.PropertyInfo = Me.GetType().GetProperty(sPropertyName, System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
        If propInfo Is Nothing Then
            Return
        End If
        propInfo.SetValue(Me, sValue, Nothing)
    End Sub

    Public Function showText() As String
        Dim sr As String = ""
        Dim xvalue As String = ""
        Dim propInfo As System.Reflection.PropertyInfo
        ' Walks all public instance properties in the order reflection returns them and skips any
        ' whose text is empty or only whitespace.
        For Each propInfo In Me.GetType().GetProperties(System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
            ' The CStr result can be Nothing, so it is normalised to "" before Trim is called.
            xvalue = CStr(propInfo.GetValue(Me, Nothing))
            If xvalue Is Nothing Then
                xvalue = ""
            End If
            If xvalue.Trim <> "" Then
                sr += propInfo.Name + " : " + propInfo.GetValue(Me, Nothing) + vbNewLine
            End If
        Next
        ' getResponse runs again on every call, so this line reflects the current field values,
        ' not a stored sign.
        sr &= " Sign(计算):" & getResponse()
        Return sr
    End Function

    ''' <summary>
    ''' Builds the signing input from the instance itself: each property whose value is non-blank
    ''' becomes an AliPara named exactly like the property. Unset fields are left out entirely, so
    ''' they do not affect the result. Renaming a property changes the key that gets signed. No
    ''' sorting happens here; the list keeps reflection order.
    ''' </summary>
    Public Function getResponse() As String
        Dim xvalue As String = ""
        Dim sortedParams As New List(Of AliPara)
        Dim propInfo As System.Reflection.PropertyInfo

        For Each propInfo In Me.GetType().GetProperties(System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
            xvalue = CStr(propInfo.GetValue(Me, Nothing))

            If xvalue Is Nothing Then
                xvalue = ""
            End If

            If xvalue.Trim <> "" Then
                ' Uses the converted xvalue rather than the raw Object, so fund_change enters the
                ' list as text.
                sortedParams.Add(Tools.MPara(propInfo.Name, xvalue))
            End If
        Next

        ' The result is whatever Tools.getSign returns for this list; the variable name says
        ' nothing about the format.
        Dim md5 As String = Tools.getSign(sortedParams)
        Return md5
    End Function

    ''' <summary>
    ''' Ignores the instance and feeds six fixed parameters, already in alphabetical key order, to
    ''' Tools.getSign, giving a repeatable input to compare with getResponse.
    ''' </summary>
    Public Function getResponseTest() As String
        Dim sortedParams As New List(Of AliPara)
        sortedParams.Add(Tools.MPara("buyer_logon_id", "135****0000"))
        sortedParams.Add(Tools.MPara("buyer_user_id", "2088000000000001"))
        sortedParams.Add(Tools.MPara("fund_change", "N"))
        sortedParams.Add(Tools.MPara("out_trade_no", "3f3977d1-c93f-49fd-a09e-504b3a600835"))
        sortedParams.Add(Tools.MPara("result_code", "SUCCESS"))
        sortedParams.Add(Tools.MPara("trade_no", "2014061611001004310008942327"))
        Dim md5 As String = Tools.getSign(sortedParams)
        Return md5
    End Function
End Class
