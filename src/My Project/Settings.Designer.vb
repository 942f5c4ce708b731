Namespace My

    ' The program's settings (Settings.settings). User settings are saved per user; the service
    ' addresses are application settings, read from ClipBoardTranslator.exe.config.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ' Mono's settings provider saves a value that was never set as empty: set each one first.
        Public Overrides Sub Save()
            For Each p As Global.System.Configuration.SettingsProperty In Properties
                Me(p.Name) = Me(p.Name)
            Next
            MyBase.Save()
        End Sub

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property S_UpGrade() As Boolean
            Get
                Return CType(Me("S_UpGrade"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_UpGrade") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("all,,[自動検出],[自动检测],[Automatic detection]" & vbCrLf & "de,de,ドイツ語,德语,German" & vbCrLf & "en,en,英語,英语,English" & vbCrLf & "fr,fr,フランス語,法语,French" & vbCrLf & "ja,ja,日本語,日语,Japanese" & vbCrLf & "ko,ko,韓国語,朝鲜语,Korean" & vbCrLf & "zh-CHS,zh-CHS,簡体字中国語,简体中文,Chinese Simplified")> _
        Public Property S_LanguageCode() As String
            Get
                Return CType(Me("S_LanguageCode"), String)
            End Get
            Set(ByVal value As String)
                Me("S_LanguageCode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("all")> _
        Public Property S_TRA1_From() As String
            Get
                Return CType(Me("S_TRA1_From"), String)
            End Get
            Set(ByVal value As String)
                Me("S_TRA1_From") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property S_TRA1_To() As String
            Get
                Return CType(Me("S_TRA1_To"), String)
            End Get
            Set(ByVal value As String)
                Me("S_TRA1_To") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property S_TRA1_Speak() As Boolean
            Get
                Return CType(Me("S_TRA1_Speak"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_TRA1_Speak") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property S_TRA1_Copy() As Boolean
            Get
                Return CType(Me("S_TRA1_Copy"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_TRA1_Copy") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property S_TRA1_Notif() As Boolean
            Get
                Return CType(Me("S_TRA1_Notif"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_TRA1_Notif") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property S_TRA1_Window() As Boolean
            Get
                Return CType(Me("S_TRA1_Window"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_TRA1_Window") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property S_SubTrans() As Boolean
            Get
                Return CType(Me("S_SubTrans"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_SubTrans") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property S_TRA2_To() As String
            Get
                Return CType(Me("S_TRA2_To"), String)
            End Get
            Set(ByVal value As String)
                Me("S_TRA2_To") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property S_TRA2_Speak() As Boolean
            Get
                Return CType(Me("S_TRA2_Speak"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_TRA2_Speak") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property S_TRA2_Copy() As Boolean
            Get
                Return CType(Me("S_TRA2_Copy"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_TRA2_Copy") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property S_TRA2_Notif() As Boolean
            Get
                Return CType(Me("S_TRA2_Notif"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_TRA2_Notif") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property S_TRA2_Window() As Boolean
            Get
                Return CType(Me("S_TRA2_Window"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_TRA2_Window") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property S_URL_To() As String
            Get
                Return CType(Me("S_URL_To"), String)
            End Get
            Set(ByVal value As String)
                Me("S_URL_To") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property S_Regist() As Boolean
            Get
                Return CType(Me("S_Regist"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_Regist") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property S_client_id() As String
            Get
                Return CType(Me("S_client_id"), String)
            End Get
            Set(ByVal value As String)
                Me("S_client_id") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property S_client_secret() As String
            Get
                Return CType(Me("S_client_secret"), String)
            End Get
            Set(ByVal value As String)
                Me("S_client_secret") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property S_Enable() As Boolean
            Get
                Return CType(Me("S_Enable"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_Enable") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property S_Mute() As Boolean
            Get
                Return CType(Me("S_Mute"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_Mute") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property S_PanelTop() As Boolean
            Get
                Return CType(Me("S_PanelTop"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("S_PanelTop") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("MaxQuality")> _
        Public Property S_SpeakQuality() As String
            Get
                Return CType(Me("S_SpeakQuality"), String)
            End Get
            Set(ByVal value As String)
                Me("S_SpeakQuality") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Show Translation Panel")> _
        Public Property S_NotifClick() As String
            Get
                Return CType(Me("S_NotifClick"), String)
            End Get
            Set(ByVal value As String)
                Me("S_NotifClick") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("500")> _
        Public Property S_CopyInterval() As Integer
            Get
                Return CType(Me("S_CopyInterval"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("S_CopyInterval") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("https://datamarket.accesscontrol.windows.net/v2/OAuth2-13")> _
        Public ReadOnly Property S_TokenURL() As String
            Get
                Return CType(Me("S_TokenURL"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://api.microsofttranslator.com")> _
        Public ReadOnly Property S_TranslatorURL() As String
            Get
                Return CType(Me("S_TranslatorURL"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://updates.example/clipboardtranslator/version.txt")> _
        Public ReadOnly Property S_VersionURL() As String
            Get
                Return CType(Me("S_VersionURL"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.ClipBoardTranslator.My.MySettings
            Get
                Return Global.ClipBoardTranslator.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
