Imports System.IO
Imports ClipBoardTranslator
Imports ClipBoardTranslator.My

''' <summary>The translator service calls, the update check and the settings dialog.</summary>
Public Class ServiceTests

    <Fact>
    Public Sub TokenOnlyForTheBuiltInPair()
        OnUI(Sub()
                 Dim f As F_Main = Program()
                 Client_ID = "someone else"
                 ' A client ID the stub doesn't know leaves token empty rather than holding an old
                 ' value.
                 f.GetToken()
                 Assert.Equal("", token)
                 Client_ID = "YOUR_CLIENT_ID"
                 f.GetToken()
                 ' The stub's token is a Guid in "N" form, 32 lowercase hex digits, and the
                 ' program stores it with "Bearer " ahead.
                 Assert.Matches("^Bearer [0-9a-f]{32}$", token)
             End Sub)
    End Sub

    <Fact>
    Public Sub DetectAndTranslateWithTheirErrorPaths()
        OnUI(Sub()
                 Dim f As F_Main = Program()
                 f.GetToken()
                 ' The & must reach the stub encoded, or the text would be cut there. Latin text
                 ' is detected by the language with most glossary words.
                 Assert.Equal("de", f.Detect("Guten Morgen & danke"))
                 Assert.Equal("ko", f.Detect("안녕하세요"))
                 ' The ampersand is expected back as the full-width ＆. "Good morning" matched with
                 ' a capital G gives its glossary word with a capital first letter.
                 Assert.Equal("Bonjour, ami ＆ merci", f.RunTrans("en", "fr", "Good morning, friend & thank you"))
                 ' The stub reads '+' as a space, so + and # survive only if the program
                 ' percent-encodes them. Lowercase "good" keeps the glossary's own case, "guten".
                 Assert.Equal("guten Morgen + hallo #1", f.RunTrans("en", "de", "good morning + hello #1"))
                 ' xx is no glossary column, so the stub answers 400 "unknown language", and
                 ' RunTrans gives the error text instead of a translation.
                 Assert.StartsWith("Error Message:", f.RunTrans("en", "xx", "hello"))
                 Dim saved As String = token
                 ' A token the stub never issued gets 401, and Detect then gives "" rather than a
                 ' language.
                 token = "Bearer expired"
                 Assert.Equal("", f.Detect("hello"))
                 token = saved
             End Sub)
    End Sub

    <Fact>
    Public Sub SpeakDataIsWrittenOrTheErrorIsSpokenInstead()
        OnUI(Sub()
                 Dim f As F_Main = Program()
                 f.GetToken()
                 ' This is the same file F_Result plays.
                 Dim wav As String = Path.GetTempPath & "\TranslateSpeakData.wav"
                 Assert.True(f.GetSpeakData("Good morning", "en", 1))
                 ' "RIFF" as the first four bytes marks a WAV file.
                 Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(wav), 0, 4))
                 ' Deleting the file makes the check below show that the failing call wrote a new
                 ' one.
                 File.Delete(wav)
                 ' An Italian display is not speakable and the last language, ht, has no voice:
                 ' the error is spoken in English.
                 Dim display As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
                 Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("it-IT")
                 Try
                     Assert.False(f.GetSpeakData("hello", "ht", 1))
                 Finally
                     Threading.Thread.CurrentThread.CurrentUICulture = display
                 End Try
                 Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(wav), 0, 4))
             End Sub)
    End Sub

    <Fact>
    Public Sub UpdateCheckComparesMajorMinorAndShowsTheNewText()
        ' The stub reads this file again on every version request, so rewriting it here changes
        ' the next answer with no restart.
        Dim versionFile As String = Environment.GetEnvironmentVariable("VERSION_FILE")
        ' My.Application.Info is the running program's: here the test runner's.
        Dim running As System.Version = Reflection.Assembly.GetEntryAssembly().GetName().Version
        OnUI(Sub()
                 Dim f As F_Main = Program()
                 ' The first line is major.minor. The same pair as the running assembly is
                 ' expected to be up to date, and minor + 1 is newer.
                 File.WriteAllText(versionFile, running.Major & "." & running.Minor & vbCrLf & "-----Header" & vbCrLf & "-----ja-----zh-----" & vbCrLf & "news")
                 Assert.Equal("You're up to date!", Answer(Sub() f.TSM_CheckUpdates.PerformClick()))
                 File.WriteAllText(versionFile, running.Major & "." & (running.Minor + 1) & vbCrLf & "-----Header" & vbCrLf & "-----ja-----zh-----" & vbCrLf & "news")
                 f.TSM_CheckUpdates.PerformClick()
                 Assert.True(MyProject.Forms.Version.Visible)
                 ' The shown text keeps "-----Header" as Header and drops the
                 ' "-----ja-----zh-----" line.
                 Assert.Equal("Header" & vbCrLf & "news", MyProject.Forms.Version.TB_Text.Text)
                 MyProject.Forms.Version.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub UpdateCheckConnectFailureSaysSoAndTheProgramGoesOn()
        Dim url As String = Settings.S_VersionURL
        OnUI(Sub()
                 Dim f As F_Main = Program()
                 ' Nothing listens on port 1 of the loopback address, so the connection fails.
                 ' Finally puts the stub's URL back for later tests.
                 Settings("S_VersionURL") = "http://127.0.0.1:1/version.txt"
                 Try
                     Assert.Equal("Connect failure...", Answer(Sub() f.TSM_CheckUpdates.PerformClick()))
                 Finally
                     Settings("S_VersionURL") = url
                 End Try
                 ' The failure is only reported: the main form is not closed or disposed.
                 Assert.False(f.IsDisposed)
             End Sub)
    End Sub

    <Fact>
    Public Sub SettingsOkWithWrongOwnCredentialsSavesNothing()
        OnUI(Sub()
                 Program()
                 Settings.S_Regist = False : Settings.S_TRA1_To = "en"
                 ' The settings above are set before the dialog is opened, so it starts from them.
                 MyProject.Forms.Setting.Close()
                 Dim dialog As Setting = MyProject.Forms.Setting
                 dialog.Show()
                 dialog.TabControl1.SelectTab(1)
                 dialog.CB_Regist.Checked = False
                 ' With CB_Regist unchecked, the dialog takes the user's own credentials and can
                 ' test them.
                 Assert.True(dialog.TB_ClientID.Enabled And dialog.B_Test.Enabled)
                 dialog.TB_ClientID.Text = "" : dialog.TB_ClientSecret.Text = ""
                 ' Empty credentials and a pair the stub doesn't know both fail the test button.
                 Assert.Equal("Failure...", Answer(Sub() dialog.B_Test.PerformClick()))
                 dialog.TB_ClientID.Text = "mine" : dialog.TB_ClientSecret.Text = "secret"
                 Assert.Equal("Failure...", Answer(Sub() dialog.B_Test.PerformClick()))
                 dialog.CB_TRN1_To.Text = dialog.LangCheck("fr", True)
                 ' Choosing the first target also sets the second translation's source to the same
                 ' language.
                 Assert.Equal(dialog.CB_TRN1_To.Text, dialog.CB_TRN2_From.Text)
                 ' OK with credentials that failed is refused and the dialog returns to the
                 ' credentials tab, leaving S_Regist and S_TRA1_To as they were.
                 Assert.Equal("Microsoft Translator settings are not correct.", Answer(Sub() dialog.Button1.PerformClick()))
                 Assert.Equal(1, dialog.TabControl1.SelectedIndex)
                 Assert.False(Settings.S_Regist)
                 Assert.Equal("en", Settings.S_TRA1_To)
                 dialog.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub SettingsOkWithTheBuiltInAccountSavesEverySettingAndTheStartup()
        OnUI(Sub()
                 Program()
                 MyProject.Forms.Setting.Close()
                 Dim dialog As Setting = MyProject.Forms.Setting
                 dialog.Show()
                 dialog.CB_Regist.Checked = True
                 ' Checked, CB_Regist uses the built-in account, so the own-credential fields and
                 ' their test are disabled.
                 Assert.False(dialog.TB_ClientID.Enabled Or dialog.B_Test.Enabled)
                 dialog.CB_TRN1_From.Text = dialog.LangCheck("de", True)
                 dialog.CB_TRN1_To.Text = dialog.LangCheck("ht", True)
                 dialog.CB_SubTrans.Checked = True
                 Assert.True(dialog.GB_Sub.Enabled)
                 dialog.CB_CopyInterval.Text = "800"
                 dialog.CB_NotifClick.Text = "Copy"
                 dialog.CB_Startup.Checked = True
                 dialog.Button1.PerformClick()
                 Assert.Equal("de", Settings.S_TRA1_From)
                 Assert.Equal("ht", Settings.S_TRA1_To)
                 Assert.True(Settings.S_SubTrans)
                 Assert.Equal(800, Settings.S_CopyInterval)
                 Assert.Equal("Copy", Settings.S_NotifClick)
                 ' With CB_Regist checked, S_Regist is expected to be saved as False.
                 Assert.False(Settings.S_Regist)
                 Using run = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
                     ' Startup is stored in the current user's Run key, under the product name, as
                     ' the executable's path.
                     Assert.Equal(Windows.Forms.Application.ExecutablePath, run.GetValue(Windows.Forms.Application.ProductName))
                 End Using
                 ' Saving with the built-in account also fetches a token from the stub.
                 Assert.StartsWith("Bearer ", token)
                 ' Korean regional settings with a Japanese display sort 簡体字中国語 before
                 ' [自動検出]: still only the automatic entry leaves the target lists.
                 dialog.Close()
                 dialog = MyProject.Forms.Setting
                 Dim thread As Threading.Thread = Threading.Thread.CurrentThread
                 Dim culture As Globalization.CultureInfo = thread.CurrentCulture, display As Globalization.CultureInfo = thread.CurrentUICulture
                 thread.CurrentCulture = New Globalization.CultureInfo("ko-KR")
                 thread.CurrentUICulture = New Globalization.CultureInfo("ja-JP")
                 Try
                     dialog.Show()
                     Dim names = Function(list As ComboBox) list.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToList()
                     ' Each list is compared by the items' shown names, in order, so only the sort
                     ' under these cultures is checked.
                     Dim targets = names(dialog.CB_TRN1_From).Where(Function(n) n <> "[自動検出]").ToList()
                     Assert.Equal(targets, names(dialog.CB_TRN1_To))
                     Assert.Equal(targets, names(dialog.CB_TRN2_To))
                 Finally
                     ' Finally closes the dialog and restores both cultures, so later tests don't
                     ' run under Korean and Japanese.
                     dialog.Close()
                     thread.CurrentCulture = culture
                     thread.CurrentUICulture = display
                 End Try
             End Sub)
    End Sub
End Class
