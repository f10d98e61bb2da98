Namespace My

    ''' <summary>
    ''' The add-in's user-scoped settings, as Settings.settings declares them.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.SettingsSerializeAs(Global.System.Configuration.SettingsSerializeAs.Xml)>  _
        Public Property ExplorerCommandBar_Position() As Global.Tellenia.Stdl.Office.CommandBarPosition
            Get
                Return CType(Me("ExplorerCommandBar_Position"), Global.Tellenia.Stdl.Office.CommandBarPosition)
            End Get
            Set
                Me("ExplorerCommandBar_Position") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.SettingsSerializeAs(Global.System.Configuration.SettingsSerializeAs.Xml)>  _
        Public Property InspectorCommandBar_Position() As Global.Tellenia.Stdl.Office.CommandBarPosition
            Get
                Return CType(Me("InspectorCommandBar_Position"), Global.Tellenia.Stdl.Office.CommandBarPosition)
            End Get
            Set
                Me("InspectorCommandBar_Position") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Prompt_StartCustomInstnace() As Boolean
            Get
                Return CType(Me("Prompt_StartCustomInstnace"), Boolean)
            End Get
            Set
                Me("Prompt_StartCustomInstnace") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Prompt_CustomInstanceName() As String
            Get
                Return CType(Me("Prompt_CustomInstanceName"), String)
            End Get
            Set
                Me("Prompt_CustomInstanceName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Options_ShowAddTaskWindow() As Boolean
            Get
                Return CType(Me("Options_ShowAddTaskWindow"), Boolean)
            End Get
            Set
                Me("Options_ShowAddTaskWindow") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Options_BringStdlToFront() As Boolean
            Get
                Return CType(Me("Options_BringStdlToFront"), Boolean)
            End Get
            Set
                Me("Options_BringStdlToFront") = value
            End Set
        End Property
    End Class
End Namespace
