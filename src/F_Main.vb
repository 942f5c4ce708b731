' Runs a tray clipboard translator: a clipboard viewer raises OnClipBoardChanged on each copy,
' which drops repeated or self-made copies, detects the text's language, picks one of two
' translation rules from settings, calls the translator web service, and then copies, shows,
' announces or speaks the result. F_Main_Load migrates settings, restores the daily usage counter
' from the RunInfo file, fetches an access token and builds the S_LanguageCode table that other
' methods parse as rows of "code,speak code,Japanese name,Chinese name,English name". Every
' service call sends the Bearer string held in token, so GetToken must succeed first; T_Token
' refreshes it on a background worker. Spoken audio lives in two fixed WAV files in the temp
' folder, opened through MCI, and each step that rewrites or deletes them closes the MCI device
' first. Tray menu handlers toggle the enable and mute flags and keep the tray icon in step with
' both.
Imports System.IO
Imports System.Net
Imports System.Collections.Specialized

Public Class F_Main

#Region "==ダイアログ"
    ''' <summary>
    ''' Created before InitializeComponent and handed this form, so its ClipboardHandler event
    ''' reaches OnClipBoardChanged for the form's whole life.
    ''' </summary>
    Private viewer As MyClipboardViewer

    Sub New()
        viewer = New MyClipboardViewer(Me)
        AddHandler viewer.ClipboardHandler, AddressOf OnClipBoardChanged
        InitializeComponent()
    End Sub

#End Region

#Region "==ファンクション"

    '再生
    Private Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" ( _
            ByVal lpstrCommand As String, _
            ByVal lpstrReturnString As String, _
            ByVal uReturnLength As Integer, _
            ByVal hwndCallback As Integer) As Integer

    ''' <summary>
    ''' Milliseconds since system start as an Integer; the double-copy check in OnClipBoardChanged
    ''' compares these ticks against CopyTime and CopyRunTime.
    ''' </summary>
    Declare Function GetTickCount Lib "Kernel32" () As Integer             'タイムカウント用

#End Region

#Region "==フォームデータ"
    '-----変数------------------------------------------------
    Public chain As Boolean = False 'チェーンの有効性
    ''' <summary>
    ''' While False, a second copy of the same text does not translate; it is set False after a
    ''' translation is written to the clipboard and back to True by the next copy that counts as a
    ''' first copy.
    ''' </summary>
    Dim way As Boolean = True 'コピーか有効化後の初回チェック
    ''' <summary>
    ''' Holds the Speak flag of the rule used for the last translation; TaskMenu_BalloonTipClicked
    ''' reads it later to choose between pause and play.
    ''' </summary>
    Dim Speak As Boolean = False '読み上げする／しない

    '-----初期処理--------------------------------------------
    Private Sub F_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'バージョンアップ時の処理
        Net.WebRequest.DefaultWebProxy = Nothing
        ' S_UpGrade marks that stored settings still need My.Settings.Upgrade; the flag is cleared
        ' and saved so this runs once, and any failure resets settings to their defaults before
        ' saving.
        If My.Settings.S_UpGrade = True Then
            Try
                My.Settings.Upgrade()
                My.Settings.S_UpGrade = False
                My.Settings.Save()
            Catch ex As Exception
                My.Settings.Reset()
                My.Settings.Save()
            End Try
        End If

        'RunInfoファイル処理
        If IO.File.Exists(RunInfo) = False Then
            ' The file holds one line "date,times,characters"; a new file starts today at zero,
            ' the same layout RunCount rewrites.
            Dim w As New System.IO.StreamWriter(RunInfo, True)
            w.WriteLine(Today & ",0,0") '末尾に追加書きする
            w.Close()
        Else
            ' Counts are restored only when the stored date equals CStr(Today), so a file from an
            ' earlier day is ignored here.
            Dim RunRead As String = My.Computer.FileSystem.ReadAllText(RunInfo)
            Dim RunS() As String = Split(RunRead, ",")
            If CStr(Today) = RunS(0) Then
                RunTimes = CInt(RunS(1))
                RunCharacter = CInt(RunS(2))
            End If
        End If

        '初回スタートの設定開始
        If My.Settings.S_TRA1_To = "" Then
            ' First start: the UI culture's two-letter prefix ("ja-JP" gives "ja") is matched
            ' against the first two characters of each row; the first match sets both the
            ' translation and web page targets, and if the last row also misses, both fall back to
            ' "en".
            Dim L() As String = Split(My.Settings.S_LanguageCode, vbCrLf)
            For L1 As Integer = 0 To L.Count - 1
                If Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2) = Mid(L(L1), 1, 2) Then
                    My.Settings.S_TRA1_To = Mid(L(L1), 1, 2)
                    My.Settings.S_URL_To = Mid(L(L1), 1, 2)
                    Exit For
                ElseIf L1 = L.Count - 1 Then
                    My.Settings.S_TRA1_To = "en"
                    My.Settings.S_URL_To = "en"
                End If
            Next

            ' The secondary target must differ from the primary so that the sub-translation rule
            ' can fire: English users get "de" and everyone else "en".
            If My.Settings.S_TRA1_To = "en" Then
                My.Settings.S_TRA2_To = "de"
            Else
                My.Settings.S_TRA2_To = "en"
            End If

            ' The settings form opens so the user can review these first-start choices.
            Setting.Show()
        End If

        '(旧）ユーザー登録
        Me.Visible = False
        ' Registered users supply their own client credentials for the token request; otherwise
        ' Client_ID and Client_Secret keep their existing values.
        If My.Settings.S_Regist Then
            Client_ID = My.Settings.S_client_id
            Client_Secret = My.Settings.S_client_secret
        End If

        'トークン取得
        GetToken()

        '各言語のデータを取得
        Try
            'Language Codeを作成
            Dim LangStr() As String = GetLanguages.Split(",")
            ' Each service list comes back as one comma-separated string; on failure these are
            ' empty or Nothing, and the resulting exception lands in the catch below.
            Dim SpeakStr() As String = GetLanguagesForSpeak.Split(",")

            Dim NameEnStr() As String = GetLanguagesNames("en").Split(",")
            Dim NameJaStr() As String = GetLanguagesNames("ja").Split(",")
            Dim NameCnStr() As String = GetLanguagesNames("zh-chs").Split(",")

            Dim LMake As String = ""    'データ作成変数

            ' One row per translatable code; the speak column is filled only when the code
            ' appears, ignoring case, in the speak list. A code with speech gives "fr,fr," plus
            ' three names, and a code without speech leaves the second field empty.
            For L1 As Integer = 0 To LangStr.Count - 1
                LMake = LMake & LangStr(L1) & ","
                For L2 As Integer = 0 To SpeakStr.Count - 1
                    If LCase(LangStr(L1)) = LCase(SpeakStr(L2)) Then
                        LMake = LMake & SpeakStr(L2)
                    End If
                Next
                ' The three name arrays are indexed by the code's position, so the name lists must
                ' come back in the same order and length; a shorter list throws and the catch
                ' restores the default table.
                LMake = LMake & "," & NameJaStr(L1) & "," & NameCnStr(L1) & "," & NameEnStr(L1) & vbCrLf
            Next
            ' Mid drops the trailing vbCrLf, two characters, and the "all" row, with an empty
            ' speak column, is put first as the automatic-detection choice.
            LMake = "all,,[自動検出],[自动检测],[Automatic detection]" & vbCrLf & Mid(LMake, 1, Len(LMake) - 2)
            My.Settings.S_LanguageCode = LMake

        Catch ex As Exception
            ' Any failure, such as a missing token, a network error or mismatched lists, restores
            ' the setting's default table.
            My.Settings.S_LanguageCode = My.Settings.Properties("S_LanguageCode").DefaultValue
        End Try
        My.Settings.Save()

        '通知タスク用アイコンを起動
        If My.Settings.S_Enable = False Then
            ' Disabled shows the stop icon whatever the mute state; enabled shows mute or start.
            ' TSMI_Enable_Click and TSMI_Mute_Click keep the same mapping.
            TaskMenu.Icon = My.Resources.task_stop
        Else
            If My.Settings.S_Mute = True Then
                TaskMenu.Icon = My.Resources.task_mute
            Else
                TaskMenu.Icon = My.Resources.task_start
            End If
        End If

        '前回実行した場合、音声ファイルを削除(起動時)
        IO.File.Delete(Path.GetTempPath & "\OriginalSpeakData.wav")
        ' Removes audio left by an earlier run; File.Delete does nothing when the file is absent.
        IO.File.Delete(Path.GetTempPath & "\TranslateSpeakData.wav")

        'タイマー開始
        T_Chain.Start()
    End Sub

    ''' <summary>
    ''' Each MCI device is closed before its file is deleted, because an open device keeps the file
    ''' in use.
    ''' </summary>
    Private Sub F_Main_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '音声ファイル開放
        Dim MCIBUFF As String = "close """ & Path.GetTempPath & "\OriginalSpeakData.wav"""
        Dim tmp As String = ""
        mciSendString(MCIBUFF, tmp, Nothing, Nothing)
        MCIBUFF = "close """ & Path.GetTempPath & "\TranslateSpeakData.wav"""
        tmp = ""
        mciSendString(MCIBUFF, tmp, Nothing, Nothing)
        IO.File.Delete(Path.GetTempPath & "\OriginalSpeakData.wav")
        IO.File.Delete(Path.GetTempPath & "\TranslateSpeakData.wav")
        T_Chain.Stop()
    End Sub

    Private Sub T_Token_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_Token.Tick
        ' The refresh runs off the UI thread; GetToken writes the shared token field directly.
        BW_GetToken.RunWorkerAsync()
    End Sub

    Private Sub BW_GetToken_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BW_GetToken.DoWork
        GetToken()
    End Sub

    ''' <summary>
    ''' A translation runs only on a second copy of the same text within the copy interval; the
    ''' first copy just records the text and time. After the rule is chosen, the text is translated
    ''' and then copied, shown in the panel, announced and spoken as that rule's flags say.
    ''' </summary>
    Private Sub OnClipBoardChanged(ByVal sender As Object, ByVal args As ClipboardEventArgs)

        '他アプリ専用のコピーか否か（Pixiv対策）
        If chain = True Then
            ' T_Chain_Tick sets chain before it re-registers the viewer, so the next clipboard
            ' event is dropped here.
            chain = False     'フラグを戻して
            Exit Sub          'イベントを終了する
        End If

        '処理開始
        Dim CKey As String = ""
        If Clipboard.ContainsText Then
            CKey = Clipboard.GetText

            '初回チェック
            If My.Settings.S_Enable = False Then Exit Sub  '無効なら終了
            ' CCopy is False only right after this program's own SetText; the flag is re-armed and
            ' ClpBrd cleared so the written translation is not taken as a new first copy.
            If CCopy = False Then      'プログラムからのコピーなら
                CCopy = True
                ClpBrd = ""
                Exit Sub
            End If

            'フラグ初期化
            Dim WRun As Boolean = False  '前後文字列チェック用フラグ
            Dim Copy As Boolean = False  'コピーするかフラグ
            Dim Notif As Boolean = False 'ウィンドウ表示フラグ
            Dim Window As Boolean = False    'ウィンドウを開くか

            '2重コピーチェック
            Dim Interval As Integer = My.Settings.S_CopyInterval
            ' An interval of 0 means 3600000 ms, one hour.
            If Interval = 0 Then
                Interval = 3600000
            End If
            Dim RunT As Integer = GetTickCount
            '建て揃えチェック
            If RunT - CopyTime >= Interval Or RunT - CopyTime < 50 Then
                way = True
                ClpBrd = CKey
                CopyTime = GetTickCount
                Exit Sub
            Else
                'キーチェック
                If way = False Or ClpBrd <> CKey Then
                    ' Moving CopyTime back by Interval makes the next copy a first copy: CopyTime
                    ' 50000 becomes 49000, and a copy at 50300 then differs by 1300, which is at
                    ' least 1000.
                    CopyTime = CopyTime - Interval
                    Exit Sub
                End If
                ' When the last translation ran within the interval, CopyTime 0 and an empty
                ' ClpBrd make the following copy start over as a first copy.
                If RunT - CopyRunTime <= Interval Then  '一度動いただけで止まらないように
                    CopyTime = 0      '処理後も２度手間がかからないように
                    ClpBrd = ""       '更新します
                End If
            End If

            'URL文字なら遷移（判断はhttp://から）
            If Mid(CKey, 1, 7) = "http://" And Not CKey.Contains(vbCrLf) Then
                ' Any result but Cancel opens the page through the web page translator in S_URL_To.
                If F_URL.ShowDialog() = DialogResult.Cancel Then Exit Sub
                Process.Start(WebPageTranslator(CKey, My.Settings.S_URL_To))
                Exit Sub
            ElseIf Mid(CKey, 1, 8) = "https://" And Not CKey.Contains(vbCrLf) Then
                ' https addresses are refused with a balloon in the UI language; text that spans
                ' several lines falls through to translation even when it starts with a scheme.
                Dim Lang As String = Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
                If Lang = "ja" Then
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "保護されたウェブページは翻訳できません...", ToolTipIcon.Error)
                ElseIf Lang = "zh" Then
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "不能翻译的受保护的页...", ToolTipIcon.Error)
                Else
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "Cannot translate a Web page protected...", ToolTipIcon.Error)
                End If
                Exit Sub
            End If

            'トークンない場合は終了
            If token = "" Then GetToken()
            ' One retry with a fresh token before giving up.
            If token = "" Then
                Dim Lang As String = Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
                If Lang = "ja" Then
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "接続できませんでした...", ToolTipIcon.Error)
                ElseIf Lang = "zh" Then
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "无法连接...", ToolTipIcon.Error)
                Else
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "Connect failure...", ToolTipIcon.Error)
                End If
                Exit Sub
            End If

            '未登録時の文字数制限突破時は終了
            If My.Settings.S_Regist = False And RunCount(Len(CKey)) = False Then
                Dim Lang As String = Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
                If Lang = "ja" Then
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "未登録時の利用制限" & vbCrLf & "（利用制限: 300文字／回、3000文字/日）", ToolTipIcon.Error)
                ElseIf Lang = "zh" Then
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "使用未经注册的限制" & vbCrLf & "（使用限制：300字/次，3000字符/天）", ToolTipIcon.Error)
                Else
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "Use limitation of unregistered" & vbCrLf & "(Use limit:300 characters/times, 3000 characters/day)", ToolTipIcon.Error)
                End If
                Exit Sub
            End If

            '文字数制限解消後登録未済で翻訳文字数が超過した時終了
            If LenB(CKey) > 1700 Then
                Dim Lang As String = Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
                If Lang = "ja" Then
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "文章が長すぎます...", ToolTipIcon.Error)
                ElseIf Lang = "zh" Then
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "句子长度太...", ToolTipIcon.Error)
                Else
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "Sentence is too many...", ToolTipIcon.Error)
                End If
                Exit Sub
            End If

            '条件チェック開始
            Dim T_to As String
            ' Detect returns "" on failure; with S_TRA1_From "all" and a nonempty target, the
            ' first rule below still matches.
            Dim T_fromAns As String = Detect(Trim(CKey))

            ' Example with rule 1 "all" to "ja" and rule 2 "en": Japanese text detected as "ja"
            ' skips the first branch because the target equals the source, and skips the second
            ' because "all" is not "ja". With S_SubTrans on, the third branch then translates it
            ' to English.
            If My.Settings.S_TRA1_From = "all" And My.Settings.S_TRA1_To <> T_fromAns Then
                WRun = True
                Speak = My.Settings.S_TRA1_Speak
                Copy = My.Settings.S_TRA1_Copy
                Notif = My.Settings.S_TRA1_Notif
                Window = My.Settings.S_TRA1_Window
                T_to = My.Settings.S_TRA1_To
            ElseIf My.Settings.S_TRA1_From = T_fromAns Then
                WRun = True
                Speak = My.Settings.S_TRA1_Speak
                Copy = My.Settings.S_TRA1_Copy
                Notif = My.Settings.S_TRA1_Notif
                Window = My.Settings.S_TRA1_Window
                T_to = My.Settings.S_TRA1_To
            ElseIf My.Settings.S_SubTrans = True And My.Settings.S_TRA1_To = T_fromAns And My.Settings.S_TRA2_To <> T_fromAns Then
                WRun = True
                Speak = My.Settings.S_TRA2_Speak
                Copy = My.Settings.S_TRA2_Copy
                Notif = My.Settings.S_TRA2_Notif
                Window = My.Settings.S_TRA2_Window
                T_to = My.Settings.S_TRA2_To
            Else
                Exit Sub
            End If

            '翻訳処理
            Dim T_chgAns As String = TextConv(RunTrans(T_fromAns, T_to, CKey))

            '翻訳が空の時終了
            If T_chgAns = "" Then
                Dim Lang As String = Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
                If Lang = "ja" Then
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "翻訳に失敗しました...", ToolTipIcon.Error)
                ElseIf Lang = "zh" Then
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "转换失败...", ToolTipIcon.Error)
                Else
                    TaskMenu.ShowBalloonTip(3000, "ClipBoard Translator", "Translation failure...", ToolTipIcon.Error)
                End If
                Exit Sub
            End If

            'エラーで無い時コピーする場合クリックボードにコピーする
            If Copy = True And Mid(T_chgAns, 1, 14) <> "Error Message:" Then
                way = False     'キーだけ同じだったらNGにします
                CCopy = False   'コピーフラグ
                CopyRunTime = RunT 'コピー実施時間（２度手間防止用）
                Clipboard.SetText(T_chgAns)
            End If

            '結果パネルを表示（前回パネル経由の場合は表示しない）
            If Window = True And F_Result.Visible = False Then
                F_Result.TopMost = True
                F_Result.Show()
                F_Result.TopMost = My.Settings.S_PanelTop
            End If

            'パネルを初期化
            PanelReset()

            'パネル表示実施
            F_Result.TabControl1.SelectTab(1)
            F_Result.TB_Original.Text = TextConv(CKey)
            ' The Tag properties keep the language codes next to their texts.
            F_Result.TB_Original.Tag = T_fromAns
            F_Result.TB_Translated.Text = T_chgAns
            F_Result.TB_Translated.Tag = T_to

            '再生ファイル消去
            Dim MCIBUFF As String = "close """ & Path.GetTempPath & "\TranslateSpeakData.wav"""
            Dim tmp As String = ""
            mciSendString(MCIBUFF, tmp, Nothing, Nothing)
            IO.File.Delete(Path.GetTempPath & "\TranslateSpeakData.wav")

            '画面通知があれば実施（上部クライアント領域）
            If Notif = True Then
                ' The balloon title names source and target through Setting.LangCheck.
                TaskMenu.ShowBalloonTip(5000, "ClipBoard Translator [" & Setting.LangCheck(T_fromAns, False) & "]>[" & Setting.LangCheck(T_to, False) & "]", T_chgAns, ToolTipIcon.None)
            End If

            '翻訳データが読み上げ可能ならボタンを代える
            If F_Result.CheckSpeak(T_to) <> "" Then
                F_Result.PB_Play.Visible = True
                F_Result.PB_NoPlay.Visible = False
            Else
                F_Result.PB_NoPlay.Visible = True
                F_Result.PB_Play.Visible = False
            End If

            '翻訳データが読み上げ可能ならば読み上げる
            If Speak = True And My.Settings.S_Mute = False And F_Result.CheckSpeak(T_to) <> "" Then
                ' The panel's play handler is called directly, with Nothing for sender and
                ' arguments.
                F_Result.PB_Play_Click(Nothing, Nothing)
            End If
        End If

    End Sub

#End Region

    '-----ファンクション------------------------------------------------------------------------------------------------------------------------------------------------------------

#Region "==結果表示追加"

    '結果パネルをリセット(クリア・表示アイコン)
    Public Sub PanelReset()
        ' While the panel is hidden, nothing is cleared, audio included.
        If F_Result.Visible = False Then Exit Sub
        '前回実行した場合、音声ファイルを削除
        Dim MCIBUFF As String = "close """ & Path.GetTempPath & "\OriginalSpeakData.wav"""
        Dim tmp As String = ""
        mciSendString(MCIBUFF, tmp, Nothing, Nothing)
        MCIBUFF = "close """ & Path.GetTempPath & "\TranslateSpeakData.wav"""
        tmp = ""
        mciSendString(MCIBUFF, tmp, Nothing, Nothing)
        IO.File.Delete(Path.GetTempPath & "\OriginalSpeakData.wav")
        IO.File.Delete(Path.GetTempPath & "\TranslateSpeakData.wav")

        '各文字列を初期化
        F_Result.TB_Original.Text = ""
        F_Result.TB_Original.Tag = ""
        F_Result.TB_Translated.Text = ""
        F_Result.TB_Translated.Tag = ""

        '読み上げボタンを初期化実施（後で翻訳データチェックで戻す）
        F_Result.PB_Play.Visible = True
        ' Play is shown by default; OnClipBoardChanged then switches to the no-play button when
        ' the target cannot be spoken.
        F_Result.PB_Play.Tag = ""
        F_Result.PB_Pause.Visible = False
        F_Result.PB_Stop.Visible = False
        F_Result.HB_Position.Visible = False
        F_Result.HB_Position.Value = 0

        '翻訳言語列初期化
        F_Result.CB_TraLang.Text = Setting.LangCheck("all", False)

    End Sub

#End Region

#Region "==翻訳エンジン"
    '言語リストの取得（microsoft形式の文字列返し）
    Public Function GetLanguages() As String
        ' The reply is an XML string array. The text after the first ">" is kept (IndexOf is
        ' 0-based and Mid 1-based, hence +2), "<string>" is removed, each "</string>" becomes a
        ' comma, and everything from the next "<" is cut along with the final comma.
        ' "<Array...><string>en</string><string>ja</string></Array...>" becomes "en,ja". Returns
        ' "" on any failure.
        Dim url As String = My.Settings.S_TranslatorURL & "/V2/Http.svc/GetLanguagesForTranslate"
        Dim wc As New WebClient()
        wc.Headers.Add("Authorization:" + token)
        Try
            'データ取得・変換
            Dim SData As Byte()
            SData = wc.DownloadData(url)
            Dim Utf8 As System.Text.Encoding = System.Text.Encoding.UTF8
            Dim T_Str As String = Utf8.GetString(SData)
            T_Str = Mid(T_Str, T_Str.IndexOf(">") + 2)
            T_Str = Replace(T_Str, "<string>", "")
            T_Str = Replace(T_Str, "</string>", ",")
            T_Str = Mid(T_Str, 1, T_Str.IndexOf("<") - 1)

            '戻り
            Return T_Str
        Catch ex As Exception
            Return ""
        Finally
            wc.Dispose()
        End Try

    End Function

    '各言語の名称を取得
    Public Function GetLanguagesNames(ByVal lang As String) As String
        ' The reply lists one name per line; each vbCrLf becomes a comma and the last character is
        ' dropped. Returns Nothing on failure, which makes the caller's Split throw.
        Dim url As String = My.Settings.S_TranslatorURL & "/V1/Http.svc/GetLanguageNames"
        Dim wc As New WebClient()
        wc.Headers.Add("Authorization:" + token)
        Try
            Dim SData As Byte()
            SData = wc.DownloadData(url & "?locale=" & lang)
            Dim Utf8 As System.Text.Encoding = System.Text.Encoding.UTF8
            Dim LangWork As String = Utf8.GetString(SData)
            LangWork = Replace(LangWork, vbCrLf, ",")
            Return Mid(LangWork, 1, Len(LangWork) - 1)
        Catch ex As Exception
            Return Nothing
        Finally
            wc.Dispose()
        End Try
    End Function

    '読み上げできる言語リストの取得
    Public Function GetLanguagesForSpeak() As String
        ' The speak list uses the same XML layout and the same parsing as GetLanguages.
        Dim url As String = My.Settings.S_TranslatorURL & "/V2/Http.svc/GetLanguagesForSpeak"
        Dim wc As New WebClient()
        wc.Headers.Add("Authorization:" + token)
        Try
            'データ取得・変換
            Dim SData As Byte()
            SData = wc.DownloadData(url)
            Dim Utf8 As System.Text.Encoding = System.Text.Encoding.UTF8
            Dim T_Str As String = Utf8.GetString(SData)
            T_Str = Mid(T_Str, T_Str.IndexOf(">") + 2)
            T_Str = Replace(T_Str, "<string>", "")
            T_Str = Replace(T_Str, "</string>", ",")
            T_Str = Mid(T_Str, 1, T_Str.IndexOf("<") - 1)

            '戻り
            Return T_Str
        Catch ex As Exception
            Return ""
        Finally
            wc.Dispose()
        End Try
    End Function

    '翻訳処理
    Public Function RunTrans(ByVal T_from As String, ByVal T_to As String, ByVal T_text As String) As String

        '1700byteを超える場合は打ち切り
        If LenB(T_text) > 1700 Then T_text = Mid(T_text, 1, 1700)

        '処理開始
        Dim url As String = My.Settings.S_TranslatorURL & "/V2/Http.svc/Translate"
        Dim wc As New WebClient()
        wc.Headers.Add("Authorization:" + token)
        Try

            '翻訳処理
            Dim SData As Byte()
            ' The text is cut to 1700 before sending. Everything after the first ">" is kept and
            ' the closing tag removed, so "<string ...>Hallo</string>" yields "Hallo".
            SData = wc.DownloadData(url & "?text=" & URLChange(T_text) & "&from=" & T_from & "&to=" & T_to)
            Dim Utf8 As System.Text.Encoding = System.Text.Encoding.UTF8
            Dim info As String = Utf8.GetString(SData)
            info = Mid(info, info.IndexOf(">") + 2)
            info = Replace(info, "</string>", "")
            Return TextConv(info)

        Catch ex As Exception
            ' The "Error Message:" prefix is what OnClipBoardChanged checks before copying a
            ' result.
            Return "Error Message:" & ex.Message
        Finally
            wc.Dispose()
        End Try

    End Function

    '文字列の言語を検知
    Public Function Detect(ByVal T_text As String) As String
        Dim url As String = My.Settings.S_TranslatorURL & "/V2/Http.svc/Detect"
        Dim wc As New WebClient()
        wc.Headers.Add("Authorization:" + token)

        Try
            Dim SData As Byte()
            ' The text goes through TextConv and URLChange before being placed in the query.
            SData = wc.DownloadData(url & "?appId=&text=" & URLChange(TextConv(T_text)))

            Dim Utf8 As System.Text.Encoding = System.Text.Encoding.UTF8
            Dim info As String = Utf8.GetString(SData)
            info = Mid(info, info.IndexOf(">") + 2)
            info = Replace(info, "</string>", "")

            'チェンイーグ問題がらみの追加コード
            If Mid(info, 1, 2) = "zh" AndAlso Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2) = "ja" _
                AndAlso T_text = StrConv(T_text, VbStrConv.Narrow) Then
                ' Any "zh" result becomes "ja" when the UI is Japanese and VbStrConv.Narrow leaves
                ' the text unchanged, that is, when it holds no wide characters that narrowing
                ' converts.
                info = "ja"
            End If
            Return TextConv(info)

        Catch ex As Exception
            Return ""
        Finally
            wc.Dispose()
        End Try
    End Function

    '音声ファイル作成(エラー時は表示言語または英語ボイスで）
    Public Function GetSpeakData(ByVal SText As String, ByVal SLang As String, ByVal SWay As Byte) As Boolean
        ' "&" becomes " and " so the spoken text keeps the word.
        SText = Replace(SText, "&", " and ")

        Dim url As String = My.Settings.S_TranslatorURL & "/V2/Http.svc/Speak"
        Dim wc As New WebClient()
        wc.Headers.Add("Authorization:" + token)
        Dim fs As FileStream
        Dim SpeakData As Byte()
        Dim msg As String
        Dim MCIBUFF As String
        Dim tmp As String

        '書き込みwavepath
        If SWay = 0 Then
            msg = Path.GetTempPath & "\OriginalSpeakData.wav"
        Else
            msg = Path.GetTempPath & "\TranslateSpeakData.wav"
        End If
        Cursor.Current = Cursors.WaitCursor

        Try
            ' The download comes first, so a failed request leaves the existing file untouched
            ' until the catch writes its replacement.
            SpeakData = wc.DownloadData(url & "?appid=&text=" & URLChange(TextConv(SText)) & "&language=" & SLang & "&options=" & My.Settings.S_SpeakQuality)

            '音声ファイルがひらかれていた場合は閉じる
            MCIBUFF = "close """ & msg & """"
            tmp = ""
            mciSendString(MCIBUFF, tmp, Nothing, Nothing)
            IO.File.Delete(msg)

            '音声ファイル作成処理
            fs = New FileStream(msg, FileMode.Create, FileAccess.Write)
            fs.Write(SpeakData, 0, SpeakData.Length)
            fs.Close()
            wc.Dispose()

            '音声ファイルを再生可能に
            MCIBUFF = "open """ & msg & """"
            tmp = ""
            mciSendString(MCIBUFF, tmp, Nothing, Nothing)
            GetSpeakData = True

        Catch ex As Exception  'サービス不可などの場合には英語から他の言語へ

            '言語リストの取得
            Dim L() As String = Split(My.Settings.S_LanguageCode, vbCrLf)
            For L1 As Integer = 0 To L.Count - 1
                Dim L2() As String = Split(L(L1), ",")
                ' Rows with an empty speak column, such as "all", never match; the last row still
                ' falls back to English.
                If L2(1) <> "" AndAlso Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2) = Mid(L2(1), 1, 2) Then
                    '音声データの作成
                    SpeakData = wc.DownloadData(url & "?appid=&text=" & URLChange(ex.Message) & "&language=" & L2(1) & "&options=" & My.Settings.S_SpeakQuality)
                    Exit For
                ElseIf L1 = L.Count - 1 Then
                    SpeakData = wc.DownloadData(url & "?appid=&text=" & URLChange(ex.Message) & "&language=en&options=" & My.Settings.S_SpeakQuality)
                    Exit For
                End If
            Next

            '音声ファイル作成処理
            fs = New FileStream(msg, FileMode.Create, FileAccess.Write)
            fs.Write(SpeakData, 0, SpeakData.Length)
            fs.Close()
            wc.Dispose()

            '音声ファイルを再生可能に
            MCIBUFF = "open """ & msg & """"
            tmp = ""
            mciSendString(MCIBUFF, tmp, Nothing, Nothing)
            GetSpeakData = False
        End Try

        ' Restores the wait cursor set before the download.
        Cursor.Current = Cursors.Default
    End Function

    '文字列を変換する（改行コード、HMLコードなど除去）
    Public Function TextConv(ByVal html As String) As String
        ' Decodes the character references the service returns, turning line-break references into
        ' vbCrLf and tabs into four spaces.
        html = Replace(html, "&#xD;", vbCrLf)
        html = Replace(html, "&#xA;", vbCrLf)
        html = Replace(html, "&#x20;", " ")
        html = Replace(html, "&#x9;", "    ")
        html = Replace(html, "&amp;", "&")
        html = Replace(html, "&lt;", "<")
        html = Replace(html, "&gt;", ">")

        ' One pass replaces non-overlapping runs, so three breaks become two and four become
        ' three.
        html = Replace(html, vbCrLf & vbCrLf & vbCrLf, vbCrLf & vbCrLf)
        ' Strips leading breaks and spaces; each pass shortens the string, and on "" Mid returns
        ' "", which ends the loop.
        Do Until Mid(html, 1, 2) <> vbCrLf
            html = Trim(Mid(html, 3))
        Loop

        Do Until Mid(html, 1, 1) <> vbCr
            html = Trim(Mid(html, 2))
        Loop

        Do Until Mid(html, 1, 1) <> vbLf
            html = Trim(Mid(html, 2))
        Loop

        Return Trim(html)
    End Function
#End Region

#Region "==通知タスク処理／フォームデータ"

    '閉じる
    Private Sub TSMI_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMI_Exit.Click
        ' Hiding the tray icon first is what lets FormClosing allow the close.
        TaskMenu.Visible = False
        Me.Close()
    End Sub

    '表示されている場合は消去
    Private Sub F_Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While the tray icon is visible the close is cancelled and the form only hidden, so only
        ' the Exit menu item ends the program.
        Me.Visible = False
        If TaskMenu.Visible = False Then Exit Sub
        e.Cancel = True
    End Sub

    '環境設定
    Private Sub TSMI_Setting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMI_Setting.Click
        Setting.TopMost = True
        Setting.Show()
        Setting.TopMost = False
    End Sub

    '通知をクリックした時の処理
    Private Sub TaskMenu_BalloonTipClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles TaskMenu.BalloonTipClicked
        ' Ignored without a token. Under "Speak/Stop", a rule with Speak on is taken as playing
        ' and paused, otherwise playback starts unless muted; under "Copy", CCopy False makes the
        ' clipboard handler skip this write.
        If token = "" Then Exit Sub
        If My.Settings.S_NotifClick = "Speak/Stop" And Speak = True Then
            F_Result.PB_Pause_Click(Nothing, Nothing)
        ElseIf My.Settings.S_NotifClick = "Speak/Stop" And My.Settings.S_Mute = False Then
            F_Result.PB_Play_Click(Nothing, Nothing)
        ElseIf My.Settings.S_NotifClick = "Copy" Then
            CCopy = False
            Clipboard.SetText(F_Result.TB_Translated.Text)
        ElseIf My.Settings.S_NotifClick = "Show Translation Panel" Then
            F_Result.TabControl1.SelectTab(1)
            F_Result.Show()
        End If
    End Sub

    '通知タスクをクリックした時の処理
    Private Sub TaskMenu_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TaskMenu.MouseClick
        ' A left click opens the result panel, or the second tab of the settings form when there
        ' is no token.
        If e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub
        If token = "" Then
            Setting.TabControl1.SelectTab(1)
            Setting.TopMost = True
            Setting.Show()
            Setting.TopMost = False
            Exit Sub
        End If
        F_Result.TopMost = True
        F_Result.Show()
        F_Result.TopMost = My.Settings.S_PanelTop
    End Sub

    Private Sub TSMI_Enable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMI_Enable.Click
        ' Toggles the enable flag, updates the icon by the same mapping as startup, and saves at
        ' once.
        If My.Settings.S_Enable = True Then
            My.Settings.S_Enable = False
            TaskMenu.Icon = My.Resources.task_stop
        Else
            My.Settings.S_Enable = True
            If My.Settings.S_Mute = True Then
                TaskMenu.Icon = My.Resources.task_mute
            Else
                TaskMenu.Icon = My.Resources.task_start
            End If
        End If
        My.Settings.Save()
    End Sub

    Private Sub CMS_Menu_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMS_Menu.Opening
        TSMI_Enable.Checked = My.Settings.S_Enable
        TSMI_Mute.Checked = My.Settings.S_Mute
        ' Enabling is greyed out without a token, since no translation can run.
        If token = "" Then
            TSMI_Enable.Enabled = False
        Else
            TSMI_Enable.Enabled = True
        End If
    End Sub

    Private Sub TSMI_Mute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_Mute.Click
        ' Toggles mute; the stop icon stays while the program is disabled.
        If My.Settings.S_Mute = True Then
            My.Settings.S_Mute = False
            If My.Settings.S_Enable = True Then
                TaskMenu.Icon = My.Resources.task_start
            Else
                TaskMenu.Icon = My.Resources.task_stop
            End If
        Else
            My.Settings.S_Mute = True
            If My.Settings.S_Enable = True Then
                TaskMenu.Icon = My.Resources.task_mute
            Else
                TaskMenu.Icon = My.Resources.task_stop
            End If
        End If
        My.Settings.Save()
    End Sub

#End Region

#Region "==プログラムバージョンアップチェック"
    ''' <summary>
    ''' Posts a client-credentials form and cuts the token out of the JSON reply. The cut starts 15
    ''' characters after "access_token" to skip the quote, colon and quote, then drops the three
    ''' characters before "expires_in". {"access_token":"abc","expires_in":"600"} yields "abc", so
    ''' expires_in must follow the token. Any failure leaves token "".
    ''' </summary>
    Public Sub GetToken()
        Dim url As String = My.Settings.S_TokenURL
        Dim wc As New WebClient()
        Dim pv As New NameValueCollection()
        pv.Add("client_id", Client_ID)
        pv.Add("client_secret", Client_Secret)
        pv.Add("scope", "http://api.microsofttranslator.com")
        pv.Add("grant_type", "client_credentials")

        Try
            Dim responseBytes As Byte() = wc.UploadValues(url, pv)
            Dim responseStr As String = Trim(System.Text.Encoding.UTF8.GetString(responseBytes))
            responseStr = Mid(responseStr, responseStr.IndexOf("access_token") + 16)
            responseStr = Mid(responseStr, 1, responseStr.IndexOf("expires_in") - 3)
            token = "Bearer " & responseStr
        Catch ex As Exception
            token = ""
        Finally
            wc.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' The version file is split on "-----": part 0 is "major.minor", compared with the running
    ''' version ("1.5" matches version 1.5.x). Part 1 is common text, and parts 2, 3 and 4 are the
    ''' Japanese, Chinese and English notes shown in the Version form.
    ''' </summary>
    Private Sub TSM_CheckUpdates_Click(sender As Object, e As EventArgs) Handles TSM_CheckUpdates.Click
        'URLの設定
        Dim vwork As String = ""
        Dim versionURL As String = My.Settings.S_VersionURL

        'HTTPを開始
        Dim request As HttpWebRequest = HttpWebRequest.Create(versionURL)
        request.Timeout = 15000 'タイムアウト時間15秒 
        Dim response As HttpWebResponse = Nothing

        Try
            Cursor.Current = Cursors.WaitCursor
            response = DirectCast(request.GetResponse(), HttpWebResponse)
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            Dim objResStream As System.IO.Stream = response.GetResponseStream()
            Dim srResStream As New System.IO.StreamReader(objResStream, enc)
            vwork = srResStream.ReadToEnd()
            srResStream.Close()

        Catch ex As Exception
            F_Result.TopMost = False
            Dim curlang As String = Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
            If curlang = "ja" Then
                MsgBox("接続できませんでした...", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Clipboard Translator")
            ElseIf curlang = "zh" Then
                MsgBox("无法连接...", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Clipboard Translator")
            Else
                MsgBox("Connect failure...", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Clipboard Translator")
            End If
            F_Result.TopMost = My.Settings.S_PanelTop
            ' While the tray icon is visible, FormClosing turns this close into hiding the form.
            Me.Close()
            Exit Sub
        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
            Cursor.Current = Cursors.Default
        End Try

        'データ解析
        Dim splitword As String = "-----"
        Dim data() As String = Split(vwork, splitword)

        If Trim(Replace(data(0), vbCrLf, "")) = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor Then
            F_Result.TopMost = False
            Dim curlang As String = Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
            If curlang = "ja" Then
                MsgBox("最新バージョンです!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "ClipBoard Translator")
            ElseIf curlang = "zh" Then
                MsgBox("最新版本的!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "ClipBoard Translator")
            Else
                MsgBox("You're up to date!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "ClipBoard Translator")
            End If
            F_Result.TopMost = My.Settings.S_PanelTop
        Else
            If Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2) = "ja" Then
                Version.TB_Text.Text = Replace(data(1), vbCrLf, "") & data(2)
            ElseIf Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2) = "zh" Then
                Version.TB_Text.Text = Replace(data(1), vbCrLf, "") & data(3)
            Else
                Version.TB_Text.Text = Replace(data(1), vbCrLf, "") & data(4)
            End If
            Version.Show()
        End If
    End Sub
#End Region

#Region "==連携ツール"
    '連携ツール
    'ページ翻訳
    Public Function WebPageTranslator(ByVal url As String, ByVal lang As String) As String
        ' An empty "from" leaves the source language to the service; the page address is escaped
        ' with Uri.EscapeDataString so that it fits in a single query value.
        Return "http://www.microsofttranslator.com/bv.aspx?from=&to=" & lang & "&a=" & Uri.EscapeDataString(url)
    End Function

    'URLにアポストロフィーなどが入りこんだ場合に対策 
    Public Function URLChange(ByVal url As String) As String
        ' '&' is sent as a full-width ampersand. encodeURIComponent escapes the rest of the query
        ' value, '+' and '#' included, so that nothing in it ends or splits the value.
        url = Replace(url, "&", "＆")
        ' Late-bound COM call into the script control's JScript engine; "a b" encodes as "a%20b".
        ' The component must be registered on the machine.
        Dim vbs = CreateObject("MSScriptControl.ScriptControl")
        vbs.Language = "JScript"
        Dim js = vbs.CodeObject
        URLChange = js.encodeURIComponent(url)
        js = Nothing
        vbs = Nothing
    End Function

    Public Function LenB(ByVal stTarget As String) As Integer
        ' Shift_JIS byte count: ASCII takes 1 byte and full-width Japanese 2, so "abcあ" counts 5.
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

#End Region

#Region "終了後コピー管理"

    ''' <summary>
    ''' A new day resets both counters. A single text over 300 characters, or one that would push
    ''' the day past 3000, is refused without being counted: 2800 used plus 250 new is 3050, so it
    ''' returns False. On success the counts go up and RunInfo is overwritten in the layout
    ''' F_Main_Load reads back.
    ''' </summary>
    Public Function RunCount(ByVal RChara As Integer) As Boolean
        '日付チェック(日付が異なる場合はカウントを初期化）
        If CStr(Today) <> RunDay Then
            RunDay = Today
            RunTimes = 0
            RunCharacter = 0
        End If

        If RunCharacter + RChara > 3000 Or RChara > 300 Then
            Return False
        Else
            RunTimes = RunTimes + 1
            RunCharacter = RunCharacter + RChara
            Dim w As New System.IO.StreamWriter(RunInfo, False)
            w.WriteLine(RunDay & "," & RunTimes & "," & RunCharacter) '上書きする
            w.Close()
            Return True
        End If
    End Function

#End Region

    ''' <summary>
    ''' Re-registers this form with the clipboard viewer on each tick, setting chain first so that
    ''' the next clipboard event is ignored.
    ''' </summary>
    Private Sub T_Chain_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_Chain.Tick
        '自分をチェーンに入れる
        chain = True
        MyClipboardViewer.SetClipboardViewer(Me.Handle)
    End Sub
End Class
