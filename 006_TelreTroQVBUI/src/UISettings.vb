' Holds the editor, output, console, window and help-path settings, shows them in a property grid,
' and moves them between this object and the application's My.Settings store. The constructor ends
' in Reset, which fills each property from the default its name looks up. Read copies stored
' values in and Save copies them back. Save only updates the in-memory My.Settings, so callers
' must follow it with Persist to reach disk. The setters for start position and tab width
' validate, so Read can throw part way through. GetAttributes1, reached only through ISettings,
' supplies each grid property's localized category and display name.
Imports System.ComponentModel
Imports System.Design
Imports System.Drawing.Design
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes
Imports TelreTro.QVB.UI.Support
Imports TelreTro.QVB.Common.Settings.Support

''' <summary>
''' Represents UI settings
''' </summary>
<Serializable()> <TypeConverter(GetType(SettingsConverter))> <DefaultProperty("GetCodeOnNew")> _
Public NotInheritable Class UISettings
    Implements ISettings

#Region "Private Member Variables"

    ''' <summary>
    ''' The three font fields start as Nothing until Reset or Read assigns them through their
    ''' setters, which pass each value through FixFont first.
    ''' </summary>
    Dim _EditorFont As Font = Nothing
    Dim _ConsoleFont As Font = Nothing
    Dim _OutputFont As Font = Nothing
    ''' <summary>
    ''' Kept within 1 to 8 by the EditorTabChars setter; assigning the field directly would bypass
    ''' that check.
    ''' </summary>
    Dim _EditorTabChars As Integer
    ''' <summary>
    ''' When set through its property this never holds WindowsDefaultBounds or
    ''' WindowsDefaultLocation, because the setter throws on those two.
    ''' </summary>
    Dim _WindowStartPosition As FormStartPosition
    Dim _FormatOnPropertyChange As Boolean
    Dim _SaveReferencesAsDefault As Boolean
    ''' <summary>
    ''' Reset sets this to Nothing, so code reading RecentFilesArray must handle Nothing until Read
    ''' loads a stored array.
    ''' </summary>
    Dim _RecentFilesArray As RecentFilesArray
    ''' <summary>
    ''' Reset stores a rectangle with every component set to -1, the same value the property's
    ''' DefaultValue attribute declares.
    ''' </summary>
    Dim _WindowBounds As Rectangle
    Dim _WindowState As FormWindowState
    ''' <summary>
    ''' Reset gives this a freshly constructed UIStateProperties rather than Nothing, so after Reset
    ''' the getter returns an instance.
    ''' </summary>
    Dim _ObjectBrowserState As ObjectBrowser.Support.UIStateProperties
    ''' <summary>
    ''' Like the recent files array, Reset leaves this as Nothing until Read supplies a stored
    ''' value.
    ''' </summary>
    Dim _DefaultReferenceSaveArray As ReferenceSaveArray
    ''' <summary>
    ''' The declared default joins two namespace names with vbCrLf, so the string holds one
    ''' namespace per line.
    ''' </summary>
    Dim _DefaultImportedNamespaces As String
    Dim _ButtonBarVisible As Boolean
    Dim _FindBarVisible As Boolean
    ''' <summary>
    ''' Reset fills this from the enum member named by the property's DefaultValue string.
    ''' </summary>
    Dim _AutoSave As AutoSaveType
    Dim _AutoFormatEnabled As Boolean
    Dim _EditorAutoTabEnabled As Boolean
    Dim _EditorBackColor As Color
    Dim _EditorForeColor As Color
    Dim _EditorKeywordColor As Color
    Dim _EditorCommentColor As Color
    Dim _EditorQuoteColor As Color
    Dim _EditorErrorColor As Color
    Dim _EditorErrorBackColor As Color
    Dim _EditorBracketsColor As Color
    Dim _OutputForeColor As Color
    Dim _OutputBackColor As Color
    Dim _ConsoleForeColor As Color
    Dim _ConsoleBackColor As Color
    ''' <summary>
    ''' GetCodeOnNew is also the class's DefaultProperty, the one a property grid selects first.
    ''' </summary>
    Dim _GetCodeOnNew As Boolean
    Dim _MSHelpViewerPath As String
    Dim _DotNETLibraryUrl As String
    Dim _VBLibraryUrl As String

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Constructs a UISettings object.
    ''' </summary>
    Friend Sub New()
        ' Reset never touches FormatOnPropertyChange or SaveReferencesAsDefault, so these two
        ' assignments are their only initialization.
        Me.FormatOnPropertyChange = False
        Me.SaveReferencesAsDefault = False
        Me.RecentFilesArray = Nothing
        Me.MSHelpViewerPath = ""
        Me.DotNETLibraryUrl = ""
        Me.VBLibraryUrl = ""
        ' Reset runs last, so for every property it assigns, its default replaces whatever the
        ' lines above stored.
        Me.Reset()
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Friend and absent from Save, so this flag is never written to My.Settings; Read forces it
    ''' back to False each time.
    ''' </summary>
    Friend Property FormatOnPropertyChange() As Boolean
        Get
            Return _FormatOnPropertyChange
        End Get
        Set(ByVal value As Boolean)
            _FormatOnPropertyChange = value
        End Set
    End Property

    ''' <summary>
    ''' Neither Read nor Save covers this flag, so it keeps whatever value was last set on this
    ''' instance.
    ''' </summary>
    Friend Property SaveReferencesAsDefault() As Boolean
        Get
            Return _SaveReferencesAsDefault
        End Get
        Set(ByVal value As Boolean)
            _SaveReferencesAsDefault = value
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) keeps this and the other window-state properties out of the property grid
    ''' while still letting Read and Save move them.
    ''' </summary>
    <Browsable(False)> _
    Public Property RecentFilesArray() As RecentFilesArray
        Get
            Return _RecentFilesArray
        End Get
        Set(ByVal value As RecentFilesArray)
            _RecentFilesArray = value
        End Set
    End Property

    <Browsable(False)> <DefaultValue(GetType(Rectangle), "-1,-1,-1,-1")> _
    Public Property WindowBounds() As Rectangle
        Get
            Return _WindowBounds
        End Get
        Set(ByVal value As Rectangle)
            _WindowBounds = value
        End Set
    End Property

    <Browsable(False)> <DefaultValue(0)> _
    Public Property WindowState() As FormWindowState
        Get
            Return _WindowState
        End Get
        Set(ByVal value As FormWindowState)
            _WindowState = value
        End Set
    End Property

    <Browsable(False)> _
    Public Property ObjectBrowserState() As ObjectBrowser.Support.UIStateProperties
        Get
            Return _ObjectBrowserState
        End Get
        Set(ByVal Value As ObjectBrowser.Support.UIStateProperties)
            _ObjectBrowserState = Value
        End Set
    End Property

    <Browsable(False)> <DefaultValue(0)> _
    Public Property WindowStartPosition() As FormStartPosition
        Get
            Return _WindowStartPosition
        End Get
        Set(ByVal Value As FormStartPosition)
            ' Or evaluates both comparisons, which is harmless since neither has side effects. For
            ' example, CenterScreen or Manual is stored, while WindowsDefaultLocation raises
            ' QVBException and leaves the field unchanged.
            If Value = FormStartPosition.WindowsDefaultBounds Or _
                    Value = FormStartPosition.WindowsDefaultLocation Then
                Throw New QVBException(My.Resources.BadWindowStartPositionMessage)
            End If
            _WindowStartPosition = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property DefaultReferenceSaveArray() As ReferenceSaveArray
        Get
            Return _DefaultReferenceSaveArray
        End Get
        Set(ByVal Value As ReferenceSaveArray)
            _DefaultReferenceSaveArray = Value
        End Set
    End Property

    <Browsable(False)> <DefaultValue("Microsoft" & vbCrLf & "TelreTro.QVB")> _
    Public Property DefaultImportedNamespaces() As String
        Get
            Return _DefaultImportedNamespaces
        End Get
        Set(ByVal Value As String)
            _DefaultImportedNamespaces = Value
        End Set
    End Property

    <TypeConverter(GetType(YesNoConverter))> <DefaultValue(True)> _
    Public Property ButtonBarVisible() As Boolean
        Get
            Return _ButtonBarVisible
        End Get
        Set(ByVal value As Boolean)
            _ButtonBarVisible = value
        End Set
    End Property

    <TypeConverter(GetType(YesNoConverter))> <DefaultValue(True)> _
    Public Property FindBarVisible() As Boolean
        Get
            Return _FindBarVisible
        End Get
        Set(ByVal value As Boolean)
            _FindBarVisible = value
        End Set
    End Property

    <DefaultValue(GetType(AutoSaveType), "Always")> _
    Public Property AutoSave() As AutoSaveType
        Get
            Return _AutoSave
        End Get
        Set(ByVal value As AutoSaveType)
            _AutoSave = value
        End Set
    End Property

    <TypeConverter(GetType(YesNoConverter))> <DefaultValue(True)> _
    Public Property AutoFormatEnabled() As Boolean
        Get
            Return _AutoFormatEnabled
        End Get
        Set(ByVal value As Boolean)
            _AutoFormatEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' The Editor attribute makes the property grid open CustomFontEditor for this value.
    ''' </summary>
    <Editor(GetType(CustomFontEditor), GetType(UITypeEditor)), DefaultValue(GetType(Font), "Consolas, 9.75pt")> _
    Public Property EditorFont() As Font
        Get
            Return _EditorFont
        End Get
        Set(ByVal value As Font)
            ' The getter returns whatever FixFont produced, which need not be the instance passed
            ' in.
            _EditorFont = FixFont(value)
        End Set
    End Property

    <TypeConverter(GetType(TabCharsConverter)), DefaultValue(4)> _
    Public Property EditorTabChars() As Integer
        Get
            Return _EditorTabChars
        End Get
        Set(ByVal Value As Integer)
            ' Accepted range is 1 through 8 inclusive. For example, 0 and 9 throw QVBException, 8
            ' is stored, and Reset supplies 4.
            If Value < 1 Or Value > 8 Then
                Throw New QVBException(My.Resources.EditorTabCharactersError)
            End If
            _EditorTabChars = Value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property EditorAutoTabEnabled() As Boolean
        Get
            Return _EditorAutoTabEnabled
        End Get
        Set(ByVal value As Boolean)
            _EditorAutoTabEnabled = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Window")> _
    Public Property EditorBackColor() As Color
        Get
            Return _EditorBackColor
        End Get
        Set(ByVal value As Color)
            _EditorBackColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "WindowText")> _
    Public Property EditorForeColor() As Color
        Get
            Return _EditorForeColor
        End Get
        Set(ByVal value As Color)
            _EditorForeColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Blue")> _
    Public Property EditorKeywordColor() As Color
        Get
            Return _EditorKeywordColor
        End Get
        Set(ByVal value As Color)
            _EditorKeywordColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Green")> _
    Public Property EditorCommentColor() As Color
        Get
            Return _EditorCommentColor
        End Get
        Set(ByVal value As Color)
            _EditorCommentColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Red")> _
    Public Property EditorQuoteColor() As Color
        Get
            Return _EditorQuoteColor
        End Get
        Set(ByVal value As Color)
            _EditorQuoteColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "White")> _
    Public Property EditorErrorColor() As Color
        Get
            Return _EditorErrorColor
        End Get
        Set(ByVal value As Color)
            _EditorErrorColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Red")> _
    Public Property EditorErrorBackColor() As Color
        Get
            Return _EditorErrorBackColor
        End Get
        Set(ByVal value As Color)
            _EditorErrorBackColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Orange")> _
    Public Property EditorBracketsColor() As Color
        Get
            Return _EditorBracketsColor
        End Get
        Set(ByVal value As Color)
            _EditorBracketsColor = value
        End Set
    End Property

    <Editor(GetType(CustomFontEditor), GetType(UITypeEditor)), DefaultValue(GetType(Font), "Consolas, 9.75pt")> _
    Public Property OutputFont() As Font
        Get
            Return _OutputFont
        End Get
        Set(ByVal Value As Font)
            ' The output font goes through the same FixFont step as the editor font.
            _OutputFont = FixFont(Value)
        End Set
    End Property

    <DefaultValue(GetType(Color), "WindowText")> _
    Public Property OutputForeColor() As Color
        Get
            Return _OutputForeColor
        End Get
        Set(ByVal value As Color)
            _OutputForeColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Control")> _
    Public Property OutputBackColor() As Color
        Get
            Return _OutputBackColor
        End Get
        Set(ByVal value As Color)
            _OutputBackColor = value
        End Set
    End Property

    <Editor(GetType(CustomFontEditor), GetType(UITypeEditor)), DefaultValue(GetType(Font), "Consolas, 9.75pt")> _
    Public Property ConsoleFont() As Font
        Get
            Return _ConsoleFont
        End Get
        Set(ByVal Value As Font)
            ' The console font goes through the same FixFont step as the editor font.
            _ConsoleFont = FixFont(Value)
        End Set
    End Property

    <DefaultValue(GetType(Color), "WindowText")> _
    Public Property ConsoleForeColor() As Color
        Get
            Return _ConsoleForeColor
        End Get
        Set(ByVal value As Color)
            _ConsoleForeColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Control")> _
    Public Property ConsoleBackColor() As Color
        Get
            Return _ConsoleBackColor
        End Get
        Set(ByVal value As Color)
            _ConsoleBackColor = value
        End Set
    End Property

    <DefaultValue(True), TypeConverter(GetType(YesNoConverter))> _
    Public Property GetCodeOnNew() As Boolean
        Get
            Return _GetCodeOnNew
        End Get
        Set(ByVal value As Boolean)
            _GetCodeOnNew = value
        End Set
    End Property

    ''' <summary>
    ''' MultilineStringEditor lets the grid edit this path in a multi-line text box instead of a
    ''' single-line cell.
    ''' </summary>
    <Editor(GetType(System.ComponentModel.Design.MultilineStringEditor), _
     GetType(System.Drawing.Design.UITypeEditor)), _
     DefaultValue("C:\Program Files\Microsoft Help Viewer\v1.0\HlpViewer.exe")> _
    Public Property MSHelpViewerPath() As String
        Get
            Return _MSHelpViewerPath
        End Get
        Set(ByVal value As String)
            _MSHelpViewerPath = value
        End Set
    End Property

    <DefaultValue("http://msdn.microsoft.com/en-us/library/w0x726c2.aspx"), _
     Editor(GetType(System.ComponentModel.Design.MultilineStringEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property DotNETLibraryUrl() As String
        Get
            Return _DotNETLibraryUrl
        End Get
        Set(ByVal value As String)
            _DotNETLibraryUrl = value
        End Set
    End Property

    <DefaultValue("http://msdn.microsoft.com/en-us/library/2x7h1hfk.aspx"), _
     Editor(GetType(System.ComponentModel.Design.MultilineStringEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property VBLibraryUrl() As String
        Get
            Return _VBLibraryUrl
        End Get
        Set(ByVal value As String)
            _VBLibraryUrl = value
        End Set
    End Property

#End Region

#Region "Setting Operations"

    ''' <summary>
    ''' Reads the settings from storage.
    ''' </summary>
    Friend Sub Read() Implements ISettings.Read
        ' The local is only a shorter name for the shared My.Settings instance; Save and Reset use
        ' it the same way.
        Dim Settings As My.MySettings = My.Settings

        ' Read resets this flag to False rather than loading it, because no stored setting exists
        ' for it.
        Me.FormatOnPropertyChange = False
        ' Every assignment below goes through the property setter, so the validation in those
        ' setters also applies to stored data.
        Me.RecentFilesArray = Settings.UIRecentFilesArray
        Me.WindowBounds = Settings.UIWindowBounds
        Me.WindowState = Settings.UIWindowState
        ' The setter throws QVBException on a forbidden value. Properties assigned above this line
        ' then hold stored values, while those below keep their previous ones.
        Me.WindowStartPosition = Settings.UIWindowsStartPosition
        Me.ObjectBrowserState = Settings.UIObjectBrowserState
        Me.DefaultReferenceSaveArray = Settings.UIDefaultReferenceSaveArray
        Me.DefaultImportedNamespaces = Settings.UIDefaultImportedNamespaces
        Me.ButtonBarVisible = Settings.UIButtonBarVisible
        Me.FindBarVisible = Settings.UIFindBarVisible
        Me.AutoSave = Settings.UIAutoSave
        Me.GetCodeOnNew = Settings.UIGetCodeOnNew
        Me.MSHelpViewerPath = Settings.UIMSHelpViewePath
        Me.DotNETLibraryUrl = Settings.UIDotNETLibraryURL
        Me.VBLibraryUrl = Settings.UIVBLibraryURL
        Me.AutoFormatEnabled = Settings.UIAutoFormatEnabled
        ' The stored font passes through FixFont in the setter, so the in-memory font can differ
        ' from what My.Settings holds until the next Save.
        Me.EditorFont = Settings.UIEditorFont
        ' A stored value outside 1 to 8 throws here, part way through Read, leaving the remaining
        ' properties unchanged.
        Me.EditorTabChars = Settings.UIEditorTabChars
        Me.EditorAutoTabEnabled = Settings.UIEditorAutoTabEnabled
        Me.EditorForeColor = Settings.UIEditorForeColor
        Me.EditorBackColor = Settings.UIEditorBackColor
        Me.EditorCommentColor = Settings.UIEditorCommentColor
        Me.EditorKeywordColor = Settings.UIEditorKeyWordColor
        Me.EditorQuoteColor = Settings.UIEditorQuoteColor
        Me.EditorErrorColor = Settings.UIEditorErrorColor
        Me.EditorErrorBackColor = Settings.UIEditorErrorBackColor
        Me.EditorBracketsColor = Settings.UIEditorBracketsColor
        Me.OutputFont = Settings.UIOutputFont
        Me.OutputForeColor = Settings.UIOutputForeColor
        Me.OutputBackColor = Settings.UIOutputBackColor
        Me.ConsoleFont = Settings.UIConsoleFont
        Me.ConsoleForeColor = Settings.UIConsoleForeColor
        Me.ConsoleBackColor = Settings.UIConsoleBackColor

    End Sub

    ''' <summary>
    ''' Saves the settings in storage.
    ''' </summary>
    Friend Sub Save() Implements ISettings.Save
        ' Save writes each loaded property back into the matching My.Settings entry. A new setting
        ' must be added here, in Read, in Reset and in GetAttributes1 to behave like the others.
        Dim Settings As My.MySettings = My.Settings

        ' Only the in-memory My.Settings object changes here; nothing reaches disk until Persist
        ' is called.
        Settings.UIRecentFilesArray = Me.RecentFilesArray
        Settings.UIWindowBounds = Me.WindowBounds
        Settings.UIWindowState = Me.WindowState
        Settings.UIWindowsStartPosition = Me.WindowStartPosition
        Settings.UIObjectBrowserState = Me.ObjectBrowserState
        Settings.UIDefaultReferenceSaveArray = Me.DefaultReferenceSaveArray
        Settings.UIDefaultImportedNamespaces = Me.DefaultImportedNamespaces
        Settings.UIButtonBarVisible = Me.ButtonBarVisible
        Settings.UIFindBarVisible = Me.FindBarVisible
        Settings.UIAutoSave = Me.AutoSave
        Settings.UIGetCodeOnNew = Me.GetCodeOnNew
        Settings.UIMSHelpViewePath = Me.MSHelpViewerPath
        Settings.UIDotNETLibraryURL = Me.DotNETLibraryUrl
        Settings.UIVBLibraryURL = Me.VBLibraryUrl
        Settings.UIAutoFormatEnabled = Me.AutoFormatEnabled
        Settings.UIEditorFont = Me.EditorFont
        Settings.UIEditorTabChars = Me.EditorTabChars
        Settings.UIEditorAutoTabEnabled = Me.EditorAutoTabEnabled
        Settings.UIEditorForeColor = Me.EditorForeColor
        Settings.UIEditorBackColor = Me.EditorBackColor
        Settings.UIEditorKeyWordColor = Me.EditorKeywordColor
        Settings.UIEditorCommentColor = Me.EditorCommentColor
        Settings.UIEditorQuoteColor = Me.EditorQuoteColor
        Settings.UIEditorErrorColor = Me.EditorErrorColor
        Settings.UIEditorErrorBackColor = Me.EditorErrorBackColor
        Settings.UIEditorBracketsColor = Me.EditorBracketsColor
        Settings.UIOutputFont = Me.OutputFont
        Settings.UIOutputForeColor = Me.OutputForeColor
        Settings.UIOutputBackColor = Me.OutputBackColor
        Settings.UIConsoleFont = Me.ConsoleFont
        Settings.UIConsoleForeColor = Me.ConsoleForeColor
        Settings.UIConsoleBackColor = Me.ConsoleBackColor

    End Sub

    ''' <summary>
    ''' Causes the settings to be persisted to durable media (storage).
    ''' </summary>
    Friend Shared Sub Persist()
        ' Shared because it acts on the application-wide My.Settings rather than on this instance.
        ' Call it after Save so the copied values are written out.
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Resets the settings to their default values
    ''' </summary>
    Friend Sub Reset() Implements ISettings.Reset
        ' Several properties below are assigned literal values while the rest take defaults by
        ' name.
        Dim Settings As My.MySettings = My.Settings

        Me.RecentFilesArray = Nothing
        ' A -1 rectangle is the same value the WindowBounds DefaultValue attribute declares.
        Me.WindowBounds = New Rectangle(-1, -1, -1, -1)
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        ' Manual is one of the start positions the setter accepts, so this assignment cannot
        ' throw.
        Me.WindowStartPosition = System.Windows.Forms.FormStartPosition.Manual
        ' A fresh UIStateProperties instance, not Nothing, is the reset state for the object
        ' browser.
        Me.ObjectBrowserState = New TelreTro.QVB.ObjectBrowser.Support.UIStateProperties
        Me.DefaultReferenceSaveArray = Nothing
        ' GetPropertyDefault is called with this instance and the property name as a string, so
        ' these names must match the declared property names exactly or the lookup breaks silently
        ' at run time.
        Me.DefaultImportedNamespaces = CStr(GetPropertyDefault(Me, "DefaultImportedNamespaces"))
        Me.ButtonBarVisible = CBool(GetPropertyDefault(Me, "ButtonBarVisible"))
        Me.FindBarVisible = CBool(GetPropertyDefault(Me, "FindBarVisible"))
        ' The default is converted to Integer and then to AutoSaveType, so the looked-up value
        ' must be convertible by CInt, such as an enum member or a number.
        Me.AutoSave = CType(CInt(GetPropertyDefault(Me, "AutoSave")), AutoSaveType)
        Me.GetCodeOnNew = CBool(GetPropertyDefault(Me, "GetCodeOnNew"))
        Me.MSHelpViewerPath = CStr(GetPropertyDefault(Me, "MSHelpViewerPath"))
        Me.DotNETLibraryUrl = CStr(GetPropertyDefault(Me, "DotNETLibraryUrl"))
        Me.VBLibraryUrl = CStr(GetPropertyDefault(Me, "VBLibraryUrl"))
        Me.AutoFormatEnabled = CBool(GetPropertyDefault(Me, "AutoFormatEnabled"))
        ' Fonts use CType and colors use DirectCast. DirectCast requires the looked-up object to
        ' already be a boxed Color, whereas CType allows a conversion.
        Me.EditorFont = CType(GetPropertyDefault(Me, "EditorFont"), Font)
        ' The looked-up default still goes through the 1 to 8 check in the setter, so the declared
        ' default must stay in that range or Reset, and so the constructor, will throw.
        Me.EditorTabChars = CInt(GetPropertyDefault(Me, "EditorTabChars"))
        Me.EditorAutoTabEnabled = CBool(GetPropertyDefault(Me, "EditorAutoTabEnabled"))
        Me.EditorForeColor = DirectCast(GetPropertyDefault(Me, "EditorForeColor"), Color)
        Me.EditorBackColor = DirectCast(GetPropertyDefault(Me, "EditorBackColor"), Color)
        Me.EditorKeywordColor = DirectCast(GetPropertyDefault(Me, "EditorKeywordColor"), Color)
        Me.EditorCommentColor = DirectCast(GetPropertyDefault(Me, "EditorCommentColor"), Color)
        Me.EditorQuoteColor = DirectCast(GetPropertyDefault(Me, "EditorQuoteColor"), Color)
        Me.EditorErrorColor = DirectCast(GetPropertyDefault(Me, "EditorErrorColor"), Color)
        Me.EditorErrorBackColor = DirectCast(GetPropertyDefault(Me, "EditorErrorBackColor"), Color)
        Me.EditorBracketsColor = DirectCast(GetPropertyDefault(Me, "EditorBracketsColor"), Color)
        Me.OutputFont = CType(GetPropertyDefault(Me, "OutputFont"), Font)
        Me.OutputForeColor = DirectCast(GetPropertyDefault(Me, "OutputForeColor"), Color)
        Me.OutputBackColor = DirectCast(GetPropertyDefault(Me, "OutputBackColor"), Color)
        Me.ConsoleFont = CType(GetPropertyDefault(Me, "ConsoleFont"), Font)
        Me.ConsoleForeColor = DirectCast(GetPropertyDefault(Me, "ConsoleForeColor"), Color)
        Me.ConsoleBackColor = DirectCast(GetPropertyDefault(Me, "ConsoleBackColor"), Color)

    End Sub

    ''' <summary>
    ''' Satisfies ISettings.CopyIMe by delegating to CommonFunctions.Clone; CopyMe below makes the
    ''' same call but returns the concrete type, so callers need no cast.
    ''' </summary>
    Friend Function CopyiMe() As ISettings Implements ISettings.CopyIMe
        Dim Clone As ISettings = CommonFunctions.Clone(Me)

        Return Clone
    End Function

    Friend Function CopyMe() As UISettings
        Dim Clone As UISettings = CommonFunctions.Clone(Me)

        Return Clone
    End Function

    <SafetyMark(SafetyMarkType.Safe)> _
    Public Function GetCategory(ByVal propertyName As String) As String Implements ISettings.GetCategory
        ' GetAttributes1 is Private and bound only to ISettings.GetAttributes, so it can be
        ' reached only through a cast to the interface, as here and in GetDisplayName.
        Return CType(Me, ISettings).GetAttributes(propertyName).Category
    End Function

    <SafetyMark(SafetyMarkType.Safe)> _
    Public Function GetDisplayName(ByVal propertyName As String) As String Implements ISettings.GetDisplayName
        Return CType(Me, ISettings).GetAttributes(propertyName).DisplayName
    End Function

    Private Function GetAttributes1(ByVal propertyName As String) As TelreTro.QVB.Common.Settings.Support.AttributePack Implements TelreTro.QVB.Common.Settings.Support.ISettings.GetAttributes
        ' A null name throws before ToUpperInvariant would fail with a less specific exception.
        If propertyName Is Nothing Then
            Throw New ArgumentNullException("propertyName")
        End If

        ' Both sides are upper-cased with the invariant culture, so matching ignores case. For
        ' example, "editortabchars" and "EditorTabChars" both become "EDITORTABCHARS" and hit the
        ' same case, which is also why "DotNETLibraryURL" matches the property DotNETLibraryUrl.
        Select Case propertyName.ToUpperInvariant
            Case "AutoFormatEnabled".ToUpperInvariant
                ' Each pack pairs a category resource with a display-name resource, and the grid
                ' groups properties by the category.
                Return New AttributePack(My.Resources.CategoryEditor, My.Resources.EditorAutoFormat)

            Case "EditorTabChars".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryEditor, My.Resources.EditorTabCharacters)

            Case "EditorAutoTabEnabled".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryEditor, My.Resources.EditorAutoKeywordsIndent)

            Case "EditorFont".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryEditor, My.Resources.EditorFont)

            Case "EditorForeColor".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryEditor, My.Resources.EditorTextColorBaseText)

            Case "EditorBackColor".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryEditor, My.Resources.EditorBackColor)

            Case "EditorKeywordColor".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryEditor, My.Resources.ExitorTextColorKeywords)

            Case "EditorCommentColor".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryEditor, My.Resources.EditorTextColorComments)

            Case "EditorQuoteColor".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryEditor, My.Resources.EditorTextColorQuotedStrings)

            Case "EditorErrorColor".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryEditor, My.Resources.EditorTextColorErrors)

            Case "EditorErrorBackColor".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryEditor, My.Resources.EditorTextColorErrorsBackColor)

            Case "EditorBracketsColor".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryEditor, My.Resources.EditorTextColorBrackets)

            Case "OutputFont".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryOutput, My.Resources.OutputFont)

            Case "OutputForeColor".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryOutput, My.Resources.OutputTextColor)

            Case "OutputBackColor".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryOutput, My.Resources.OutputBackColor)

            Case "ConsoleFont".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryConsole, My.Resources.ConsoleFont)

            Case "ConsoleForeColor".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryConsole, My.Resources.ConsoleTextColor)

            Case "ConsoleBackColor".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryConsole, My.Resources.ConsoleBackColor)

            Case "MSHelpViewerPath".ToUpperInvariant
                ' The three path properties share the Paths category, so they appear together in
                ' the grid.
                Return New AttributePack(My.Resources.CategoryPaths, My.Resources.PathsMSHelpViewerPath)

            Case "DotNETLibraryURL".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryPaths, My.Resources.PathsDotNETLibraryURL)

            Case "VBLibraryURL".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryPaths, My.Resources.PathsVBLibraryURL)

            ' Application-wide toggles share the Application category, the same category the Case
            ' Else branch uses for unknown names.
            Case "ButtonBarVisible".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryApplication, My.Resources.ShowButtonBar)

            Case "FindBarVisible".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryApplication, My.Resources.ShowFindBar)

            Case "GetCodeOnNew".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryApplication, My.Resources.GetDefaultCodeOnNew)

            Case "AutoSave".ToUpperInvariant
                Return New AttributePack(My.Resources.CategoryApplication, My.Resources.AutoSaveOnRun)

            Case Else
                ' Any name not listed, including the hidden window and array properties, gets the
                ' Application category with the raw name as its display name. For example,
                ' "WindowBounds" yields category Application and display name "WindowBounds".
                Return New AttributePack(My.Resources.CategoryApplication, propertyName)

        End Select
    End Function

#End Region

End Class
