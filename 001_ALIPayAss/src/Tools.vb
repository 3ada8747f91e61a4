#Region " Using Declarations "

Imports System.IO
Imports System.Text.Encoding
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

#End Region

''' <summary>
''' Provides shared helpers for the rest of the program: dragging a borderless window, appending
''' timestamped lines to a daily log, reading and writing INI values through the ANSI Windows
''' profile functions, turning text into a Boolean, and AES string encryption. The members keep no
''' shared state, so each call stands alone. EnAes and DeAes are a matched pair. Both derive the
''' same key from the password, so text from EnAes is read back by DeAes given the same password.
''' </summary>
Public Module Tools
#Region " APIs "

    '窗体拖动
    <DllImport("user32.dll", EntryPoint:="ReleaseCapture")>
    Public Function ReleaseCapture() As Boolean
    End Function
    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    End Function
    Public Const WM_SYSCOMMAND As Integer = &H112
    Public Const SC_MOVE As Integer = &HF010
    Public Const HTCAPTION As Integer = 2
    ''' <summary>
    ''' Releasing the mouse capture lets Windows take over the drag. The system command SC_MOVE plus
    ''' HTCAPTION (&amp;HF012) then moves the window whose handle is passed as if its title bar were
    ''' being dragged.
    ''' </summary>
    Public Sub DropForm_No_Title(ByVal ptr_Handle As IntPtr)
        ReleaseCapture() '如果控件隐藏标题栏，调用此来移动窗体
        SendMessage(ptr_Handle, WM_SYSCOMMAND, SC_MOVE + HTCAPTION, 0)
    End Sub
 
    ' 声明引用函数
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, ByVal lpFileName As String) As Int32


#End Region


    ''' <summary>
    ''' 记录文本日志
    ''' </summary>
    Public Sub WriteFile(ByVal sString As String)
        Dim sFileName As String = ""
        Dim oStreamWriter As StreamWriter = Nothing
        Try
            ' Each day gets its own folder and file under the application base, shaped
            ' Log\yyyyMMdd\yyyyMMdd.Log.
            sFileName = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Log\" & Format(DateTime.Now, "yyyyMMdd") & "\" & Format(DateTime.Now, "yyyyMMdd") & ".Log"
            If (Not System.IO.Directory.Exists(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Log\" & Format(DateTime.Now, "yyyyMMdd"))) Then
                System.IO.Directory.CreateDirectory(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Log\" & Format(DateTime.Now, "yyyyMMdd"))
            End If
            ' Append mode keeps earlier entries of the same day, and lines use the system default
            ' ANSI code page. Failures while building the path or writing are swallowed by the
            ' empty Catch, so the caller sees no error.
            oStreamWriter = New StreamWriter(sFileName, True, System.Text.Encoding.Default)
            oStreamWriter.WriteLine("[" & Format(DateTime.Now, "yyyy-MM-dd HH:mm:ss]  ") & sString)
        Catch ex As System.Exception
        Finally
            If (Not oStreamWriter Is Nothing) Then
                oStreamWriter.Close()
                oStreamWriter.Dispose()
                oStreamWriter = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' 写入配置文件
    ''' </summary>
    ''' <param name="filename">文件路径</param>
    ''' <param name="Section">段落</param>
    ''' <param name="key">标识</param>
    ''' <param name="Value">内容</param>
    Public Sub WIni(ByVal filename As String, ByVal Section As String, ByVal key As String, ByVal Value As String)
        Dim r As String = New String(" "c, 2048)
        ' The profile API reads the value as a null-terminated ANSI string, so the terminator is
        ' appended here.
        r = Value & Chr(0)
        WritePrivateProfileString(Section, key, r, filename)
    End Sub

    ''' <summary>
    ''' 读取配置文件
    ''' </summary>
    ''' <param name="filename">文件路径</param>
    ''' <param name="Section">段落</param>
    ''' <param name="key">标识</param>
    ''' <param name="idefault">默认当没有取到值时，则使用此默认值</param>
    Public Function RIni(ByVal filename As String, ByVal Section As String, ByVal key As String, ByVal idefault As String) As String
        Dim r As String = New String(" "c, 2048)
        Dim pos As Long
        Dim m As String = ""
        ' The API copies the value into the 2048-character buffer, or idefault when the key or
        ' file is absent, and ends it with a null. Only the text before that first null is kept
        ' and trimmed, so a value of up to 2047 characters comes back intact.
        GetPrivateProfileString(Section, key, idefault, r, 2048, filename)
        pos = InStr(r, Chr(0))
        m = Trim(Mid(r, 1, CInt(pos - 1)))
        Return m
    End Function

    ''' <summary>
    ''' 利用字符串值判断真假
    ''' </summary>
    Public Function isTrue(ByVal sValue As String) As Boolean
        If sValue.Trim = "" Then
            Return False
        End If
        ' Matching ignores case but not surrounding spaces: "yes" gives True, while " yes" falls
        ' to Case Else and gives False.
        Select Case UCase(sValue)
            Case "1", "T", "真", "Y", "YES", "TRUE"
                Return True
            Case Else
                Return False
        End Select
    End Function


    ''' <summary>
    ''' 解密AES
    ''' </summary>
    Public Function DeAes(ByVal input As String, ByVal pass As String) As String
        Dim AES As New RijndaelManaged
        Dim Hash_AES As New MD5CryptoServiceProvider
        Dim sReturn As String
        Dim decrypted As String = ""
        Try
            Dim hash(31) As Byte
            ' The password is hashed from its ASCII bytes, so any non-ASCII character counts as
            ' "?" in the key.
            Dim temp As Byte() = Hash_AES.ComputeHash(ASCII.GetBytes(pass))
            ' The 16-byte MD5 digest fills a 32-byte key. The first copy fills bytes 0-15. The
            ' second copy starts at index 15, so byte 15 ends up as the digest's first byte and
            ' byte 31 stays zero. EnAes builds the key the same way.
            Array.Copy(temp, 0, hash, 0, 16)
            Array.Copy(temp, 0, hash, 15, 16)
            AES.Key = hash
            AES.Mode = CipherMode.ECB

            Dim Decryptor As ICryptoTransform = AES.CreateDecryptor

            ' Input must be the Base64 text EnAes returns. Bad Base64, or a padding failure caused
            ' by a wrong password, throws, and the Catch turns that into an empty string.
            Dim Buffer As Byte() = System.Convert.FromBase64String(input)
            decrypted = [Default].GetString(Decryptor.TransformFinalBlock(Buffer, 0, Buffer.Length))
            sReturn = decrypted
        Catch ex As Exception
            sReturn = ""
        End Try
        Return sReturn

    End Function

    ''' <summary>
    ''' 加密AES
    ''' </summary>
    Public Function EnAes(ByVal input As String, ByVal pass As String) As String
        Dim AES As New RijndaelManaged
        Dim Hash_AES As New MD5CryptoServiceProvider
        Dim sReturn As String
        Dim encrypted As String = ""
        Try
            Dim hash(31) As Byte
            Dim temp As Byte() = Hash_AES.ComputeHash(ASCII.GetBytes(pass))
            Array.Copy(temp, 0, hash, 0, 16)
            Array.Copy(temp, 0, hash, 15, 16)
            AES.Key = hash
            AES.Mode = CipherMode.ECB

            Dim Encryptor As ICryptoTransform = AES.CreateEncryptor
            ' Text is encoded with the system default code page, the same one DeAes decodes with.
            ' Characters outside that code page do not survive the round trip. Any exception
            ' yields an empty string as the failure signal.
            Dim Buffer As Byte() = [Default].GetBytes(input)
            encrypted = System.Convert.ToBase64String(Encryptor.TransformFinalBlock(Buffer, 0, Buffer.Length))
            sReturn = encrypted
        Catch ex As Exception
            sReturn = ""
        End Try
        Return sReturn

    End Function

End Module
