''' <summary>
''' Error counters kept in the user's settings, made like My.MySettings.
''' </summary>
Public NotInheritable Class FTErrorCounter
    Inherits Global.System.Configuration.ApplicationSettingsBase

    ''' <summary>
    ''' Synchronized wraps the one shared instance so that reads and writes made through Default are
    ''' thread-safe, so callers should use Default rather than creating their own instance.
    ''' </summary>
    Private Shared defaultInstance As FTErrorCounter = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New FTErrorCounter), FTErrorCounter)

    Public Shared ReadOnly Property [Default]() As FTErrorCounter
        Get
            Return defaultInstance
        End Get
    End Property

    ''' <summary>
    ''' User-scoped, with a default of "0", so Activation reads 0 for each user until a value is
    ''' assigned and the settings are saved.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
    Public Property Activation() As Integer
        Get
            Return CType(Me("Activation"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("Activation") = value
        End Set
    End Property
End Class
