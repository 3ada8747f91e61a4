Imports ALIPay_Ass

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SettingsTests
    Implements IDisposable
    ''' <summary>
    ''' Each test gets its own temp folder, deleted in Dispose; the assembly-wide switch above also
    ''' keeps tests that change the shared Config from running side by side.
    ''' </summary>
    Private ReadOnly sDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Private ReadOnly sIni As String = sDir & "\Setup.Ini"

    ''' <summary>A copy of the Setup.Ini that ships beside the program, named as the program names it.</summary>
    Public Sub New()
        Directory.CreateDirectory(sDir)
        ' Starts every test from the shipped Setup.Ini, so the defaults read below come from that
        ' file.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Setup", "Setup.Ini"), Path.Combine(sDir, "Setup.Ini"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(sDir, True)
    End Sub

    <Fact>
    Public Sub Settings_are_saved_and_read_back()
        Dim oPay As New SmartKey, oSet As New SmartKey, oQy As New QyInfo, oInfo As New Ali88_Info
        ' For hotkeys the suffix picks a section, "_Pay" giving Ali88_Key_Pay; the shipped file
        ' holds Ctrl+Alt+Shift with F8 and F12, and no usable signing info.
        oPay.LoadFromFile(sIni, "_Pay")
        oSet.LoadFromFile(sIni, "_Set")
        oQy.LoadFromFile(sIni, "_One")
        oInfo.LoadFromFile(sIni, "_Info")
        Assert.Equal("Ctrl+Alt+Shift+F8", oPay.showKeyText)
        Assert.Equal("Ctrl+Alt+Shift+F12", oSet.showKeyText)
        Assert.Equal("0001|88", oQy.Skj & "|" & oQy.SkBz)
        Assert.False(oInfo.isCanUse)

        ' Only the Pay hotkey is saved, so its text loses Alt and takes F9 while the Set hotkey
        ' reads back as shipped.
        oPay.isAlt = False : oPay.isKey = "F9"
        oPay.SaveToFile(sIni, "_Pay")
        oQy.QyMc = "收银一号" : oQy.SkBz = "A"
        oQy.SaveToFile(sIni, "_One")
        ' The key is stored encrypted with EnAes; isCanUse needs Pid, Key and account all filled,
        ' and DeAes with the same pass gives the plain key back.
        oInfo.Pid = "2088000000000001" : oInfo.Key = Tools.EnAes("0123456789abcdef", "k") : oInfo.Ali88Zh = "seller"
        oInfo.SaveToFile(sIni, "_Info")

        Dim oPay2 As New SmartKey, oSet2 As New SmartKey, oQy2 As New QyInfo, oInfo2 As New Ali88_Info
        oPay2.LoadFromFile(sIni, "_Pay")
        oSet2.LoadFromFile(sIni, "_Set")
        oQy2.LoadFromFile(sIni, "_One")
        oInfo2.LoadFromFile(sIni, "_Info")
        Assert.Equal("Ctrl+Shift+F9", oPay2.showKeyText)
        Assert.Equal("Ctrl+Alt+Shift+F12", oSet2.showKeyText)
        Assert.Equal("收银一号|0001|A", oQy2.QyMc & "|" & oQy2.Skj & "|" & oQy2.SkBz)
        Assert.True(oInfo2.isCanUse)
        Assert.Equal("0123456789abcdef", Tools.DeAes(oInfo2.Key, "k"))
    End Sub

    <Fact>
    Public Sub Ini_keeps_other_entries_adds_missing_ones_and_gives_defaults()
        ' Section and key names match without regard to case: a differently cased write updates
        ' the existing entry, a new key joins its section, and a new section is added; a missing
        ' file, section or key gives the default.
        Tools.WIni(sIni, "ali88_key_pay", "ISKEY", "F7")
        Tools.WIni(sIni, "Ali88_Key_Pay", "Extra", "1")
        Tools.WIni(sIni, "New_Section", "Url", "http://127.0.0.1/")
        Assert.Equal("F7", Tools.RIni(sIni, "Ali88_Key_Pay", "isKey", "x"))
        Assert.Equal("1", Tools.RIni(sIni, "ALI88_KEY_PAY", "extra", "x"))
        Assert.Equal("True", Tools.RIni(sIni, "Ali88_Key_Pay", "isControl", "x"))
        Assert.Equal("F12", Tools.RIni(sIni, "Ali88_Key_Set", "isKey", "x"))
        Assert.Equal("http://127.0.0.1/", Tools.RIni(sIni, "New_Section", "Url", "x"))
        Assert.Equal("x", Tools.RIni(sIni, "Ali88_Key_Pay", "Missing", "x"))
        Assert.Equal("x", Tools.RIni(sIni, "No_Section", "isKey", "x"))
        Assert.Equal("x", Tools.RIni(sDir & "\None.Ini", "Ali88_Key_Pay", "isKey", "x"))
    End Sub

    <Fact>
    Public Sub LoadFromFile_without_a_file_keeps_the_defaults()
        ' With no file, isKey stays "F5" and all three modifiers keep their default of on.
        Dim oKey As New SmartKey With {.isKey = "F5"}
        oKey.LoadFromFile(sDir & "\None.Ini", "_Set")
        Assert.Equal("Ctrl+Alt+Shift+F5", oKey.showKeyText)
    End Sub

    ''' <summary>frm_SetKey with its key handling reachable from a test.</summary>
    Private Class KeyDialog
        Inherits frm_SetKey
        ''' <summary>
        ''' OnKeyDown is Protected in Form, so a subclass can drive it without showing the dialog.
        ''' </summary>
        Public Sub Press(ByVal k As Keys)
            OnKeyDown(New KeyEventArgs(k))
        End Sub
    End Class

    <Fact>
    Public Sub A_hotkey_is_taken_by_frm_SetKey()
        Using frm As New KeyDialog
            frm.meKey.ConvertToMe(New SmartKey)
            ' A modifier alone records only the modifier; a modifier combination with F9 records
            ' both; Enter sets OK and Escape sets No.
            frm.Press(Keys.Control Or Keys.ControlKey)
            Assert.Equal("Ctrl", frm.meKey.showKeyText)
            frm.Press(Keys.Control Or Keys.Shift Or Keys.F9)
            Assert.Equal("Ctrl+Shift+F9", frm.meKey.showKeyText)
            frm.Press(Keys.Enter)
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
        Using frm As New KeyDialog
            frm.Press(Keys.Escape)
            Assert.Equal(DialogResult.No, frm.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub isTrue_takes_the_listed_words_only()
        ' Case is ignored ("y", "Yes", "TRUE"); blanks, "0", "no" and other digits are false.
        For Each s As String In {"1", "T", "真", "y", "Yes", "TRUE"}
            Assert.True(Tools.isTrue(s), s)
        Next
        For Each s As String In {"", " ", "0", "False", "no", "2"}
            Assert.False(Tools.isTrue(s), s)
        Next
    End Sub

    <Fact>
    Public Sub EnAes_and_DeAes_round_trip_with_the_same_pass_only()
        ' The wrong pass doesn't give back the plain text, and input that isn't Base64 gives an
        ' empty string instead of an exception.
        Dim sEnc As String = Tools.EnAes("merchant-key-0123456789", "till-pass")
        Assert.NotEqual("merchant-key-0123456789", sEnc)
        Assert.Equal("merchant-key-0123456789", Tools.DeAes(sEnc, "till-pass"))
        Assert.NotEqual("merchant-key-0123456789", Tools.DeAes(sEnc, "another pass"))
        Assert.Equal("", Tools.DeAes("not base64!", "till-pass"))
    End Sub

    <Fact>
    Public Sub showKeyText_joins_the_held_modifiers_and_the_key()
        ' Modifiers come in the order Ctrl, Alt, Shift, joined with '+', and an empty key leaves
        ' no trailing '+'.
        Dim oKey As New SmartKey With {.isControl = False, .isAlt = False, .isShift = False, .isKey = "F8"}
        Assert.Equal("F8", oKey.showKeyText)
        oKey.isAlt = True
        Assert.Equal("Alt+F8", oKey.showKeyText)
        oKey.isShift = True : oKey.isKey = ""
        Assert.Equal("Alt+Shift", oKey.showKeyText)
    End Sub

    <Fact>
    Public Sub Signing_info_is_usable_only_with_Pid_Key_and_account()
        Dim oInfo As New Ali88_Info With {.Pid = "p", .Key = "k", .Ali88Zh = "z"}
        Assert.True(oInfo.isCanUse)
        ' A whitespace-only or empty field is enough to make the info unusable.
        oInfo.Key = " "
        Assert.False(oInfo.isCanUse)
        oInfo.Key = "k" : oInfo.Ali88Zh = ""
        Assert.False(oInfo.isCanUse)
    End Sub
End Class
