Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports GarvaNex.Common
Imports GarvaNex.common.TcLogManager
Imports Microsoft.Win32

Public Class LibraryDialogTests
    Private Shared ReadOnly SJIS As Text.Encoding = Text.Encoding.GetEncoding("shift_jis")

    ''' <summary>Raises a button's click as the mouse does (the designers hide some buttons).</summary>
    Private Shared Sub Press(f As Form, name As String)
        GetType(Button).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C_ControlsUtil.FindControlByFieldName(f, name), {EventArgs.Empty})
    End Sub

    Private Class MakeMCChild
        Inherits F_MakeMC
    End Class

    <Fact>
    Public Sub MakeMCWritesMessagesConfigAndEnumAndRunsBuildDll()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "mc-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim config As String = Path.Combine(dir, "TcLogManagerConfig.xml")
        File.WriteAllText(config, "<C_LogConfig><IsEventUse>False</IsEventUse><FolderPath>" & dir & "</FolderPath><Category>" &
            "<C_Category><ID>26</ID><Name>通信</Name><ErrMessage><C_Message><ID>1001</ID><Message>接続失敗</Message></C_Message>" &
            "<C_Message><ID>1002</ID><Message>応答なし</Message></C_Message></ErrMessage></C_Category>" &
            "<C_Category><ID>3</ID><Name>入力</Name><ErrMessage><C_Message><ID>2001</ID><Message>値不正</Message></C_Message></ErrMessage></C_Category>" &
            "</Category></C_LogConfig>")
        Dim keep As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = dir
        Dim f As New F_MakeMC()
        Try
            f.Show()
            Dim status As ToolStripStatusLabel = C_ControlsUtil.FindControlByFieldName(f, "lblToolStripStatus")
            Press(f, "btnMCMake")
            Dim mc As String = File.ReadAllText(Path.Combine(dir, "messages.mc"), SJIS).Replace(vbCr, "")
            Assert.StartsWith("LanguageNames=(English=0x409:MSG00409)" & vbLf, mc)
            ' Categories are numbered by position and named by their ID in hex; messages by their ID.
            Assert.Contains(String.Join(vbLf, {"MessageId=1", "SymbolicName=GRP_3", "Language=Japanese", "入力", "."}), mc)
            Assert.Contains(String.Join(vbLf, {"MessageIdTypedef=DWORD", "", "MessageId=1001", "SymbolicName=MSG_3E9", "Language=Japanese", "接続失敗", "", "%1", "."}), mc)
            Assert.Equal(mc, CType(C_ControlsUtil.FindControlByFieldName(f, "rtxtView"), RichTextBox).Text.Replace(vbCr, ""))
            Assert.Equal("準備完了", status.Text)

            File.Delete(config)
            Press(f, "btnXMLMake")
            Assert.Equal("応答なし", New TcLogManager().Category(0).ErrMessage(1).Message)

            Press(f, "btnEnumMake")
            Dim enums As Assembly = Assembly.Load(File.ReadAllBytes(Path.Combine(dir, "EventEnumAsm.dll")))
            Assert.Equal(26, CInt([Enum].Parse(enums.GetType("EE_MGID"), "通信")))
            Assert.Equal(2001, CInt([Enum].Parse(enums.GetType("EE_MID_IN_入力"), "値不正")))

            ' DLL作成 runs the folder's builddll.cmd (Windows' message compiler there); a missing one leaves the status.
            Press(f, "btnDllMake")
            Assert.Equal("準備完了", status.Text)
            File.WriteAllText(Path.Combine(dir, "builddll.cmd"), "#!/bin/sh" & vbLf & "echo reached > built.txt" & vbLf)
            Process.Start("chmod", "+x builddll.cmd").WaitForExit()
            Press(f, "btnDllMake")
            Assert.True(File.Exists(Path.Combine(dir, "built.txt")))
            Assert.Equal("完了", status.Text)
        Finally
            f.Close()
            Environment.CurrentDirectory = keep
        End Try
    End Sub

    ' The progress dialogs close when their worker's report comes back: they run on a UI thread of their own.
    <Fact>
    Public Sub BinaryDialogsRoundTripAndReportAWrongKey()
        Dim src(300000) As Byte
        Dim r As New Random(7)
        r.NextBytes(src)
        ProgramEnv.Run(Sub(dialog)
                       End Sub,
            Sub()
                For Each mode As C_EncDec.EDMODE In {C_EncDec.EDMODE.AES, C_EncDec.EDMODE.DES, C_EncDec.EDMODE.TRPLDES, C_EncDec.EDMODE.DPAPI}
                    Dim enc As Byte() = C_EncDec.EncryptBinary(src, "鍵", mode)
                    Assert.NotEqual(src, enc)
                    Assert.Equal(src, C_EncDec.DecryptBinary(enc, "鍵", mode))
                Next
                Dim aes As Byte() = C_EncDec.EncryptBinary(src, "鍵")
                Assert.Equal("復号化障害", Assert.ThrowsAny(Of Exception)(Function() C_EncDec.DecryptBinary(aes, "違う鍵")).Message)
            End Sub)
    End Sub

    <Fact>
    Public Sub CancelStopsTheBinaryDialogs()
        Dim big(32 * 1024 * 1024) As Byte
        Dim cancel As EventHandler =
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If f.Name.StartsWith("D_") AndAlso f.DialogResult = DialogResult.None Then Press(f, "Cancel_Button")
                Next
            End Sub
        ProgramEnv.Run(Sub(dialog)
                       End Sub,
            Sub()
                Dim enc As Byte() = C_EncDec.EncryptBinary(big, "鍵")
                AddHandler Application.Idle, cancel
                Try
                    Assert.Equal("キャンセル", Assert.ThrowsAny(Of Exception)(Function() C_EncDec.EncryptBinary(big, "鍵")).Message)
                    Assert.Equal("キャンセル", Assert.ThrowsAny(Of Exception)(Function() C_EncDec.DecryptBinary(enc, "鍵")).Message)
                Finally
                    RemoveHandler Application.Idle, cancel
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub RsaRoundTrip()
        Using rsa As New RSACryptoServiceProvider(1024)
            Dim enc As String = C_EncDec.EncryptWithPublicKey(rsa.ToXmlString(False), "パスワード")
            Assert.Equal("パスワード", C_EncDec.DecryptWithPrivateKey(rsa.ToXmlString(True), enc))
            Dim web As String = C_EncDec.EncryptWithPublicKey(rsa.ToXmlString(False), "pw", C_EncDec.ESYSTEM.WEB)
            Assert.Equal("pw", C_EncDec.DecryptWithPrivateKey(rsa.ToXmlString(True), web, C_EncDec.ESYSTEM.WEB))
            Assert.ThrowsAny(Of CryptographicException)(Function() C_EncDec.DecryptWithPrivateKey(rsa.ToXmlString(False), enc))
        End Using
    End Sub

    <Fact>
    Public Sub EncStringHashesAsTheFrameworkDoes()
        Dim hex As Func(Of HashAlgorithm, String) =
            Function(h) String.Concat(h.ComputeHash(Text.Encoding.ASCII.GetBytes("abc")).Select(Function(b) b.ToString("x2")))
        Dim key As Byte() = Text.Encoding.ASCII.GetBytes("k")
        Dim enc As New C_Encrypter()
        Assert.Equal(hex(MD5.Create()), enc.EncString("abc", C_Encrypter.EncModeType.MD5, "k"))
        Assert.Equal(hex(SHA1.Create()), enc.EncString("abc", C_Encrypter.EncModeType.SHA1, "k"))
        Assert.NotEqual(enc.EncString("東京", C_Encrypter.EncModeType.MD5), enc.EncString("大阪", C_Encrypter.EncModeType.MD5))
        Assert.Equal(hex(New HMACMD5(key)), enc.EncString("abc", C_Encrypter.EncModeType.HMACMD5, "k"))
        Assert.Equal(hex(New HMACSHA1(key)), enc.EncString("abc", C_Encrypter.EncModeType.HMACSHA1, "k"))
        Assert.Equal(hex(New HMACSHA256(key)), enc.EncString("abc", C_Encrypter.EncModeType.HMACSHA256, "k"))
        Assert.Equal(hex(New HMACSHA512(key)), enc.EncString("abc", C_Encrypter.EncModeType.HMACSHA512, "k"))
        ' Through the interface: EncMode and EncKey, HMACSHA1 with DEFAULTKEY unless set, and for an unknown mode.
        Dim iface As IF_EncString = enc
        Assert.Equal(hex(New HMACSHA1(Text.Encoding.ASCII.GetBytes(C_Encrypter.DEFAULTKEY))), iface.EncString("abc"))
        iface.EncKey = "k"
        iface.EncMode = 99
        Assert.Equal(hex(New HMACSHA1(key)), iface.EncString("abc"))
    End Sub

    <Fact>
    Public Sub AplListReadsMonosRegistry()
        ' Mono keeps HKLM and HKCR in files under MONO_REGISTRY_PATH: a fresh folder for this test.
        Dim store As String = Path.Combine(Path.GetTempPath(), "reg-" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", store)
        Assert.Throws(Of NullReferenceException)(Function() New C_AplList())
        Dim uninstall As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")
        uninstall.CreateSubKey("scdpd").SetValue("DisplayName", "scdpd 1.0")
        uninstall.SetValue("scdpdvalue", "x")
        Registry.ClassesRoot.CreateSubKey(".scdpd").SetValue("", "scdpdfile")
        Registry.ClassesRoot.CreateSubKey("scdpdfile\shell\open\command").SetValue("", "/usr/bin/scdpd ""%1""")
        Registry.ClassesRoot.CreateSubKey("scdpdfile\shell\edit\command").SetValue("", """/opt/plan tools/scdpd"" -e ""%1""")

        Dim apl As New C_AplList()
        Assert.Equal({"scdpd"}, apl.SUBKEYNAMES)
        Assert.Equal({"scdpd 1.0"}, apl.APLNAMES)
        Assert.Equal("/usr/bin/scdpd", C_AplList.GetAplPath("plan.scdpd"))   ' the command line's EXE, without its arguments
        Assert.Equal("/opt/plan tools/scdpd", C_AplList.FindAssociatedExecutableFile("plan.scdpd", "edit"))
        Assert.Equal("", C_AplList.GetAplPath("plan.none"))
        Assert.Equal("対応アプリ無", Assert.ThrowsAny(Of Exception)(Function() C_AplList.FindAssociatedExecutableFile("plan.scdpd", "print")).Message)
    End Sub

    <Fact>
    Public Sub ControlsUtilFindsDeclaredControlsAndHasNoShieldHere()
        Using f As New F_MakeMC()
            Assert.Equal("MCファイル作成", CType(C_ControlsUtil.FindControlByFieldName(f, "btnMCMake"), Button).Text)
            Assert.Null(C_ControlsUtil.FindControlByFieldName(f, "btnmcmake"))
            Assert.Null(C_ControlsUtil.FindControlByFieldName(Nothing, "btnMCMake"))
        End Using
        Using child As New MakeMCChild()
            Assert.Null(C_ControlsUtil.FindControlByFieldName(child, "btnMCMake"))
        End Using
        ' Not Windows NT 6 or later: no UAC shield, shell32 is not called.
        Assert.Null(C_ControlsUtil.GetShieldIcon(True))
    End Sub
End Class
