Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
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
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property SignUserKey() As String
            Get
                Return CType(Me("SignUserKey"),String)
            End Get
            Set
                Me("SignUserKey") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property SignDeveloperKey() As String
            Get
                Return CType(Me("SignDeveloperKey"),String)
            End Get
            Set
                Me("SignDeveloperKey") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property SignOrganizationKey() As String
            Get
                Return CType(Me("SignOrganizationKey"),String)
            End Get
            Set
                Me("SignOrganizationKey") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property SignActiveKey() As Integer
            Get
                Return CType(Me("SignActiveKey"),Integer)
            End Get
            Set
                Me("SignActiveKey") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SignKeyLockerArray() As Global.TelreTro.QVB.Common.Security.KeyLockerArray
            Get
                Return CType(Me("SignKeyLockerArray"),Global.TelreTro.QVB.Common.Security.KeyLockerArray)
            End Get
            Set
                Me("SignKeyLockerArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property CMPCompilerType() As Integer
            Get
                Return CType(Me("CMPCompilerType"),Integer)
            End Get
            Set
                Me("CMPCompilerType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CMPCommandLine() As String
            Get
                Return CType(Me("CMPCommandLine"),String)
            End Get
            Set
                Me("CMPCommandLine") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property CMPOptionExplicit() As Boolean
            Get
                Return CType(Me("CMPOptionExplicit"),Boolean)
            End Get
            Set
                Me("CMPOptionExplicit") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property CMPOptionStrict() As Boolean
            Get
                Return CType(Me("CMPOptionStrict"),Boolean)
            End Get
            Set
                Me("CMPOptionStrict") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property CMPOptionInfer() As Boolean
            Get
                Return CType(Me("CMPOptionInfer"),Boolean)
            End Get
            Set
                Me("CMPOptionInfer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property CMPOptionCompare() As Integer
            Get
                Return CType(Me("CMPOptionCompare"),Integer)
            End Get
            Set
                Me("CMPOptionCompare") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property CMPWarnAsError() As Boolean
            Get
                Return CType(Me("CMPWarnAsError"),Boolean)
            End Get
            Set
                Me("CMPWarnAsError") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("USEnglish")>  _
        Public Property SheetApplicationUnits() As Global.TelreTro.QVB.Common.SheetModel.BaseUnits
            Get
                Return CType(Me("SheetApplicationUnits"),Global.TelreTro.QVB.Common.SheetModel.BaseUnits)
            End Get
            Set
                Me("SheetApplicationUnits") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property SheetSaveWorkspace() As Boolean
            Get
                Return CType(Me("SheetSaveWorkspace"),Boolean)
            End Get
            Set
                Me("SheetSaveWorkspace") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property SheetResetLocationOnRun() As Boolean
            Get
                Return CType(Me("SheetResetLocationOnRun"),Boolean)
            End Get
            Set
                Me("SheetResetLocationOnRun") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SheetDefaultStyle() As Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle
            Get
                Return CType(Me("SheetDefaultStyle"),Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle)
            End Get
            Set
                Me("SheetDefaultStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SheetLabelStyle() As Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle
            Get
                Return CType(Me("SheetLabelStyle"),Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle)
            End Get
            Set
                Me("SheetLabelStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SheetInputStyle() As Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle
            Get
                Return CType(Me("SheetInputStyle"),Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle)
            End Get
            Set
                Me("SheetInputStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SheetRequiredInputStyle() As Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle
            Get
                Return CType(Me("SheetRequiredInputStyle"),Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle)
            End Get
            Set
                Me("SheetRequiredInputStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SheetResultStyle() As Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle
            Get
                Return CType(Me("SheetResultStyle"),Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle)
            End Get
            Set
                Me("SheetResultStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SheetLinkStyle() As Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle
            Get
                Return CType(Me("SheetLinkStyle"),Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle)
            End Get
            Set
                Me("SheetLinkStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SheetDropdownStyle() As Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle
            Get
                Return CType(Me("SheetDropdownStyle"),Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle)
            End Get
            Set
                Me("SheetDropdownStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SheetCheckboxStyle() As Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle
            Get
                Return CType(Me("SheetCheckboxStyle"),Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle)
            End Get
            Set
                Me("SheetCheckboxStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SheetPictureStyle() As Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle
            Get
                Return CType(Me("SheetPictureStyle"),Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle)
            End Get
            Set
                Me("SheetPictureStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SheetButtonStyle() As Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle
            Get
                Return CType(Me("SheetButtonStyle"),Global.TelreTro.QVB.Common.SheetModel.SheetCellStyle)
            End Get
            Set
                Me("SheetButtonStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UMAutoRound() As Boolean
            Get
                Return CType(Me("UMAutoRound"),Boolean)
            End Get
            Set
                Me("UMAutoRound") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property UMUnitsItemArray() As Global.TelreTro.QVB.Common.SheetModel.UnitsItemArray
            Get
                Return CType(Me("UMUnitsItemArray"),Global.TelreTro.QVB.Common.SheetModel.UnitsItemArray)
            End Get
            Set
                Me("UMUnitsItemArray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ProjDefaultSettings() As Global.TelreTro.QVB.Common.Settings.ProjectSettings
            Get
                Return CType(Me("ProjDefaultSettings"),Global.TelreTro.QVB.Common.Settings.ProjectSettings)
            End Get
            Set
                Me("ProjDefaultSettings") = value
            End Set
        End Property

    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.TelreTro.QVB.Common.My.MySettings
            Get
                Return Global.TelreTro.QVB.Common.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
