Namespace My

    ''' <summary>
    ''' Menu's settings: the weather area and the time of the last weather fetch, saved at exit, and
    ''' the weather service and the password of the admin menu, set in Menu.exe.config.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' One shared instance serves every My.Settings access. Synchronized wraps it so that reads
        ''' from several threads are serialized.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        ''' <summary>
        ''' This is set on the first read of Default, so the Shutdown handler is attached only once.
        ''' </summary>
        Private Shared addedHandler As Boolean

        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            ' Saves only while SaveMySettingsOnExit is True, which MyApplication sets. The weather
            ' area and the last fetch time are then kept at exit.
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                ' The save handler is attached lazily here; a run that never reads Default saves
                ' nothing at exit.
                If Not addedHandler Then
                    AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                    addedHandler = True
                End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property WeatherAreaID() As String
            Get
                Return CType(Me("WeatherAreaID"), String)
            End Get
            Set
                ' WeatherSettings writes the trimmed text here and calls Save at once, so a new
                ' area is kept even before the program exits.
                Me("WeatherAreaID") = Value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8931/weather")>
        Public ReadOnly Property GetWeatherURL() As String
            Get
                ' This setting is application-scoped and read-only at run time; only the config
                ' file changes where weather is fetched.
                Return CType(Me("GetWeatherURL"), String)
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LastGetWeatherDateTime() As String
            Get
                ' Kept as text, not as a date. It is user-scoped and writable, so it is saved with
                ' the other user settings at exit.
                Return CType(Me("LastGetWeatherDateTime"), String)
            End Get
            Set
                Me("LastGetWeatherDateTime") = Value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("aio")>
        Public ReadOnly Property AdminPassword() As String
            Get
                ' InputPassword compares the typed text with this value exactly, case included.
                ' Being application-scoped, it can't be changed through the user settings.
                Return CType(Me("AdminPassword"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.AIOrder.My.MySettings
            Get
                ' Returns Default, so the first use of My.Settings also attaches the save-at-exit
                ' handler.
                Return Global.AIOrder.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
