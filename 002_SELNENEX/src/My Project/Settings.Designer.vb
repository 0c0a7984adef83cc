Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        'Mono saves a setting still at its default, read or not, as an empty value, which reads back
        'as "" or Color.Empty; giving each default as a value makes Save write it.
        Public Overrides Sub Save()
            For Each v As Global.System.Configuration.SettingsPropertyValue In PropertyValues
                Dim value As Object = v.PropertyValue
                If v.UsingDefaultValue Then v.PropertyValue = value
            Next
            MyBase.Save()
        End Sub

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property EnableWelcomeWindow() As Boolean
            Get
                Return CType(Me("EnableWelcomeWindow"), Boolean)
            End Get
            Set
                Me("EnableWelcomeWindow") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property EnableGuideOnStartup() As Boolean
            Get
                Return CType(Me("EnableGuideOnStartup"), Boolean)
            End Get
            Set
                Me("EnableGuideOnStartup") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property DisableActorWindowByDefault() As Boolean
            Get
                Return CType(Me("DisableActorWindowByDefault"), Boolean)
            End Get
            Set
                Me("DisableActorWindowByDefault") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property SoundEffectsOnAgent() As Boolean
            Get
                Return CType(Me("SoundEffectsOnAgent"), Boolean)
            End Get
            Set
                Me("SoundEffectsOnAgent") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property IdleOn() As Boolean
            Get
                Return CType(Me("IdleOn"), Boolean)
            End Get
            Set
                Me("IdleOn") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property DelayScriptStartEnabled() As Boolean
            Get
                Return CType(Me("DelayScriptStartEnabled"), Boolean)
            End Get
            Set
                Me("DelayScriptStartEnabled") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property DelayScriptStartSeconds() As Integer
            Get
                Return CType(Me("DelayScriptStartSeconds"), Integer)
            End Get
            Set
                Me("DelayScriptStartSeconds") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property StartWelcomeWindowWithNewFileButton() As Boolean
            Get
                Return CType(Me("StartWelcomeWindowWithNewFileButton"), Boolean)
            End Get
            Set
                Me("StartWelcomeWindowWithNewFileButton") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property ActorCursor() As Boolean
            Get
                Return CType(Me("ActorCursor"), Boolean)
            End Get
            Set
                Me("ActorCursor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("White")>
        Public Property ListBoxBackcolor() As Global.System.Drawing.Color
            Get
                Return CType(Me("ListBoxBackcolor"), Global.System.Drawing.Color)
            End Get
            Set
                Me("ListBoxBackcolor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>
        Public Property ListBoxForecolor() As Global.System.Drawing.Color
            Get
                Return CType(Me("ListBoxForecolor"), Global.System.Drawing.Color)
            End Get
            Set
                Me("ListBoxForecolor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("255, 0, 255")>
        Public Property DefaultTransparencyColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DefaultTransparencyColor"), Global.System.Drawing.Color)
            End Get
            Set
                Me("DefaultTransparencyColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Hello! I am your agent.")>
        Public Property SpeakboxDefaultText() As String
            Get
                Return CType(Me("SpeakboxDefaultText"), String)
            End Get
            Set
                Me("SpeakboxDefaultText") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property SELRIROChar() As Boolean
            Get
                Return CType(Me("SELRIROChar"), Boolean)
            End Get
            Set
                Me("SELRIROChar") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("SELRIRO_BETA.ACT")>
        Public Property AssistantPath() As String
            Get
                Return CType(Me("AssistantPath"), String)
            End Get
            Set
                Me("AssistantPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Public Property RecentFiles() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("RecentFiles"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("RecentFiles") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property SettingsUpgraded() As Boolean
            Get
                Return CType(Me("SettingsUpgraded"), Boolean)
            End Get
            Set
                Me("SettingsUpgraded") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.SELNENEX.My.MySettings
            Get
                Return Global.SELNENEX.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
