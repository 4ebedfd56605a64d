Option Strict On
Option Explicit On

Imports System
Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TelreTro.QVB.Engine.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Application Folder.
        '''</summary>
        Friend ReadOnly Property AppPath() As String
            Get
                Return ResourceManager.GetString("AppPath", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Build complete.
        '''</summary>
        Friend ReadOnly Property BuildCompleteNotice() As String
            Get
                Return ResourceManager.GetString("BuildCompleteNotice", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to >>.
        '''</summary>
        Friend ReadOnly Property BuildErrorEnd() As String
            Get
                Return ResourceManager.GetString("BuildErrorEnd", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to {0}Line {1}{2}{3}{4}{5}.
        '''</summary>
        Friend ReadOnly Property BuildErrorMessage() As String
            Get
                Return ResourceManager.GetString("BuildErrorMessage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Build failed.
        '''</summary>
        Friend ReadOnly Property BuildErrorNotice() As String
            Get
                Return ResourceManager.GetString("BuildErrorNotice", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to <<.
        '''</summary>
        Friend ReadOnly Property BuildErrorStart() As String
            Get
                Return ResourceManager.GetString("BuildErrorStart", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to {0} at {1} ({2} seconds).
        '''</summary>
        Friend ReadOnly Property BuildResultDateTimeMessage() As String
            Get
                Return ResourceManager.GetString("BuildResultDateTimeMessage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Common Application Data.
        '''</summary>
        Friend ReadOnly Property CommonAppDataPath() As String
            Get
                Return ResourceManager.GetString("CommonAppDataPath", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Current File Folder.
        '''</summary>
        Friend ReadOnly Property CurrentFilePath() As String
            Get
                Return ResourceManager.GetString("CurrentFilePath", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to QVBClass.
        '''</summary>
        Friend ReadOnly Property DefaultClassName() As String
            Get
                Return ResourceManager.GetString("DefaultClassName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to TelreTro.QVB.Engine.
        '''</summary>
        Friend ReadOnly Property DefaultImportedNamespaceCSharp() As String
            Get
                Return ResourceManager.GetString("DefaultImportedNamespaceCSharp", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to TelreTro.QVB.Engine.
        '''</summary>
        Friend ReadOnly Property DefaultImportedNamespaceVB() As String
            Get
                Return ResourceManager.GetString("DefaultImportedNamespaceVB", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to QVBScript.
        '''</summary>
        Friend ReadOnly Property DefaultNamespaceName() As String
            Get
                Return ResourceManager.GetString("DefaultNamespaceName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SubMain.
        '''</summary>
        Friend ReadOnly Property DefaultSubMainName() As String
            Get
                Return ResourceManager.GetString("DefaultSubMainName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to There is no code to build or run. Enter code and build it first..
        '''</summary>
        Friend ReadOnly Property EmptyCodeTextErrorMessage() As String
            Get
                Return ResourceManager.GetString("EmptyCodeTextErrorMessage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Could not create an instance of class {0}.{1}..
        '''</summary>
        Friend ReadOnly Property ErrorInstanceIsNothing() As String
            Get
                Return ResourceManager.GetString("ErrorInstanceIsNothing", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Could not find the public method {0}..
        '''</summary>
        Friend ReadOnly Property ErrorMethodInfoIsNothing() As String
            Get
                Return ResourceManager.GetString("ErrorMethodInfoIsNothing", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unknown error..
        '''</summary>
        Friend ReadOnly Property ErrorUnknown() As String
            Get
                Return ResourceManager.GetString("ErrorUnknown", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to QVB.
        '''</summary>
        Friend ReadOnly Property FriendlyName() As String
            Get
                Return ResourceManager.GetString("FriendlyName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to .NET Framework.
        '''</summary>
        Friend ReadOnly Property NETPath() As String
            Get
                Return ResourceManager.GetString("NETPath", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to My Documents.
        '''</summary>
        Friend ReadOnly Property PersonalFolderPath() As String
            Get
                Return ResourceManager.GetString("PersonalFolderPath", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to References.
        '''</summary>
        Friend ReadOnly Property ReferenceFolderName() As String
            Get
                Return ResourceManager.GetString("ReferenceFolderName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Run complete.
        '''</summary>
        Friend ReadOnly Property RunCompleteNotice() As String
            Get
                Return ResourceManager.GetString("RunCompleteNotice", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Run failed.
        '''</summary>
        Friend ReadOnly Property RunErrorNotice() As String
            Get
                Return ResourceManager.GetString("RunErrorNotice", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Local Application Data.
        '''</summary>
        Friend ReadOnly Property UserLocalAppDataPath() As String
            Get
                Return ResourceManager.GetString("UserLocalAppDataPath", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
