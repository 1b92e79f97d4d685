Namespace My

    ''' <summary>
    ''' Lets callers write My.Settings without naming this module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                ' Resolves MySettings from the global My namespace rather than a project
                ' namespace.
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
