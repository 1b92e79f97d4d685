Namespace My

    ''' <summary>
    ''' Lets callers write My.Settings without naming this module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Message.My.MySettings
            Get
                ' Reads go through the Default instance of the Message namespace's MySettings
                ' class.
                Return Global.Message.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
