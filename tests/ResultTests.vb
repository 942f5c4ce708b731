Imports ClipBoardTranslator
Imports ClipBoardTranslator.My

''' <summary>The result panel's speaking and the balloon click.</summary>
Public Class ResultTests
    Private Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal command As String, ByVal answer As String, ByVal length As Integer, ByVal callback As Integer) As Integer

    ''' <summary>
    ''' mciSendString's play opens a device named by the quoted path, so asking the status of the
    ''' same quoted path gives its mode: playing, paused or stopped.
    ''' </summary>
    Private Shared Function Mode() As String
        Dim answer As String = Space(32)
        mciSendString("status """ & IO.Path.GetTempPath & "\TranslateSpeakData.wav"" mode", answer, 32, 0)
        Return Trim(Replace(answer, vbNullChar, " "))
    End Function

    Private Shared Function Translated() As F_Result
        Dim f As F_Main = Program()
        f.GetToken()
        Dim panel As F_Result = MyProject.Forms.F_Result
        panel.Show()
        panel.TabControl1.SelectTab(1)
        ' PanelReset comes before the text and Tag are set, so the first Play creates the speech
        ' file from this text.
        f.PanelReset()
        panel.TB_Translated.Text = "Good morning, my friend, good night"
        ' "en" is what CheckSpeak turns into the speak code passed to GetSpeakData.
        panel.TB_Translated.Tag = "en"
        Return panel
    End Function

    <Fact>
    Public Sub PlayPauseAndStopFollowTheSound()
        OnUI(Sub()
                 Dim panel As F_Result = Translated()
                 panel.PB_Play_Click(Nothing, Nothing)
                 Assert.Equal("playing", Mode())
                 Assert.True(panel.PB_Pause.Visible And panel.PB_Stop.Visible And panel.HB_Position.Visible And Not panel.PB_Play.Visible, "playing buttons")
                 ' The pump lets T_Position tick, so the position bar moves past 0 while playing.
                 Pump(600)
                 Assert.InRange(panel.HB_Position.Value, 1, panel.HB_Position.Maximum)
                 panel.PB_Pause_Click(Nothing, Nothing)
                 Assert.Equal("paused", Mode())
                 Assert.True(panel.PB_Play.Visible And Not panel.PB_Pause.Visible, "paused buttons")
                 ' PB_Stop_Click is private, so it is raised by name. ToStart seeks back and sets
                 ' the bar to 0.
                 Raise(panel, "PB_Stop_Click", EventArgs.Empty)
                 Assert.Equal("stopped", Mode())
                 Assert.Equal(0, panel.HB_Position.Value)
                 panel.PB_Play_Click(Nothing, Nothing)
                 ' Played to the end, T_Position_Tick finds the mode neither playing nor paused
                 ' and calls ToStart, which shows Play again. 8000 ms allows for the whole
                 ' sentence.
                 Assert.True(WaitFor(Function() panel.PB_Play.Visible, 8000), "back to play at the end")
                 Assert.Equal("stopped", Mode())
                 panel.Hide()
             End Sub)
    End Sub

    <Fact>
    Public Sub CheckSpeakGivesTheSpeakCodeOrNothing()
        OnUI(Sub()
                 Program()
                 Dim panel As F_Result = MyProject.Forms.F_Result
                 Assert.Equal("zh-CHS", panel.CheckSpeak("zh-CHS"))
                 ' ht and xx both give "": one has no speak code and the other is not listed at
                 ' all.
                 Assert.Equal("", panel.CheckSpeak("ht"))
                 Assert.Equal("", panel.CheckSpeak("xx"))
             End Sub)
    End Sub

    <Fact>
    Public Sub BalloonClickSpeaksCopiesOrShowsThePanel()
        OnUI(Sub()
                 Dim panel As F_Result = Translated()
                 Dim f As F_Main = Program()
                 panel.Hide()
                 Settings.S_NotifClick = "Copy"
                 ' Each S_NotifClick value is tried with the same balloon click: copy the
                 ' translation, show the panel on tab 1, or speak.
                 Raise(f, "TaskMenu_BalloonTipClicked", EventArgs.Empty)
                 Assert.Equal("Good morning, my friend, good night", Clipboard.GetText())
                 Settings.S_NotifClick = "Show Translation Panel"
                 Raise(f, "TaskMenu_BalloonTipClicked", EventArgs.Empty)
                 Assert.True(panel.Visible)
                 Assert.Equal(1, panel.TabControl1.SelectedIndex)
                 Settings.S_NotifClick = "Speak/Stop" : Settings.S_Mute = False
                 Raise(f, "TaskMenu_BalloonTipClicked", EventArgs.Empty)
                 Assert.Equal("playing", Mode())
                 ' F_Main's private Speak flag is set by reflection, so the next click acts on the
                 ' sound now playing and is expected to pause it.
                 f.GetType().GetField("Speak", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, True)
                 Raise(f, "TaskMenu_BalloonTipClicked", EventArgs.Empty)
                 Assert.Equal("paused", Mode())
                 f.GetType().GetField("Speak", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, False)
                 ' Stopping seeks the device back to the start and hides the panel, so later tests
                 ' begin from a stopped player.
                 Raise(panel, "PB_Stop_Click", EventArgs.Empty)
                 panel.Hide()
             End Sub)
    End Sub
End Class
