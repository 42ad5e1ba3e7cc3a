Namespace My

    ''' <summary>
    ''' The project's own user settings. FolderPath is the folder of the last channels save or load.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FolderPath() As String
            Get
                Return CType(Me("FolderPath"), String)
            End Get
            Set(ByVal value As String)
                Me("FolderPath") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.UFSxxx_MultiPart_installer.My.MySettings
            Get
                Return Global.UFSxxx_MultiPart_installer.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
