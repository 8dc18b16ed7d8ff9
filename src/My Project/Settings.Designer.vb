Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        'The suffix added to the file name on save.
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property AppendName() As String
            Get
                Return CType(Me("AppendName"), String)
            End Get
            Set(ByVal value As String)
                Me("AppendName") = value
            End Set
        End Property

        'The compression choice: 1 compresses the parameter blocks, 0 does not.
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Compress() As Integer
            Get
                Return CType(Me("Compress"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Compress") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.C3D_Ghost_Remove.My.MySettings
            Get
                Return Global.C3D_Ghost_Remove.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
