Namespace My

    ''' <summary>
    ''' The user's settings from Settings.settings.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property MainWindow_IsMax() As Boolean
            Get
                Return CType(Me("MainWindow_IsMax"), Boolean)
            End Get
            Set(value As Boolean)
                Me("MainWindow_IsMax") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("100, 100")>
        Public Property MainWindow_Loc() As Global.System.Drawing.Size
            Get
                Return CType(Me("MainWindow_Loc"), Global.System.Drawing.Size)
            End Get
            Set(value As Global.System.Drawing.Size)
                Me("MainWindow_Loc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("525, 350")>
        Public Property MainWindow_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("MainWindow_Size"), Global.System.Drawing.Size)
            End Get
            Set(value As Global.System.Drawing.Size)
                Me("MainWindow_Size") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
