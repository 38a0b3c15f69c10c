Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1,5432;Initial Catalog=optima;User Id=postgres")>
        Public Property ConnectionStringOptima() As String
            Get
                Return CType(Me("ConnectionStringOptima"), String)
            End Get
            Set
                Me("ConnectionStringOptima") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1,5432;Initial Catalog=rozliczenia;User Id=postgres")>
        Public Property ConnectionStringRozliczenia() As String
            Get
                Return CType(Me("ConnectionStringRozliczenia"), String)
            End Get
            Set
                Me("ConnectionStringRozliczenia") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TelegramBotToken() As String
            Get
                Return CType(Me("TelegramBotToken"), String)
            End Get
            Set
                Me("TelegramBotToken") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://api.telegram.org")>
        Public Property TelegramBotApiUrl() As String
            Get
                Return CType(Me("TelegramBotApiUrl"), String)
            End Get
            Set
                Me("TelegramBotApiUrl") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property TelegramBotSendFirstInfo() As Boolean
            Get
                Return CType(Me("TelegramBotSendFirstInfo"), Boolean)
            End Get
            Set
                Me("TelegramBotSendFirstInfo") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ChatGPT_API() As String
            Get
                Return CType(Me("ChatGPT_API"), String)
            End Get
            Set
                Me("ChatGPT_API") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://api.openai.com/{0}/{1}")>
        Public Property ChatGPT_ApiUrl() As String
            Get
                Return CType(Me("ChatGPT_ApiUrl"), String)
            End Get
            Set
                Me("ChatGPT_ApiUrl") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()>
        Public Property RozliczeniaPaliwaDataOd() As Date
            Get
                Return CType(Me("RozliczeniaPaliwaDataOd"), Date)
            End Get
            Set
                Me("RozliczeniaPaliwaDataOd") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()>
        Public Property RozliczeniaPaliwaDataDo() As Date
            Get
                Return CType(Me("RozliczeniaPaliwaDataDo"), Date)
            End Get
            Set
                Me("RozliczeniaPaliwaDataDo") = Value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.ElneTec.My.MySettings
            Get
                Return Global.ElneTec.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
