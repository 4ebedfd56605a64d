Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property UIDefaultReferenceSaveArray() As Global.TelreTro.QVB.Common.ReferenceSaveArray
            Get
                Return CType(Me("UIDefaultReferenceSaveArray"),Global.TelreTro.QVB.Common.ReferenceSaveArray)
            End Get
            Set
                Me("UIDefaultReferenceSaveArray") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property UIObjectBrowserState() As Global.TelreTro.QVB.ObjectBrowser.Support.UIStateProperties
            Get
                Return CType(Me("UIObjectBrowserState"),Global.TelreTro.QVB.ObjectBrowser.Support.UIStateProperties)
            End Get
            Set
                Me("UIObjectBrowserState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property UIDefaultWorkspaceSettings() As Global.TelreTro.QVB.Common.Settings.WorkspaceSettings
            Get
                Return CType(Me("UIDefaultWorkspaceSettings"),Global.TelreTro.QVB.Common.Settings.WorkspaceSettings)
            End Get
            Set
                Me("UIDefaultWorkspaceSettings") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property UIRecentFilesArray() As Global.TelreTro.QVB.UI.Support.RecentFilesArray
            Get
                Return CType(Me("UIRecentFilesArray"),Global.TelreTro.QVB.UI.Support.RecentFilesArray)
            End Get
            Set
                Me("UIRecentFilesArray") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UIAutoFormatEnabled() As Boolean
            Get
                Return CType(Me("UIAutoFormatEnabled"),Boolean)
            End Get
            Set
                Me("UIAutoFormatEnabled") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UIButtonBarVisible() As Boolean
            Get
                Return CType(Me("UIButtonBarVisible"),Boolean)
            End Get
            Set
                Me("UIButtonBarVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Control")>  _
        Public Property UIConsoleBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UIConsoleBackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UIConsoleBackColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("WindowText")>  _
        Public Property UIConsoleForeColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UIConsoleForeColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UIConsoleForeColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Window")>  _
        Public Property UIEditorBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UIEditorBackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UIEditorBackColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Orange")>  _
        Public Property UIEditorBracketsColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UIEditorBracketsColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UIEditorBracketsColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Green")>  _
        Public Property UIEditorCommentColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UIEditorCommentColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UIEditorCommentColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Red")>  _
        Public Property UIEditorErrorBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UIEditorErrorBackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UIEditorErrorBackColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property UIEditorErrorColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UIEditorErrorColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UIEditorErrorColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Consolas, 9.75pt")>  _
        Public Property UIEditorFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("UIEditorFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("UIEditorFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("WindowText")>  _
        Public Property UIEditorForeColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UIEditorForeColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UIEditorForeColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")>  _
        Public Property UIEditorKeyWordColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UIEditorKeyWordColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UIEditorKeyWordColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Red")>  _
        Public Property UIEditorQuoteColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UIEditorQuoteColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UIEditorQuoteColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4")>  _
        Public Property UIEditorTabChars() As Integer
            Get
                Return CType(Me("UIEditorTabChars"),Integer)
            End Get
            Set
                Me("UIEditorTabChars") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UIFindBarVisible() As Boolean
            Get
                Return CType(Me("UIFindBarVisible"),Boolean)
            End Get
            Set
                Me("UIFindBarVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UIGetCodeOnNew() As Boolean
            Get
                Return CType(Me("UIGetCodeOnNew"),Boolean)
            End Get
            Set
                Me("UIGetCodeOnNew") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Control")>  _
        Public Property UIOutputBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UIOutputBackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UIOutputBackColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Consolas, 9.75pt")>  _
        Public Property UIOutputFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("UIOutputFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("UIOutputFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("WindowText")>  _
        Public Property UIOutputForeColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("UIOutputForeColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("UIOutputForeColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1, -1, -1, -1")>  _
        Public Property UIWindowBounds() As Global.System.Drawing.Rectangle
            Get
                Return CType(Me("UIWindowBounds"),Global.System.Drawing.Rectangle)
            End Get
            Set
                Me("UIWindowBounds") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Manual")>  _
        Public Property UIWindowsStartPosition() As Global.System.Windows.Forms.FormStartPosition
            Get
                Return CType(Me("UIWindowsStartPosition"),Global.System.Windows.Forms.FormStartPosition)
            End Get
            Set
                Me("UIWindowsStartPosition") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property UIWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("UIWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("UIWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Consolas, 9.75pt")>  _
        Public Property UIConsoleFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("UIConsoleFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("UIConsoleFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"TelreTro.QVB")>  _
        Public Property UIDefaultImportedNamespaces() As String
            Get
                Return CType(Me("UIDefaultImportedNamespaces"),String)
            End Get
            Set
                Me("UIDefaultImportedNamespaces") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UIEditorAutoTabEnabled() As Boolean
            Get
                Return CType(Me("UIEditorAutoTabEnabled"),Boolean)
            End Get
            Set
                Me("UIEditorAutoTabEnabled") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\Program Files\Microsoft Help Viewer\v1.0\HlpViewer.exe")>  _
        Public Property UIMSHelpViewePath() As String
            Get
                Return CType(Me("UIMSHelpViewePath"),String)
            End Get
            Set
                Me("UIMSHelpViewePath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://msdn.microsoft.com/en-us/library/w0x726c2.aspx")>  _
        Public Property UIDotNETLibraryURL() As String
            Get
                Return CType(Me("UIDotNETLibraryURL"),String)
            End Get
            Set
                Me("UIDotNETLibraryURL") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://msdn.microsoft.com/en-us/library/2x7h1hfk.aspx")>  _
        Public Property UIVBLibraryURL() As String
            Get
                Return CType(Me("UIVBLibraryURL"),String)
            End Get
            Set
                Me("UIVBLibraryURL") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Always")>  _
        Public Property UIAutoSave() As Global.TelreTro.QVB.UI.Support.AutoSaveType
            Get
                Return CType(Me("UIAutoSave"),Global.TelreTro.QVB.UI.Support.AutoSaveType)
            End Get
            Set
                Me("UIAutoSave") = value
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
        Friend ReadOnly Property Settings() As Global.TelreTro.QVB.UI.My.MySettings
            Get
                Return Global.TelreTro.QVB.UI.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
