Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The library's application settings; it holds no settings of its own yet.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Evtefen.Penetrometer.My.MySettings
            Get
                Return Global.Evtefen.Penetrometer.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
