Imports System.IO
Imports ClipBoardTranslator
Imports ClipBoardTranslator.My

''' <summary>Start, tray menu, tray click, exit; the quota and text rules.</summary>
Public Class StartTests

    ''' <summary>
    ''' On a first start with no targets and no run file, the program should choose en and de, show
    ''' the settings, fetch a bearer token and rebuild the language list.
    ''' </summary>
    <Fact>
    Public Sub FirstStartPicksTargetsFetchesTokenAndRebuildsLanguages()
        OnUI(Sub()
                 ' Disposes any main form an earlier test left running, so Program() below shows a
                 ' new one and runs its start-up again.
                 Restart()
                 ' The shared values as a new process has them.
                 ClpBrd = "" : CopyTime = 0 : RunTimes = 0 : RunCharacter = 0
                 ' An empty first target is what makes the start choose the targets checked below.
                 Settings.S_TRA1_To = ""
                 ' With the run file gone, the start writes it anew with today's date and zero
                 ' counts.
                 File.Delete(RunInfo)
                 Dim f As F_Main = Program()
                 Assert.Equal("en", Settings.S_TRA1_To)
                 Assert.Equal("de", Settings.S_TRA2_To)
                 Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(o) TypeOf o Is Setting AndAlso o.Visible)
                 Assert.StartsWith("Bearer ", token)
                 Assert.Contains("ht,,ハイチ語,海地克里奥尔语,Haitian Creole", Settings.S_LanguageCode)
                 Assert.Contains("zh-CHS,zh-CHS,簡体字中国語,简体中文,Chinese Simplified", Settings.S_LanguageCode)
                 Assert.NotNull(f.TaskMenu.Icon)
                 Assert.True(f.T_Chain.Enabled)
                 Assert.Equal(CStr(Today) & ",0,0", File.ReadAllText(RunInfo).Trim())
                 ' Closed here because later tests on this thread get the same default Setting
                 ' instance.
                 MyProject.Forms.Setting.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub QuotaRefusesOverLimitsKeepsCountsAndSurvivesRestart()
        OnUI(Sub()
                 Dim f As F_Main = Program()
                 ' Worked numbers: 2900 + 301 and 2900 + 150 both pass 3000 and are refused,
                 ' leaving the count at 2900; 2900 + 100 reaches exactly 3000 and is accepted.
                 RunDay = CStr(Today) : RunTimes = 0 : RunCharacter = 2900
                 Assert.False(f.RunCount(301))
                 Assert.False(f.RunCount(150))
                 Assert.Equal(2900, RunCharacter)
                 Assert.True(f.RunCount(100))
                 ' An accepted call writes day, runs and characters to the run file at once, which
                 ' lets the count survive the restart below.
                 Assert.Equal(CStr(Today) & ",1,3000", File.ReadAllText(RunInfo).Trim())
                 Restart()
                 ' The counters are zeroed in memory, so the 3000 seen next can only come from the
                 ' run file.
                 RunTimes = 0 : RunCharacter = 0
                 f = Program()
                 Assert.Equal(3000, RunCharacter)
                 ' A new day starts from zero.
                 RunDay = "2000/01/01"
                 Assert.True(f.RunCount(10))
                 Assert.Equal(10, RunCharacter)
             End Sub)
    End Sub

    <Fact>
    Public Sub TextConvDecodesAndTrimsAndLenBCountsShiftJis()
        OnUI(Sub()
                 Dim f As F_Main = Program()
                 ' Entities are decoded, a lone encoded CR becomes a CRLF, and the leading line
                 ' break and outer spaces are trimmed.
                 Assert.Equal("a & <b>" & vbCrLf & "c", f.TextConv("&#xD;&#xA; a &amp; &lt;b&gt;&#xD;c "))
                 ' Six line breaks in a row come back as four.
                 Assert.Equal("x" & vbCrLf & vbCrLf & vbCrLf & vbCrLf & "y", f.TextConv("x" & Replace(Space(6), " ", vbCrLf) & "y"))
                 Assert.Equal("z", f.TextConv(vbCr & vbLf & " z"))
                 ' Three ASCII bytes plus two Shift-JIS bytes for the kana give 5.
                 Assert.Equal(5, f.LenB("abcあ"))
             End Sub)
    End Sub

    <Fact>
    Public Sub TrayMenuTogglesEnableAndMuteAndDisablesEnableWithoutToken()
        OnUI(Sub()
                 Dim f As F_Main = Program()
                 Settings.S_Enable = True : Settings.S_Mute = False
                 f.TSMI_Enable.PerformClick()
                 Assert.False(Settings.S_Enable)
                 f.TSMI_Mute.PerformClick()
                 Assert.True(Settings.S_Mute)
                 f.TSMI_Enable.PerformClick()
                 Assert.True(Settings.S_Enable)
                 f.TSMI_Mute.PerformClick()
                 Assert.False(Settings.S_Mute)
                 Dim saved As String = token
                 ' With no token, opening the menu greys out Enable; after the token is restored,
                 ' the next opening enables it again.
                 token = ""
                 f.CMS_Menu.Show(0, 0)
                 Assert.False(f.TSMI_Enable.Enabled)
                 f.CMS_Menu.Close()
                 token = saved
                 f.CMS_Menu.Show(0, 0)
                 Assert.True(f.TSMI_Enable.Enabled)
                 f.CMS_Menu.Close()
                 f.TSMI_Setting.PerformClick()
                 Assert.True(MyProject.Forms.Setting.Visible)
                 MyProject.Forms.Setting.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub TrayLeftClickShowsPanelOrSettingsWithoutTokenAndRightClickOnlyMenu()
        OnUI(Sub()
                 Dim f As F_Main = Program()
                 MyProject.Forms.F_Result.Hide()
                 ' A right click should only bring up the menu and leave the result panel hidden.
                 Raise(f, "TaskMenu_MouseClick", New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                 Assert.False(MyProject.Forms.F_Result.Visible)
                 Raise(f, "TaskMenu_MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                 Assert.True(MyProject.Forms.F_Result.Visible)
                 Dim saved As String = token
                 token = ""
                 ' Without a token, a left click opens the settings on their second tab instead of
                 ' the panel.
                 Raise(f, "TaskMenu_MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                 ' Restored before the asserts, so a failing assert cannot leave later tests
                 ' without a token.
                 token = saved
                 Assert.True(MyProject.Forms.Setting.Visible)
                 Assert.Equal(1, MyProject.Forms.Setting.TabControl1.SelectedIndex)
                 MyProject.Forms.Setting.Close()
                 MyProject.Forms.F_Result.Hide()
             End Sub)
    End Sub

    <Fact>
    Public Sub TimersRefreshTheTokenAndRejoinTheChainWithoutCountingACopy()
        OnUI(Sub()
                 Dim f As F_Main = Program()
                 token = ""
                 ' The token arrives later, so WaitFor pumps messages for up to 5 seconds until it
                 ' is set.
                 Raise(f, "T_Token_Tick", EventArgs.Empty)
                 Assert.True(WaitFor(Function() token <> ""))
                 ClpBrd = "before"
                 ' Rejoining the clipboard chain must not count as a user's copy: the chain flag
                 ' clears and ClpBrd keeps its value.
                 Raise(f, "T_Chain_Tick", EventArgs.Empty)
                 Assert.True(WaitFor(Function() Not f.chain))
                 Assert.Equal("before", ClpBrd)
             End Sub)
    End Sub

    <Fact>
    Public Sub ExitClosesTheProgramAndDeletesTheSoundFiles()
        OnUI(Sub()
                 Dim f As F_Main = Program()
                 Dim wav As String = Path.GetTempPath & "\TranslateSpeakData.wav"
                 ' An empty sound file is written first so the test can see Exit delete it.
                 File.WriteAllText(wav, "")
                 f.TSMI_Exit.PerformClick()
                 Assert.True(f.IsDisposed)
                 Assert.False(File.Exists(wav))
             End Sub)
    End Sub
End Class
