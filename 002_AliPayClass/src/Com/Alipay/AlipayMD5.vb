Imports System.Security.Cryptography
Imports System.Text

Namespace Com.Alipay
    Public Class AlipayMD5
        ''' <summary>
        ''' Lower-case hex MD5 of the text followed by the key, encoded in the given charset.
        ''' </summary>
        Public Shared Function Sign(ByVal sText As String, ByVal sKey As String, ByVal sCharset As String) As String
            Dim oMd5 As New MD5CryptoServiceProvider
            Dim bHash As Byte() = oMd5.ComputeHash(Encoding.GetEncoding(sCharset).GetBytes(sText & sKey))
            Dim sReturn As New StringBuilder
            For Each b As Byte In bHash
                sReturn.Append(b.ToString("x2"))
            Next
            Return sReturn.ToString
        End Function
    End Class
End Namespace
