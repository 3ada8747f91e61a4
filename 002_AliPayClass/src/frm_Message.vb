''' <summary>
''' A borderless message dialog whose title and body text are stored directly in two labels, while
''' the icon setting chooses both the picture and the title-bar colour. One mouse-down handler,
''' shared by the form and its panels, labels and logo, passes the window handle to
''' Tools.DropForm_No_Title. The Yes button closes the form.
''' </summary>
Public Class frm_Message

    Private Sub frm_Message_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, p_All.MouseDown, lab_Show.MouseDown, p_Bottom.MouseDown, lab_Title.MouseDown, pic_Logo.MouseDown, p_Title.MouseDown
        Tools.DropForm_No_Title(Me.Handle)
    End Sub
    ''' <summary>
    ''' 显示的标题
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    Public Property title() As String
        Get
            Return lab_Title.Text
        End Get
        Set(ByVal value As String)
            lab_Title.Text = value
        End Set
    End Property
    ''' <summary>
    ''' 显示的内容
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    Public Property message() As String
        Get
            Return lab_Show.Text
        End Get
        Set(ByVal value As String)
            lab_Show.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to Ok (0), but the setter has not run at that point, so the designer's image and
    ''' colour stay until mess_icon is assigned.
    ''' </summary>
    Private _mess_Icon As Message_Icon
    Public Enum Message_Icon
        Ok = 0
        Err = 1
        Info = 2
        Ask = 3
        Message = 4
        No = 5
        OK3 = 6
        Err3 = 7
        warning = 8
    End Enum
    Public Property mess_icon() As Message_Icon
        Get
            Return _mess_Icon
        End Get
        Set(ByVal value As Message_Icon)
            _mess_Icon = value
            ' Info, warning and Message leave p_Title.BackColor unchanged, so the colour from an
            ' earlier assignment carries over. Setting Err and then Info keeps the red title bar.
            Select Case value
                Case Message_Icon.Ok
                    pic_Logo.Image = My.Resources.accept
                    p_Title.BackColor = Color.Green
                Case Message_Icon.Ask
                    pic_Logo.Image = My.Resources.ask
                    p_Title.BackColor = Color.Purple
                Case Message_Icon.Err
                    pic_Logo.Image = My.Resources.Error2
                    p_Title.BackColor = Color.Red
                Case Message_Icon.Err3
                    pic_Logo.Image = My.Resources._Stop
                    p_Title.BackColor = Color.FromArgb(102, 0, 0)
                Case Message_Icon.Info
                    pic_Logo.Image = My.Resources.Info
                Case Message_Icon.warning
                    pic_Logo.Image = My.Resources.dw
                Case Message_Icon.No
                    ' Shares the _Stop image with Err3 and differs only in the grey title bar.
                    pic_Logo.Image = My.Resources._Stop
                    p_Title.BackColor = Color.DimGray
                Case Message_Icon.OK3
                    pic_Logo.Image = My.Resources.ok3
                    p_Title.BackColor = Color.DarkGreen
                ' Message (4) has no case of its own and lands here, as would any value outside
                ' the enum.
                Case Else
                    pic_Logo.Image = My.Resources.Message
            End Select
        End Set
    End Property
    Private Sub butt_Yes_Click(sender As System.Object, e As System.EventArgs) Handles butt_Yes.Click
        Close()
    End Sub
End Class
