Namespace My

    '''<summary>
    '''  The application settings of the license manager, read from the host's config file under
    '''  applicationSettings/CallaNia.SecurityGUI.My.MySettings.
    '''</summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        '''<summary>
        '''  The vendor web client that activation requests are posted to; the DNS check uses its host.
        '''</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.callania.com/ew/webclient/v3/webclient.asp")> _
        Public ReadOnly Property WebClientUrl() As String
            Get
                Return CType(Me("WebClientUrl"), String)
            End Get
        End Property

        '''<summary>
        '''  The address requested to check for an Internet connection.
        '''</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.google.com/")> _
        Public ReadOnly Property ConnectionCheckUrl() As String
            Get
                Return CType(Me("ConnectionCheckUrl"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.CallaNia.SecurityGUI.My.MySettings
            Get
                Return Global.CallaNia.SecurityGUI.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
