' Stand-in for the third-party global keyboard hook library. Windows hooks don't exist here, so
' it watches the keys pressed in this program's own windows through a message filter: each key
' down raises KeyDown with the modifiers held at the time, and a handler that sets Handled
' swallows the key.

Public Class KeyboardEventArgs
    Inherits EventArgs
    Public Property Alt As Boolean
    Public Property Control As Boolean
    Public Property Shift As Boolean
    Public Property KeyCode As Keys
    Public Property Handled As Boolean
End Class

Public Class KeyboardHook
    Implements IMessageFilter

    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_SYSKEYDOWN As Integer = &H104

    Public Event KeyDown As EventHandler(Of KeyboardEventArgs)

    Public Sub InstallHook()
        Application.AddMessageFilter(Me)
    End Sub

    Public Sub RemoveHook()
        Application.RemoveMessageFilter(Me)
    End Sub

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.Msg <> WM_KEYDOWN AndAlso m.Msg <> WM_SYSKEYDOWN Then Return False
        Dim mods As Keys = System.Windows.Forms.Control.ModifierKeys
        Dim e As New KeyboardEventArgs With {
            .Alt = (mods And Keys.Alt) = Keys.Alt,
            .Control = (mods And Keys.Control) = Keys.Control,
            .Shift = (mods And Keys.Shift) = Keys.Shift,
            .KeyCode = CType(m.WParam.ToInt32() And Keys.KeyCode, Keys)}
        RaiseEvent KeyDown(Me, e)
        Return e.Handled
    End Function
End Class
