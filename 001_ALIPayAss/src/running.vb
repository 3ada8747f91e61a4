''' <summary>
''' A form whose Sm property reads and writes lab_Title's text directly.
''' </summary>
Public Class running
    Public Property Sm As String
        Get
            Return Me.lab_Title.Text
        End Get
        Set(value As String)
            Me.lab_Title.Text = value
        End Set
    End Property
End Class
