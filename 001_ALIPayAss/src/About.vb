Public Class About

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Every entry ends with CRLF except the last, so the box has no trailing blank line.
    ''' </summary>
    Private Sub About_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.text_INfo.Text = "版本:" & Application.ProductVersion.ToString & vbCrLf
        Me.text_INfo.Text &= "公司:" & Application.CompanyName.ToString & vbCrLf
        Me.text_INfo.Text &= "产品:" & Application.ProductName.ToString & vbCrLf
        Me.text_INfo.Text &= "介绍:" & My.Application.Info.Description & vbCrLf
        Me.text_INfo.Text &= "版权:" & My.Application.Info.Copyright & vbCrLf
        Me.text_INfo.Text &= "标题:" & My.Application.Info.Title
    End Sub
End Class
