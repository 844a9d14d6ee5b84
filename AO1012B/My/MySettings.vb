Namespace My

    ''' <summary>
    ''' AO1012B's settings, set in AO1012B.exe.config: how many lines the address box on page 1 of
    ''' the order sheet takes.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' One shared instance serves every My.Settings access. Synchronized wraps it so that reads
        ''' from several threads are serialized.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("2")>
        Public ReadOnly Property AddressLineNum() As Integer
            Get
                ' This setting is application-scoped, so it can't be set at run time. When the
                ' config file lacks it, 2 is used; CType turns the stored value into an Integer.
                Return CType(Me("AddressLineNum"), Integer)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        ''' <summary>
        ''' HideModuleName lets callers write My.Settings rather than naming this module.
        ''' </summary>
        Friend ReadOnly Property Settings() As Global.AIOrder.My.MySettings
            Get
                Return Global.AIOrder.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
