''' <summary>
''' Dialog for capturing a keyboard shortcut into meKey: each key press overwrites its
''' Ctrl/Alt/Shift flags and key name, then refreshes lab_Key with showKeyText. Bare Enter confirms
''' with DialogResult.OK only if something has been captured, and bare Escape closes with
''' DialogResult.No. meKey is public, so it still holds the last captured combination after the
''' dialog closes.
''' </summary>
Public Class frm_SetKey
    Public meKey As New SmartKey
    Private Sub frm_SetKey_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        AccpetKey(e)
    End Sub

    Private Sub frm_SetKey_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
    End Sub
    Private Sub AccpetKey(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Only unmodified Enter and Escape act as confirm and cancel; Ctrl+Enter falls through and
        ' is stored with key name "Enter".
        If e.KeyCode = Keys.Enter And e.Control = False And e.Alt = False And e.Shift = False Then
            '回车键不接受 '
            If meKey.isControl = False And meKey.isShift = False And meKey.isAlt = False And meKey.isKey.Trim() = "" Then
                MessageBox.Show("您还没有设置任何按键", "【快捷键设置】", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Me.butt_Yes_Click(Nothing, Nothing)
            End If
            Return
        End If

        'esc不接受'
        If e.KeyCode = Keys.Escape And e.Control = False And e.Alt = False And e.Shift = False Then

            Me.butt_quit_Click(Nothing, Nothing)
            Return
        End If

        ' KeyUp does nothing, so the state from the last key press stays after the keys are
        ' released.
        meKey.isControl = e.Control
        meKey.isAlt = e.Alt
        meKey.isShift = e.Shift
        ' A modifier pressed alone clears the key name, so pressing Ctrl and then Ctrl+A stores
        ' Control with "A".
        If e.KeyCode = Keys.ControlKey OrElse e.KeyCode = Keys.Alt OrElse _
            e.KeyCode = Keys.Shift OrElse e.KeyCode = Keys.ShiftKey OrElse _
            e.KeyCode = Keys.Menu Then

            '按下的是控制键 '
            meKey.isKey = ""
        Else
            '按下了功能键'
            meKey.isKey = e.KeyCode.ToString()
        End If

        Me.lab_Key.Text = meKey.showKeyText
    End Sub

    Private Sub frm_SetKey_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitData()
    End Sub
    Private Sub InitData()
        ' Shows whatever meKey holds when the form loads, including a value assigned before it was
        ' shown.
        Me.lab_Key.Text = meKey.showKeyText
    End Sub

    Private Sub butt_quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_quit.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub butt_Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_Yes.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frm_SetKey_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown, p_Top.MouseDown, lab_Title.MouseDown, p_bottom.MouseDown, lab_Key.MouseDown, lab_xx.MouseDown, lab_sm1.MouseDown, lab_Sm2.MouseDown, p_Logo.MouseDown
        Tools.DropForm_No_Title(Me.Handle)
    End Sub

End Class
