Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-=Smx Classic=-")>  _
        Public Property Theme() As String
            Get
                Return CType(Me("Theme"),String)
            End Get
            Set
                Me("Theme") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-=Smx Classic=-")>  _
        Public Property IconSet() As String
            Get
                Return CType(Me("IconSet"),String)
            End Get
            Set
                Me("IconSet") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour1() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour1"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour2() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour2"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour3() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour3"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour4() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour4"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour4") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour5() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour5"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour5") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour6() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour6"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour6") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour7() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour7"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour7") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour8() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour8"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour8") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour9() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour9"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour9") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour10() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour10"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour10") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour11() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour11"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour11") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour12() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour12"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour12") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour13() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour13"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour13") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property MenuEditorCustomColour14() As Global.System.Drawing.Color
            Get
                Return CType(Me("MenuEditorCustomColour14"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MenuEditorCustomColour14") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1. Normal")>  _
        Public Property Menu() As String
            Get
                Return CType(Me("Menu"),String)
            End Get
            Set
                Me("Menu") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.StartMenuEx.My.MySettings
            Get
                Return Global.StartMenuEx.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
