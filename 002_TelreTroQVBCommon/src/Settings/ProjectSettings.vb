Imports System.ComponentModel
Imports System.Xml.Serialization
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.Settings.Support

Namespace Settings

    ''' <summary>
    ''' Settings saved in each data file: project information, the UI lock and which tab pages show.
    ''' Unless SkipTabChecks is set, changes that would hide every tab, or hide the current or
    ''' default run tab, are refused.
    ''' </summary>
    <Serializable(), TypeConverter(GetType(SettingsConverter))> _
    Public NotInheritable Class ProjectSettings
        Implements ISettings

        ''' <summary>
        ''' The four visibility flags live in fields so each setter can test its new value against
        ''' the other three before storing it.
        ''' </summary>
        Private mEditorVisible As Boolean = True
        Private mWorkspaceVisible As Boolean = True
        Private mOutputVisible As Boolean = True
        Private mConsoleVisible As Boolean = True
        ''' <summary>
        ''' Starting values match the DefaultValue attributes below, which Reset returns to.
        ''' </summary>
        Private mCurrentTab As UIPageType = UIPageType.Editor
        Private mDefaultRunTab As UIPageType = UIPageType.Output
        ''' <summary>
        ''' NonSerialized keeps the plain password out of binary serialization; only SetPassword
        ''' writes it.
        ''' </summary>
        <NonSerialized()> Private mPassword As String = ""

        Public Sub New()
        End Sub

        ''' <summary>
        ''' With SkipTabChecks on, tab and visibility values can be set in any order without the
        ''' checks; Read and Reset turn it on while they work and leave it off.
        ''' </summary>
        <XmlIgnore(), Browsable(False)> Public Property SkipTabChecks As Boolean
        ''' <summary>
        ''' These XmlIgnore flags have no DefaultValue, so Reset leaves them alone and Read does not
        ''' copy them.
        ''' </summary>
        <XmlIgnore(), Browsable(False)> Public Property ProjectSettingsDirty As Boolean
        <XmlIgnore(), Browsable(False)> Public Property SaveProjectSettingsAsDefault As Boolean

        <DefaultValue("")> Public Property InfoTitle As String = ""
        <DefaultValue("")> Public Property InfoVersion As String = ""
        <DefaultValue("")> Public Property InfoCompany As String = ""
        <DefaultValue("")> Public Property InfoContact As String = ""
        <DefaultValue(False), TypeConverter(GetType(YesNoConverter))> Public Property OpenInUIOnly As Boolean
        ''' <summary>
        ''' FileHandler.SaveFile reads this flag and refuses to save the project under an extension
        ''' other than the binary ones.
        ''' </summary>
        <DefaultValue(False), TypeConverter(GetType(YesNoConverter))> Public Property BinarySaveRequired As Boolean
        <DefaultValue(False), TypeConverter(GetType(YesNoConverter))> Public Property EditorReadOnly As Boolean
        <DefaultValue(True), TypeConverter(GetType(YesNoConverter))> Public Property WorkspacePropertiesVisible As Boolean = True
        ''' <summary>
        ''' ReadOnly(True) shows the value in the grid without editing and makes its descriptor
        ''' read-only, so Read does not copy it from the saved defaults.
        ''' </summary>
        <DefaultValue(False), TypeConverter(GetType(YesNoConverter)), [ReadOnly](True)> Public Property UILocked As Boolean
        ''' <summary>
        ''' Browsable(False) hides the hash from the grid, but it is writable, so Read copies it
        ''' from the saved defaults and Reset clears it.
        ''' </summary>
        <DefaultValue(""), Browsable(False)> Public Property UILockPasswordHash As String = ""

        <DefaultValue(True), TypeConverter(GetType(YesNoConverter))> Public Property EditorVisible As Boolean
            Get
                Return mEditorVisible
            End Get
            Set(ByVal value As Boolean)
                ' Example: with only the editor visible, setting EditorVisible to False checks
                ' (False, False, False, False) and throws, leaving the flag unchanged; CurrentTab
                ' and DefaultRunTab are not looked at here.
                CheckVisible(value, mWorkspaceVisible, mOutputVisible, mConsoleVisible)
                mEditorVisible = value
            End Set
        End Property

        <DefaultValue(True), TypeConverter(GetType(YesNoConverter))> Public Property WorkspaceVisible As Boolean
            Get
                Return mWorkspaceVisible
            End Get
            Set(ByVal value As Boolean)
                ' Same test, with the new value in the workspace position and the other three as
                ' stored.
                CheckVisible(mEditorVisible, value, mOutputVisible, mConsoleVisible)
                mWorkspaceVisible = value
            End Set
        End Property

        <DefaultValue(True), TypeConverter(GetType(YesNoConverter))> Public Property OutputVisible As Boolean
            Get
                Return mOutputVisible
            End Get
            Set(ByVal value As Boolean)
                CheckVisible(mEditorVisible, mWorkspaceVisible, value, mConsoleVisible)
                mOutputVisible = value
            End Set
        End Property

        <DefaultValue(True), TypeConverter(GetType(YesNoConverter))> Public Property ConsoleVisible As Boolean
            Get
                Return mConsoleVisible
            End Get
            Set(ByVal value As Boolean)
                CheckVisible(mEditorVisible, mWorkspaceVisible, mOutputVisible, value)
                mConsoleVisible = value
            End Set
        End Property

        <DefaultValue(GetType(UIPageType), "Editor")> Public Property CurrentTab As UIPageType
            Get
                Return mCurrentTab
            End Get
            Set(ByVal value As UIPageType)
                ' CurrentTab must name one of the four pages that is visible; None or DecisionTree
                ' fails CheckTabsOk and throws unless checks are skipped.
                If Not SkipTabChecks AndAlso Not CheckTabsOk(value) Then Throw New QVBException(My.Resources.ErrorCurrentTabMustBeVisible)
                mCurrentTab = value
            End Set
        End Property

        <DefaultValue(GetType(UIPageType), "Output")> Public Property DefaultRunTab As UIPageType
            Get
                Return mDefaultRunTab
            End Get
            Set(ByVal value As UIPageType)
                ' Unlike CurrentTab, None is allowed here, so a project can have no default run
                ' tab; DecisionTree still throws.
                If Not SkipTabChecks AndAlso value <> UIPageType.None AndAlso Not CheckTabsOk(value) Then Throw New QVBException(My.Resources.ErrorDefaultRunTabMustBeVisible)
                mDefaultRunTab = value
            End Set
        End Property

        ''' <summary>The password given to SetPassword in this session; files keep only its hash.</summary>
        <Browsable(False)> Public ReadOnly Property UILockPassword As String
            Get
                Return mPassword
            End Get
        End Property

        <TypeConverter(GetType(YesNoConverter))> Public ReadOnly Property PasswordSet As Boolean
            Get
                ' Read from the stored hash, so it stays true after a file with a password is
                ' loaded even though UILockPassword is "" until SetPassword runs again.
                Return UILockPasswordHash <> ""
            End Get
        End Property

        ''' <summary>Sets the UI lock password; an empty password removes it.</summary>
        Public Sub SetPassword(ByVal password As String)
            ' Nothing counts as "", which clears both the password and the hash.
            mPassword = If(password, "")
            UILockPasswordHash = If(mPassword = "", "", CommonFunctions.HashText(mPassword))
        End Sub

        Public Sub SetInfo(ByVal title As String, ByVal version As String)
            InfoTitle = title
            InfoVersion = version
        End Sub

        Public Shared Function CheckTabsVisible(ByVal editor As Boolean, ByVal workspace As Boolean, ByVal output As Boolean, ByVal console As Boolean) As Boolean
            Return editor OrElse workspace OrElse output OrElse console
        End Function

        ''' <summary>True when the tab is one of the four pages and is visible.</summary>
        Public Function CheckTabsOk(ByVal tab As UIPageType) As Boolean
            ' Goes through the public properties, so it tests the stored flags, not a value about
            ' to be set.
            Select Case tab
                Case UIPageType.Editor : Return EditorVisible
                Case UIPageType.Workspace : Return WorkspaceVisible
                Case UIPageType.Output : Return OutputVisible
                Case UIPageType.Console : Return ConsoleVisible
                Case Else : Return False
            End Select
        End Function

        Private Sub CheckVisible(ByVal editor As Boolean, ByVal workspace As Boolean, ByVal output As Boolean, ByVal console As Boolean)
            ' Throws before the caller stores its value, so a refused change leaves every flag as
            ' it was.
            If Not SkipTabChecks AndAlso Not CheckTabsVisible(editor, workspace, output, console) Then
                Throw New QVBException(My.Resources.ErrorAtLeastOneTabMustBeVisible)
            End If
        End Sub

        ''' <summary>Reads the defaults saved with Save, or the built-in defaults.</summary>
        Public Sub Read() Implements ISettings.Read
            Dim saved As ProjectSettings = My.Settings.ProjDefaultSettings
            ' Reset runs first, so with no saved defaults the built-in values stay and the
            ' password is cleared.
            Reset()
            If saved Is Nothing Then Return
            ' Checks are off while copying so a saved combination the checks would refuse, such as
            ' CurrentTab Editor with EditorVisible False, still loads whatever order the
            ' descriptors come in.
            SkipTabChecks = True
            For Each p As PropertyDescriptor In TypeDescriptor.GetProperties(Me)
                ' Only writable properties without XmlIgnore are copied: the session flags,
                ' UILocked and the computed read-only ones keep the values Reset gave them.
                If Not p.IsReadOnly AndAlso p.Attributes(GetType(XmlIgnoreAttribute)) Is Nothing Then p.SetValue(Me, p.GetValue(saved))
            Next
            SkipTabChecks = False
        End Sub

        ''' <summary>Keeps these settings as the defaults for new projects.</summary>
        Public Sub Save() Implements ISettings.Save
            ' The stored object is the one CopyMe returns, not this instance.
            My.Settings.ProjDefaultSettings = CopyMe()
        End Sub

        Public Sub Reset() Implements ISettings.Reset
            ' Checks are off because ResetValue restores the properties one by one.
            SkipTabChecks = True
            For Each p As PropertyDescriptor In TypeDescriptor.GetProperties(Me)
                ' CanResetValue is true where a DefaultValue attribute exists and the current
                ' value differs from it; properties without one, such as SkipTabChecks, are left
                ' untouched.
                If p.CanResetValue(Me) Then p.ResetValue(Me)
            Next
            ' This leaves SkipTabChecks off even if a caller had turned it on.
            SkipTabChecks = False
            ' SetPassword("") also clears the session password, which has no property to reset.
            SetPassword("")
        End Sub

        Public Function CopyMe() As ProjectSettings
            Return CommonFunctions.Clone(Me)
        End Function

        Public Function CopyIMe() As ISettings Implements ISettings.CopyIMe
            Return CopyMe()
        End Function

        Public Function GetCategory(ByVal propertyName As String) As String Implements ISettings.GetCategory
            Return GetAttributes(propertyName).Category
        End Function

        Public Function GetDisplayName(ByVal propertyName As String) As String Implements ISettings.GetDisplayName
            Return GetAttributes(propertyName).DisplayName
        End Function

        Public Function GetAttributes(ByVal propertyName As String) As AttributePack Implements ISettings.GetAttributes
            ' Nothing is handled as "" only for the match; an unknown name falls to Else, which
            ' uses the name itself as the display text in the general category.
            Select Case If(propertyName, "")
                Case "InfoTitle" : Return New AttributePack(My.Resources.CategoryProjectInformation, My.Resources.ProjectTitle)
                Case "InfoVersion" : Return New AttributePack(My.Resources.CategoryProjectInformation, My.Resources.ProjectVersion)
                Case "InfoCompany" : Return New AttributePack(My.Resources.CategoryProjectInformation, My.Resources.Company)
                Case "InfoContact" : Return New AttributePack(My.Resources.CategoryProjectInformation, My.Resources.ContcatInformation)
                Case "OpenInUIOnly" : Return New AttributePack(My.Resources.CategoryProjectUIGeneral, My.Resources.OpenInUIOnly)
                Case "BinarySaveRequired" : Return New AttributePack(My.Resources.CategoryProjectUIGeneral, My.Resources.BinarySaveRequired)
                Case "EditorReadOnly" : Return New AttributePack(My.Resources.CategoryProjectUIGeneral, My.Resources.EditorReadOnly)
                Case "UILocked" : Return New AttributePack(My.Resources.CategoryProjectUIGeneral, My.Resources.UILocaked)
                Case "PasswordSet" : Return New AttributePack(My.Resources.CategoryProjectUIGeneral, My.Resources.UILockingPasswordSet)
                Case "WorkspacePropertiesVisible" : Return New AttributePack(My.Resources.CategoryProjectUIGeneral, My.Resources.ShowWorkspaceProperties)
                Case "EditorVisible" : Return New AttributePack(My.Resources.CategoryProjectUITabPages, My.Resources.ShowEditorTab)
                Case "WorkspaceVisible" : Return New AttributePack(My.Resources.CategoryProjectUITabPages, My.Resources.ShowWorkspaceTab)
                Case "OutputVisible" : Return New AttributePack(My.Resources.CategoryProjectUITabPages, My.Resources.ShowOutputTab)
                Case "ConsoleVisible" : Return New AttributePack(My.Resources.CategoryProjectUITabPages, My.Resources.ShowConsoleTab)
                Case "CurrentTab" : Return New AttributePack(My.Resources.CategoryProjectUITabPages, My.Resources.CurrentTab)
                Case "DefaultRunTab" : Return New AttributePack(My.Resources.CategoryProjectUITabPages, My.Resources.DefaultTabOnRun)
                Case Else : Return New AttributePack(My.Resources.CategoryProjectUIGeneral, propertyName)
            End Select
        End Function

    End Class

End Namespace
