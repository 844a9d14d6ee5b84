Namespace My

    ''' <summary>
    ''' AO9902B's user settings, kept by F9 and saved at exit: where and how the POS data file is
    ''' fetched by FTP and where it is stored.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' One shared instance serves every My.Settings access. Synchronized wraps it so that reads
        ''' from several threads are serialized.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        ''' <summary>
        ''' This is set on the first read of Default, so the Shutdown handler is attached once
        ''' rather than on every read.
        ''' </summary>
        Private Shared addedHandler As Boolean

        ''' <summary>
        ''' Runs when the application shuts down, once Default has been read.
        ''' </summary>
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            ' Saves only while SaveMySettingsOnExit is True, which MyApplication sets. Edits made
            ' during the run then reach the user's settings at exit.
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                ' The handler is attached only when Default is first read, so a run that never
                ' reads a setting saves nothing at exit.
                If Not addedHandler Then
                    AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                    addedHandler = True
                End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("127.0.0.1:2121")>
        Public Property FTPServer() As String
            Get
                ' This setting is user-scoped, so the setter works at run time and Save writes to
                ' the user's settings, leaving the application config as it is. Its default is a
                ' host:port pair.
                Return CType(Me("FTPServer"), String)
            End Get
            Set
                Me("FTPServer") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("pos")>
        Public Property UserID() As String
            Get
                Return CType(Me("UserID"), String)
            End Get
            Set
                ' Like FTPServer, this is user-scoped and writable; the value is kept until Save
                ' runs at exit.
                Me("UserID") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("pos")>
        Public Property Password() As String
            Get
                Return CType(Me("Password"), String)
            End Get
            Set
                Me("Password") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("/")>
        Public Property RemoteFolder() As String
            Get
                Return CType(Me("RemoteFolder"), String)
            End Get
            Set
                Me("RemoteFolder") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("POSyymmdd*.csv")>
        Public Property FileName() As String
            Get
                Return CType(Me("FileName"), String)
            End Get
            Set
                Me("FileName") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LocalFolder() As String
            Get
                Return CType(Me("LocalFolder"), String)
            End Get
            Set
                Me("LocalFolder") = Value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        ''' <summary>
        ''' Returns Default, so the first use of My.Settings also attaches the save-at-exit handler.
        ''' </summary>
        Friend ReadOnly Property Settings() As Global.AIOrder.My.MySettings
            Get
                Return Global.AIOrder.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
