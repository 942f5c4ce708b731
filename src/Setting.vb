' Loads and saves the options of a settings window. On load, the language list in S_LanguageCode
' is parsed into four combo boxes, the stored values from My.Settings are shown, and the current
' user's Run registry key sets the startup box. Button1 can first request an access token with the
' typed credentials, then writes the controls back to My.Settings, saves, and adds or removes the
' Run entry before closing. LangCheck maps a stored language code to the display text the combo
' boxes use, so load and save meet through ComboItem codes rather than visible text. B_Test only
' checks that a token request succeeds.
Imports Microsoft.Win32
Public Class Setting
    Private Sub Button2_MouseClick(sender As Object, e As MouseEventArgs) Handles Button2.MouseClick
        Me.Close()
    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Process.Start hands the label text to the shell, which opens it with the default handler
        ' for its scheme.
        System.Diagnostics.Process.Start(Me.LinkLabel1.Text)
    End Sub

    ''' <summary>
    ''' The four language lists are filled first, because the later Text assignments can only select
    ''' items that already exist.
    ''' </summary>
    Private Sub Setting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' CB_Regist is stored inverted: S_Regist True shows the box unchecked, and Button1_Click
        ' writes it back the same way.
        If (My.Settings.S_Regist = True) Then
            Me.CB_Regist.Checked = False
        Else
            Me.CB_Regist.Checked = True
        End If
        Me.TB_ClientID.Text = My.Settings.S_client_id
        Me.TB_ClientSecret.Text = My.Settings.S_client_secret
        Dim Fields As String()
        Dim Lang As String()
        ' S_LanguageCode holds one line per language, separated by CR LF, with comma fields: 0 the
        ' code, 1 a mark that adds ♪ when non-empty, and 2 to 4 the names for Japanese, Chinese
        ' and other UI cultures. A line with too few fields for the chosen column throws
        ' IndexOutOfRangeException, and so does a trailing empty line.
        Lang = Split(My.Settings.S_LanguageCode, vbCrLf)
        For i = 0 To Lang.Count - 1
            Fields = Split(Lang(i), ",")
            ' The culture name is cut to its first two letters: "ja-JP" picks field 2, "zh-CN" or
            ' "zh-TW" picks field 3, and "en-US" or any other culture falls to field 4.
            Select Case Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
                Case "ja"
                    If (Fields(1) <> "") Then
                        Me.CB_TRN1_From.Items.Add(New ComboItem(Fields(0), Fields(2) & "♪"))
                        Me.CB_TRN1_To.Items.Add(New ComboItem(Fields(0), Fields(2) & "♪"))
                        Me.CB_TRN2_From.Items.Add(New ComboItem(Fields(0), Fields(2) & "♪"))
                        Me.CB_TRN2_To.Items.Add(New ComboItem(Fields(0), Fields(2) & "♪"))
                    Else
                        Me.CB_TRN1_From.Items.Add(New ComboItem(Fields(0), Fields(2)))
                        Me.CB_TRN1_To.Items.Add(New ComboItem(Fields(0), Fields(2)))
                        Me.CB_TRN2_From.Items.Add(New ComboItem(Fields(0), Fields(2)))
                        Me.CB_TRN2_To.Items.Add(New ComboItem(Fields(0), Fields(2)))
                    End If
                Case "zh"
                    If (Fields(1) <> "") Then
                        Me.CB_TRN1_From.Items.Add(New ComboItem(Fields(0), Fields(3) & "♪"))
                        Me.CB_TRN1_To.Items.Add(New ComboItem(Fields(0), Fields(3) & "♪"))
                        Me.CB_TRN2_From.Items.Add(New ComboItem(Fields(0), Fields(3) & "♪"))
                        Me.CB_TRN2_To.Items.Add(New ComboItem(Fields(0), Fields(3) & "♪"))
                    Else
                        Me.CB_TRN1_From.Items.Add(New ComboItem(Fields(0), Fields(3)))
                        Me.CB_TRN1_To.Items.Add(New ComboItem(Fields(0), Fields(3)))
                        Me.CB_TRN2_From.Items.Add(New ComboItem(Fields(0), Fields(3)))
                        Me.CB_TRN2_To.Items.Add(New ComboItem(Fields(0), Fields(3)))
                    End If

                Case Else
                    If (Fields(1) <> "") Then
                        Me.CB_TRN1_From.Items.Add(New ComboItem(Fields(0), Fields(4) & "♪"))
                        Me.CB_TRN1_To.Items.Add(New ComboItem(Fields(0), Fields(4) & "♪"))
                        Me.CB_TRN2_From.Items.Add(New ComboItem(Fields(0), Fields(4) & "♪"))
                        Me.CB_TRN2_To.Items.Add(New ComboItem(Fields(0), Fields(4) & "♪"))
                    Else
                        Me.CB_TRN1_From.Items.Add(New ComboItem(Fields(0), Fields(4)))
                        Me.CB_TRN1_To.Items.Add(New ComboItem(Fields(0), Fields(4)))
                        Me.CB_TRN2_From.Items.Add(New ComboItem(Fields(0), Fields(4)))
                        Me.CB_TRN2_To.Items.Add(New ComboItem(Fields(0), Fields(4)))
                    End If
            End Select

        Next
        ' Both To lists are Sorted, so the entry of the first line of S_LanguageCode is found by its
        ' text, not taken as index 0. The From lists keep that entry.
        Me.CB_TRN1_To.Items.RemoveAt(Me.CB_TRN1_To.FindStringExact(LangCheck(Split(Lang(0), ",")(0), True)))
        Me.CB_TRN2_To.Items.RemoveAt(Me.CB_TRN2_To.FindStringExact(LangCheck(Split(Lang(0), ",")(0), True)))
        ' On a DropDownList, setting Text selects only an item with exactly that text, ♪ mark
        ' included, so LangCheck is called with speakMark True. An unknown code gives "" and leaves no
        ' item selected.
        Me.CB_TRN1_From.Text = LangCheck(My.Settings.S_TRA1_From, True)
        Me.CB_TRN1_To.Text = LangCheck(My.Settings.S_TRA1_To, True)
        Me.CB_TRA1_Speak.Checked = My.Settings.S_TRA1_Speak
        Me.CB_TRA1_Copy.Checked = My.Settings.S_TRA1_Copy
        Me.CB_TRA1_Notifi.Checked = My.Settings.S_TRA1_Notif
        Me.CB_TRA1_Show.Checked = My.Settings.S_TRA1_Window
        Me.CB_TRN2_From.Text = LangCheck(My.Settings.S_TRA1_To, True)
        Me.CB_TRN2_To.Text = LangCheck(My.Settings.S_TRA2_To, True)
        Me.CB_TRA2_Speak.Checked = My.Settings.S_TRA2_Speak
        Me.CB_TRA2_Copy.Checked = My.Settings.S_TRA2_Copy
        Me.CB_TRA2_Notifi.Checked = My.Settings.S_TRA2_Notif
        Me.CB_TRA2_Show.Checked = My.Settings.S_TRA2_Window
        Me.CB_SubTrans.Checked = My.Settings.S_SubTrans
        Me.GB_Sub.Enabled = My.Settings.S_SubTrans

        Me.CB_SpeakQuality.Text = My.Settings.S_SpeakQuality
        Me.CB_NotifClick.Text = My.Settings.S_NotifClick
        Me.CB_CopyInterval.Text = My.Settings.S_CopyInterval

        Dim RegKey1 As RegistryKey
        RegKey1 = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
        ' GetValue gives Nothing when the value is missing, and Visual Basic compares Nothing as
        ' equal to "", so a missing entry leaves the box unchecked.
        If (RegKey1.GetValue(Application.ProductName) <> "") Then
            Me.CB_Startup.Checked = True
        Else
            Me.CB_Startup.Checked = False
        End If
        RegKey1.Close()
    End Sub
    ''' <summary>
    ''' Returns the display name for code in the UI language, with ♪ added when speakMark is True
    ''' and field 1 is non-empty. Returns "" when no line has that code.
    ''' </summary>
    Function LangCheck(code As String, speakMark As Boolean) As String
        Dim Fields As String()
        Dim Lang As String()
        ' The whole list is parsed again on each call. The first line whose field 0 equals code
        ' wins, so a later duplicate code is never reached.
        Lang = Split(My.Settings.S_LanguageCode, vbCrLf)
        For i = 0 To Lang.Count - 1
            Fields = Split(Lang(i), ",")
            If (Fields(0) = code) Then
                ' Uses the same two-letter culture choice and field columns as Setting_Load, so
                ' the result matches the item text there exactly. For example, in a "ja" culture
                ' with field 1 non-empty, the result is field 2 plus ♪.
                Select Case Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
                    Case "ja"
                        If speakMark And Not (Fields(1) = "") Then Return Fields(2) & "♪" Else Return Fields(2)
                    Case "zh"
                        If speakMark And Not (Fields(1) = "") Then Return Fields(3) & "♪" Else Return Fields(3)
                    Case Else
                        If speakMark And Not (Fields(1) = "") Then Return Fields(4) & "♪" Else Return Fields(4)
                End Select

            End If
        Next
        Return ""
    End Function

    Private Sub CB_TRN1_To_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_TRN1_To.SelectedIndexChanged
        ' Keeps the second pass starting from the language the first pass translates into. The
        ' From lists hold every entry, so a text chosen in CB_TRN1_To has a matching item there.
        Me.CB_TRN2_From.Text = Me.CB_TRN1_To.Text
    End Sub

    Private Sub CB_SubTrans_CheckedChanged(sender As Object, e As EventArgs) Handles CB_SubTrans.CheckedChanged
        Me.GB_Sub.Enabled = Me.CB_SubTrans.Checked
    End Sub

    ''' <summary>
    ''' Saves the form. With own credentials, a token request must succeed first or nothing is
    ''' saved. Then the selected ComboItem codes and the other values go to My.Settings, Save is
    ''' called, and the Run entry is updated before the window closes.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim TRN1_FromItem As ComboItem
        Dim TRN1_ToItem As ComboItem
        Dim TRN2_ToItem As ComboItem

        If (Me.CB_Regist.Checked = False) Then 'checkcode
            Dim url = My.Settings.S_TokenURL
            ' The form fields are posted as a client-credentials grant to S_TokenURL. UploadValues
            ' sends them URL-encoded by POST and throws on a transport failure or an HTTP error
            ' status, which lands in Catch.
            Dim client As New System.Net.WebClient
            Dim data As New Specialized.NameValueCollection
            data.Add("client_id", Me.TB_ClientID.Text)
            data.Add("client_secret", Me.TB_ClientSecret.Text)
            data.Add("scope", "http://api.microsofttranslator.com")
            data.Add("grant_type", "client_credentials")
            Try
                Dim response As Byte() = client.UploadValues(url, data)
                Dim responseString As String = Trim(System.Text.Encoding.UTF8.GetString(response))
                client.Dispose()
                ' Cuts the token out of a JSON reply. IndexOf is 0-based and Mid is 1-based, so
                ' +16 starts just after access_token plus its three quote-colon-quote characters.
                ' For {"access_token":"abc","expires_in":"600"} this leaves
                ' abc","expires_in":"600"}.
                responseString = Mid(responseString, responseString.IndexOf("access_token") + 16)
                ' In that example expires_in is at index 6, and Mid(…,1,6-3) keeps abc. If
                ' expires_in is absent, the length goes negative, Mid throws ArgumentException and
                ' the failure message is shown.
                responseString = Mid(responseString, 1, responseString.IndexOf("expires_in") - 3)
                token = "Bearer " + responseString

            Catch
                ' F_Result loses TopMost while the message box is up and gets it back from
                ' S_PanelTop afterwards; B_Test_Click uses the same pattern.
                F_Result.TopMost = False
                Select Case Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
                    Case "ja"
                        MsgBox("Microsoft Translatorの設定が正しくありません。", MsgBoxStyle.Critical)
                    Case "zh"
                        MsgBox("Microsoft Translator设置不正确", MsgBoxStyle.Critical)
                    Case Else
                        MsgBox("Microsoft Translator settings are not correct.", MsgBoxStyle.Critical)
                End Select
                F_Result.TopMost = My.Settings.S_PanelTop
                ' The user is returned to tab 1 with the ID text selected, and Exit Sub leaves
                ' every setting unsaved.
                Me.TabControl1.SelectTab(1)
                Me.TB_ClientID.Focus()
                Me.TB_ClientID.SelectAll()
                client.Dispose()
                Exit Sub
            End Try
        Else
            ' With CB_Regist checked, the typed credentials are dropped. The fixed values are
            ' assigned to Client_ID and Client_Secret before F_Main.GetToken, and the emptied
            ' boxes mean empty strings are saved below.
            Client_ID = "YOUR_CLIENT_ID"
            Client_Secret = "YOUR_CLIENT_SECRET"
            Me.TB_ClientID.Text = ""
            Me.TB_ClientSecret.Text = ""
            F_Main.GetToken()
        End If
        ' SelectedItem is read as ComboItem, so each of the three lists needs a selection. An
        ' empty one gives Nothing, and the ItemCode reads below throw NullReferenceException.
        ' CB_TRN2_From is not read, because on load its value is rebuilt from S_TRA1_To.
        TRN1_FromItem = Me.CB_TRN1_From.SelectedItem
        TRN1_ToItem = Me.CB_TRN1_To.SelectedItem
        TRN2_ToItem = Me.CB_TRN2_To.SelectedItem

        ' Inverted as on load: checked stores False.
        If (Me.CB_Regist.Checked = True) Then My.Settings.S_Regist = False Else My.Settings.S_Regist = True
        My.Settings.S_client_id = Me.TB_ClientID.Text
        My.Settings.S_client_secret = Me.TB_ClientSecret.Text
        My.Settings.S_TRA1_From = TRN1_FromItem.ItemCode
        My.Settings.S_TRA1_To = TRN1_ToItem.ItemCode
        My.Settings.S_TRA1_Speak = Me.CB_TRA1_Speak.Checked
        My.Settings.S_TRA1_Copy = Me.CB_TRA1_Copy.Checked
        My.Settings.S_TRA1_Notif = Me.CB_TRA1_Notifi.Checked
        My.Settings.S_TRA1_Window = Me.CB_TRA1_Show.Checked
        My.Settings.S_SubTrans = Me.CB_SubTrans.Checked
        My.Settings.S_TRA2_To = TRN2_ToItem.ItemCode
        My.Settings.S_TRA2_Speak = Me.CB_TRA2_Speak.Checked
        My.Settings.S_TRA2_Copy = Me.CB_TRA2_Copy.Checked
        My.Settings.S_TRA2_Notif = Me.CB_TRA2_Notifi.Checked
        My.Settings.S_TRA2_Window = Me.CB_TRA2_Show.Checked
        My.Settings.S_SpeakQuality = Me.CB_SpeakQuality.Text
        My.Settings.S_NotifClick = Me.CB_NotifClick.Text
        ' CInt throws InvalidCastException on non-numeric text. This happens after the other
        ' settings are changed in memory but before Save.
        My.Settings.S_CopyInterval = CInt(Me.CB_CopyInterval.Text)
        My.Settings.Save()

        Dim RegKey1 As Microsoft.Win32.RegistryKey
        RegKey1 = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
        ' Writes the executable path under the product name so Windows starts the program at
        ' sign-in. Unchecking removes the entry only when it exists, because DeleteValue throws
        ' ArgumentException for a missing name.
        If (Me.CB_Startup.Checked = True) Then
            RegKey1.SetValue(Application.ProductName, Application.ExecutablePath)
        Else
            If (RegKey1.GetValue(Application.ProductName) <> "") Then
                RegKey1.DeleteValue(Application.ProductName)
            End If
        End If
        RegKey1.Close()
        Me.Close()

    End Sub


    ''' <summary>
    ''' Checks the typed credentials without saving anything. Empty fields fail at once; otherwise a
    ''' token request is sent, and only whether it throws matters, since the reply is discarded.
    ''' </summary>
    Private Sub B_Test_Click(sender As Object, e As EventArgs) Handles B_Test.Click
        If (Me.TB_ClientID.Text = "") Or (Me.TB_ClientSecret.Text = "") Then
            F_Result.TopMost = False
            Select Case Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
                Case "ja"
                    MsgBox("接続失敗...", MsgBoxStyle.Critical)
                Case "zh"
                    MsgBox("连接失败...", MsgBoxStyle.Critical)
                Case Else
                    MsgBox("Failure...", MsgBoxStyle.Critical)
            End Select
            F_Result.TopMost = My.Settings.S_PanelTop
            Me.TB_ClientID.Focus()
            Me.TB_ClientID.SelectAll()
            Exit Sub
        End If
        Dim url = My.Settings.S_TokenURL
        Dim client As New System.Net.WebClient
        Dim data As New Specialized.NameValueCollection
        data.Add("client_id", Me.TB_ClientID.Text)
        data.Add("client_secret", Me.TB_ClientSecret.Text)
        data.Add("scope", "http://api.microsofttranslator.com")
        data.Add("grant_type", "client_credentials")

        Try
            client.UploadValues(url, data)
            F_Result.TopMost = False
            Select Case Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
                Case "ja"
                    MsgBox("接続成功!", MsgBoxStyle.Information)
                Case "zh"
                    MsgBox("连接成功!", MsgBoxStyle.Information)
                Case Else
                    MsgBox("Success!", MsgBoxStyle.Information)
            End Select
            F_Result.TopMost = My.Settings.S_PanelTop
        Catch
            F_Result.TopMost = False
            Select Case Mid(Threading.Thread.CurrentThread.CurrentUICulture.Name, 1, 2)
                Case "ja"
                    MsgBox("接続失敗...", MsgBoxStyle.Critical)
                Case "zh"
                    MsgBox("连接失败...", MsgBoxStyle.Critical)
                Case Else
                    MsgBox("Failure...", MsgBoxStyle.Critical)
            End Select
            F_Result.TopMost = My.Settings.S_PanelTop
            Me.TB_ClientID.Focus()
            Me.TB_ClientID.SelectAll()
        Finally
            ' Runs after either message, so the WebClient is released whether the request
            ' succeeded or threw.
            client.Dispose()
        End Try
    End Sub

    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Process.Start("http://vendor-site.example/")
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Process.Start("http://vendor-site.example/microsoft-translator/")
    End Sub

    Private Sub CB_Regist_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Regist.CheckedChanged
        ' Checking the box disables the credential fields and B_Test, since Button1_Click ignores
        ' and clears those fields in that mode.
        If (Me.CB_Regist.Checked = True) Then
            Me.TB_ClientID.Enabled = False
            Me.TB_ClientSecret.Enabled = False
            Me.B_Test.Enabled = False
        Else
            Me.TB_ClientID.Enabled = True
            Me.TB_ClientSecret.Enabled = True
            Me.B_Test.Enabled = True
        End If
    End Sub

End Class
