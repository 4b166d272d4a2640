Option Strict On
Option Explicit On


Namespace My
    
    Partial Friend NotInheritable Class MySettings
    End Class
End Namespace

Namespace My
    ''' <summary>
    ''' HideModuleName lets code write My.Settings without the module's name.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.Project1.My.MySettings
            Get
                ' Returns the shared Default instance, so every use sees the same settings object.
                Return Global.Project1.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
