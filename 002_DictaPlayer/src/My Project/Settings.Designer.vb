Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1000")>
        Public Property Volumen() As Integer
            Get
                Return CType(Me("Volumen"), Integer)
            End Get
            Set
                Me("Volumen") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("5")>
        Public Property JumpForward() As Integer
            Get
                Return CType(Me("JumpForward"), Integer)
            End Get
            Set
                Me("JumpForward") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("5")>
        Public Property JumpBack() As Integer
            Get
                Return CType(Me("JumpBack"), Integer)
            End Get
            Set
                Me("JumpBack") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property JoyIndex() As Integer
            Get
                Return CType(Me("JoyIndex"), Integer)
            End Get
            Set
                Me("JoyIndex") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("keine Aktion")>
        Public Property DownEventButton1() As String
            Get
                Return CType(Me("DownEventButton1"), String)
            End Get
            Set
                Me("DownEventButton1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("keine Aktion")>
        Public Property DownEventButton2() As String
            Get
                Return CType(Me("DownEventButton2"), String)
            End Get
            Set
                Me("DownEventButton2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("keine Aktion")>
        Public Property DownEventButton3() As String
            Get
                Return CType(Me("DownEventButton3"), String)
            End Get
            Set
                Me("DownEventButton3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("keine Aktion")>
        Public Property DownEventButton4() As String
            Get
                Return CType(Me("DownEventButton4"), String)
            End Get
            Set
                Me("DownEventButton4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("keine Aktion")>
        Public Property UpEventButton1() As String
            Get
                Return CType(Me("UpEventButton1"), String)
            End Get
            Set
                Me("UpEventButton1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("keine Aktion")>
        Public Property UpEventButton2() As String
            Get
                Return CType(Me("UpEventButton2"), String)
            End Get
            Set
                Me("UpEventButton2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("keine Aktion")>
        Public Property UpEventButton3() As String
            Get
                Return CType(Me("UpEventButton3"), String)
            End Get
            Set
                Me("UpEventButton3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("keine Aktion")>
        Public Property UpEventButton4() As String
            Get
                Return CType(Me("UpEventButton4"), String)
            End Get
            Set
                Me("UpEventButton4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Lizenzschluessel() As String
            Get
                Return CType(Me("Lizenzschluessel"), String)
            End Get
            Set
                Me("Lizenzschluessel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8765/")>
        Public Property LizenzServer() As String
            Get
                Return CType(Me("LizenzServer"), String)
            End Get
            Set
                Me("LizenzServer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LizenzBenutzer() As String
            Get
                Return CType(Me("LizenzBenutzer"), String)
            End Get
            Set
                Me("LizenzBenutzer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LizenzPasswort() As String
            Get
                Return CType(Me("LizenzPasswort"), String)
            End Get
            Set
                Me("LizenzPasswort") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.DictaPlayer.My.MySettings
            Get
                Return Global.DictaPlayer.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
