Namespace My

    ''' <summary>
    ''' My.Settings, the settings designer's other half beside MySettings.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.RenroTia.adTempus.SQLServerAddins.My.MySettings
            Get
                Return Global.RenroTia.adTempus.SQLServerAddins.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
