Imports ClipBoardTranslator
Imports ClipBoardTranslator.My

''' <summary>A text copied twice, the checks on a copy, a web address copied twice.</summary>
Public Class CopyTests

    ''' <summary>
    ''' Common's fields and the settings outlive each test, so every test starts by putting them
    ''' back. regist picks registered use, and S_CopyInterval 500 is the time window in which two
    ''' copies make a pair.
    ''' </summary>
    Private Shared Sub Rules(Optional ByVal regist As Boolean = False)
        token = "" : Client_ID = "YOUR_CLIENT_ID" : Client_Secret = "YOUR_CLIENT_SECRET"
        Settings.S_Enable = True : Settings.S_Regist = regist : Settings.S_CopyInterval = 500
        Settings.S_TRA1_From = "all" : Settings.S_TRA1_To = "ja" : Settings.S_SubTrans = False : Settings.S_TRA2_To = "en"
        Settings.S_TRA1_Copy = True : Settings.S_TRA1_Notif = True : Settings.S_TRA1_Window = True : Settings.S_TRA1_Speak = False
        Settings.S_TRA2_Notif = True : Settings.S_TRA2_Copy = False : Settings.S_TRA2_Speak = False
        ' Today's RunDay with no characters starts the unregistered quota count afresh, so an
        ' earlier test's use can't hit the limit.
        RunDay = CStr(Today) : RunCharacter = 0
        ' "-" is a marker: a test that still finds it knows no translation reached the panel.
        MyProject.Forms.F_Result.TB_Translated.Text = "-"
    End Sub

    <Fact>
    Public Sub SameTextCopiedTwiceIsTranslatedCopiedBackShownAndTold()
        OnUI(Sub()
                 Rules()
                 Dim balloon As String = CopyTwice("Good morning, friend")
                 Dim panel As F_Result = MyProject.Forms.F_Result
                 Assert.Equal("おはようございます, 友達", panel.TB_Translated.Text)
                 Assert.Equal("Good morning, friend", panel.TB_Original.Text)
                 Assert.Equal("en", panel.TB_Original.Tag)
                 Assert.True(panel.Visible)
                 Assert.Equal(1, panel.TabControl1.SelectedIndex)
                 Assert.Equal("おはようございます, 友達", balloon)
                 ' The balloon's title is read from its private title field by reflection. The
                 ' expected value names the detected source and the target language.
                 Assert.Equal("ClipBoard Translator [English]>[Japanese]", Balloons()(0).GetType().GetField("title", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Balloons()(0)))
                 ' The copy back reaches the clipboard, and its own notification is ignored.
                 Assert.True(WaitFor(Function() CCopy))
                 Assert.Equal("おはようございます, 友達", Clipboard.GetText())
                 Assert.Equal("Good morning, friend", panel.TB_Original.Text)
                 ' "Good morning, friend" is 4+1+8+1+6 = 20 characters, all counted against the
                 ' unregistered quota. The copy back adds none.
                 Assert.Equal(20, RunCharacter)
                 panel.Hide()
             End Sub)
    End Sub

    <Fact>
    Public Sub CopiesTooFarApartOrTooCloseTogetherAreNotAPair()
        OnUI(Sub()
                 Rules()
                 Program()
                 ' The pause lets any copy from an earlier test fall outside the 500 ms window
                 ' before the first copy here.
                 Pump(700)
                 Copy("hello")
                 ' 650 ms is past the 500 ms interval, so these two copies of the same text are
                 ' expected not to pair.
                 Pump(650)
                 Copy("hello")
                 Pump(300)
                 Assert.Equal("-", MyProject.Forms.F_Result.TB_Translated.Text)
                 Pump(700)
                 Copy("hello")
                 ' Back-to-back copies with no pause between them are expected to be rejected as
                 ' well.
                 Copy("hello")
                 Pump(500)
                 Assert.Equal("-", MyProject.Forms.F_Result.TB_Translated.Text)
                 Assert.Equal(0, RunCharacter)
             End Sub)
    End Sub

    <Theory>
    <InlineData("https://example.com/", False, "Cannot translate a Web page protected...")>
    <InlineData("   ", False, "Translation failure...")>
    <InlineData("", False, "Use limitation of unregistered" & vbCrLf & "(Use limit:300 characters/times, 3000 characters/day)")>
    <InlineData("あ", True, "Sentence is too many...")>
    Public Sub ChecksThatEndInABalloon(ByVal text As String, ByVal regist As Boolean, ByVal told As String)
        ' InlineData can't hold long texts, so the markers are swapped in. 301 characters is one
        ' over the 300 per copy named in the unregistered message, and 851 kana is expected to be
        ' too many even when registered.
        If text = "" Then text = StrDup(301, "a")
        If text = "あ" Then text = StrDup(851, "あ")
        OnUI(Sub()
                 Rules(regist)
                 Assert.Equal(told, CopyTwice(text))
                 Assert.Equal("-", MyProject.Forms.F_Result.TB_Translated.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub NoTokenTriesOnceMoreThenSaysConnectFailure()
        OnUI(Sub()
                 Rules()
                 ' The stub takes only its own client pair, so no token is issued. The next copy,
                 ' with the right ID, must ask for one again.
                 Client_ID = "someone else"
                 Assert.Equal("Connect failure...", CopyTwice("hello"))
                 Client_ID = "YOUR_CLIENT_ID"
                 Assert.Equal("こんにちは", CopyTwice("hello"))
                 Assert.StartsWith("Bearer ", token)
             End Sub)
    End Sub

    <Fact>
    Public Sub DisabledOrAlreadyInTheTargetDoesNothingUnlessSubTranslationIsOn()
        OnUI(Sub()
                 Rules()
                 Settings.S_Enable = False
                 Assert.Equal("", CopyTwice("hello"))
                 Settings.S_Enable = True
                 ' Text already in the target language ja gives no balloon and no panel text. With
                 ' sub-translation on, it goes to S_TRA2_To, en, instead.
                 Assert.Equal("", CopyTwice("こんにちは"))
                 Assert.Equal("-", MyProject.Forms.F_Result.TB_Translated.Text)
                 Settings.S_SubTrans = True
                 Assert.Equal("hello", CopyTwice("こんにちは"))
             End Sub)
    End Sub

    <Fact>
    Public Sub WebAddressCopiedTwiceAsksAndCancelOpensNothing()
        OnUI(Sub()
                 Rules()
                 ' The question is answered with Cancel, so no page opens, and its box is expected
                 ' to carry the program's title.
                 Dim asked As String = Answer(Sub() CopyTwice("http://example.com/page"), DialogResult.Cancel)
                 Assert.Equal("ClipBoard Translator", asked)
                 Assert.Equal("-", MyProject.Forms.F_Result.TB_Translated.Text)
                 ' The address is percent-encoded whole, so its +, ?, =, & and # reach the page
                 ' translator as %2B, %3F, %3D, %26 and %23 rather than as parts of its own query.
                 Assert.Equal("http://www.microsofttranslator.com/bv.aspx?from=&to=ja&a=http%3A%2F%2Fexample.com%2Fa%2Bb%3Fq%3D1%26p%3D2%23top",
                              Program().WebPageTranslator("http://example.com/a+b?q=1&p=2#top", "ja"))
             End Sub)
    End Sub
End Class
