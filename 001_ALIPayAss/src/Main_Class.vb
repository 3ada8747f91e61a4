''' <summary>
''' Three settings holders that load from and save to a settings file through RIni and WIni. Each
''' uses a section named by a fixed prefix plus the caller's suffix sBz. LoadFromFile does nothing
''' when the file is missing; otherwise it records that section name, and SaveToFile later writes
''' there while ignoring its own sBz. SmartKey also renders its hotkey as text, and Ali88_Info
''' reports whether its required fields are filled.
''' </summary>
Public Class QyInfo
    Public Property Skj As String
    Public Property QyMc As String
    Public Property SkBz As String
    Private _isCanUse As Boolean
    Private _iniBz As String = "Qy_Info"
    Public Sub LoadFromFile(ByVal sFile As String, ByVal sBz As String)
        If My.Computer.FileSystem.FileExists(sFile) = False Then Exit Sub
        ' With sBz "_Pay" the section becomes "Qy_Info_Pay". This is set only when the file
        ' exists, so a missing file leaves saves going to the plain "Qy_Info" section.
        _iniBz = "Qy_Info" & sBz
        Skj = RIni(sFile, _iniBz, "Skj", "0001")
        QyMc = RIni(sFile, _iniBz, "QyMc", "")
        SkBz = RIni(sFile, _iniBz, "SkBz", "88")
    End Sub
    Public Sub SaveToFile(ByVal sFile As String, ByVal sBz As String)
        ' Writes to _iniBz from the last successful LoadFromFile, not to a section built from this
        ' call's sBz.
        WIni(sFile, _iniBz, "Skj", Skj.ToString)
        WIni(sFile, _iniBz, "QyMc", QyMc.ToString)
        WIni(sFile, _iniBz, "Skbz", SkBz.ToString)
    End Sub
End Class
Public Class SmartKey
    ''' <summary>
    ''' Until LoadFromFile finds the file, the hotkey stays Ctrl+Alt+Shift+F8 whatever the suffix.
    ''' </summary>
    Public Property isControl As Boolean = True
    Public Property isAlt As Boolean = True
    Public Property isShift As Boolean = True
    Public Property isKey As String = Keys.F8.ToString()
    Private _IniBz As String = "Ali88_Key"
    Public Sub LoadFromFile(ByVal sFile As String, ByVal sBz As String)
        If My.Computer.FileSystem.FileExists(sFile) = False Then Exit Sub
        _IniBz = "Ali88_Key" & sBz
        Try
            ' Each modifier is read in its own Try, so an exception while reading or converting
            ' one value sets only that flag to True.
            isControl = isTrue(RIni(sFile, _IniBz, "isControl", "True"))
        Catch ex As Exception
            isControl = True
        End Try
        Try
            isAlt = isTrue(RIni(sFile, _IniBz, "isAlt", "True"))
        Catch ex As Exception
            isAlt = True
        End Try
        Try
            isShift = isTrue(RIni(sFile, _IniBz, "isShift", "True"))
        Catch ex As Exception
            isShift = True
        End Try
        Try
            ' UCase makes the match case-insensitive: "_pay" and "_Pay" both default to F8, and
            ' any other suffix defaults to F12.
            If UCase(sBz) = "_PAY" Then
                isKey = RIni(sFile, _IniBz, "isKey", "F8")
            Else
                isKey = RIni(sFile, _IniBz, "isKey", "F12")
            End If
        Catch ex As Exception
            If UCase(sBz) = "_PAY" Then
                isKey = Keys.F8.ToString()
            Else
                isKey = Keys.F12.ToString()
            End If
        End Try
    End Sub
    Public Sub SaveToFile(ByVal sFile As String, ByVal sBz As String)

        WIni(sFile, _IniBz, "isControl", isControl.ToString())
        WIni(sFile, _IniBz, "isAlt", isAlt.ToString())
        WIni(sFile, _IniBz, "isShift", isShift.ToString())
        WIni(sFile, _IniBz, "isKey", isKey.ToString())
    End Sub
    ''' <summary>
    ''' Copies only the four key values and keeps this instance's own section name; a Nothing
    ''' argument changes nothing.
    ''' </summary>
    Public Sub ConvertToMe(ByVal oSmartKey As SmartKey)
        If oSmartKey Is Nothing Then Exit Sub
        isControl = oSmartKey.isControl
        isAlt = oSmartKey.isAlt
        isShift = oSmartKey.isShift
        isKey = oSmartKey.isKey
    End Sub
    Public ReadOnly Property showKeyText() As String
        Get
            ' Rebuilt from the current flags on every read, adding "+" only once a first part
            ' exists. For example, Ctrl and Shift with key F8 give "Ctrl+Shift+F8", no modifiers
            ' give just the key, and an empty key gives "Ctrl+Alt" with no trailing plus.
            _showKeyText = ""
            If isControl = True Then _showKeyText = _showKeyText & "Ctrl"
            If isAlt = True Then
                If _showKeyText.Trim = "" Then
                    _showKeyText = _showKeyText & "Alt"
                Else
                    _showKeyText = _showKeyText & "+Alt"
                End If
            End If
            If isShift = True Then
                If _showKeyText.Trim = "" Then
                    _showKeyText = _showKeyText & "Shift"
                Else
                    _showKeyText = _showKeyText & "+Shift"
                End If
            End If
            If _showKeyText.Trim = "" Then
                _showKeyText = _showKeyText & isKey
            ElseIf isKey.Trim <> "" Then
                _showKeyText = _showKeyText & "+" & isKey
            End If
            Return _showKeyText
        End Get
    End Property
    Private _showKeyText As String
End Class
Public Class Ali88_Info
    Public Property Pid As String = ""
    ''' <summary>
    ''' Kept as frm_Set_Ali88 stores it, encrypted with EnAes.
    ''' </summary>
    Public Property Key As String = ""
    Public Property Ali88Zh As String = ""
    Public Property Ali88Sky As String = ""
    Private _iniBz As String = "Ali88_Info"
    ''' <summary>
    ''' True when Pid, Key and Ali88Zh are all filled in, as frm_Set_Ali88 demands them.
    ''' </summary>
    Public ReadOnly Property isCanUse() As Boolean
        Get
            ' Ali88Sky is not part of this check, so it may stay empty.
            Return Pid.Trim <> "" And Key.Trim <> "" And Ali88Zh.Trim <> ""
        End Get
    End Property
    Public Sub LoadFromFile(ByVal sFile As String, ByVal sBz As String)
        If My.Computer.FileSystem.FileExists(sFile) = False Then Exit Sub
        ' Same section scheme as QyInfo, the "Ali88_Info" prefix plus sBz, kept for SaveToFile.
        _iniBz = "Ali88_Info" & sBz
        Pid = RIni(sFile, _iniBz, "Pid", "")
        Key = RIni(sFile, _iniBz, "Key", "")
        Ali88Zh = RIni(sFile, _iniBz, "Ali88Zh", "")
        Ali88Sky = RIni(sFile, _iniBz, "Ali88Sky", "")
    End Sub
    Public Sub SaveToFile(ByVal sFile As String, ByVal sBz As String)
        WIni(sFile, _iniBz, "Pid", Pid.ToString)
        WIni(sFile, _iniBz, "Key", Key.ToString)
        WIni(sFile, _iniBz, "Ali88Zh", Ali88Zh.ToString)
        WIni(sFile, _iniBz, "Ali88Sky", Ali88Sky.ToString)
    End Sub
End Class
