Namespace Com.Alipay
    ''' <summary>
    ''' The merchant's signing info and the gateway, shared by every request that Tools builds.
    ''' </summary>
    Public Class Config
        Public Shared Key As String = ""
        Public Shared Partner As String = ""
        Public Shared Seller_Id As String = ""
        Public Shared Seller_email As String = ""
        Public Shared Input_charset As String = "utf-8"
        Public Shared Sign_type As String = "MD5"
        Public Shared Gateway As String = "https://mapi.alipay.com/gateway.do"
    End Class
End Namespace
