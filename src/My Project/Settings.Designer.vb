Option Strict On
Option Explicit On

Namespace My

    'User-scoped settings that My.Settings.Save keeps from one run to the next.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LastCUEImportFolder() As String
            Get
                Return CType(Me("LastCUEImportFolder"), String)
            End Get
            Set(ByVal value As String)
                Me("LastCUEImportFolder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LastUserDumpImportFile() As String
            Get
                Return CType(Me("LastUserDumpImportFile"), String)
            End Get
            Set(ByVal value As String)
                Me("LastUserDumpImportFile") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.CUEImport.My.MySettings
            Get
                Return Global.CUEImport.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
