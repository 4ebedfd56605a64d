' Holds the sheet workspace options: application units, two yes/no flags and ten cell styles, one
' per SheetCellStyleType, shown in a property grid through SettingsConverter. The constructor runs
' Reset, so every style is non-Nothing from the start. Read then loads values from My.Settings,
' building a default style wherever the stored one is Nothing, and Save writes all thirteen values
' back. SetStyle swaps in a copy of one style chosen by its type, and BuiltInStyles hands out nine
' of the live style objects. GetAttributes maps property names, ignoring case, to the category and
' display text for each property.
Imports System.ComponentModel
Imports TelreTro.QVB.Common.Settings.Support
Imports TelreTro.QVB.Common.SheetModel

Namespace Settings

<Serializable()> _
<TypeConverter(GetType(SettingsConverter))> _
Public NotInheritable Class WorkspaceSettings
    Implements ISettings

    ''' <summary>
    ''' Because Reset runs here, Save, BuiltInStyles and SetStyle work on a fresh instance even
    ''' before Read is called.
    ''' </summary>
    <TelreTro.QVB.ObjectBrowser.BrowserAttributes.Hidden(TriState.True)> _
    Sub New()
        Reset()
    End Sub


    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML serialization; Read and Reset clear it, and nothing in
    ''' this class sets it.
    ''' </summary>
    <Xml.Serialization.XmlIgnore(), Browsable(False)> _
    Public Property WorkspaceSettingsDirty As Boolean = False

    ''' <summary>
    ''' Also XmlIgnore and hidden from the grid; Read, Reset and Save leave it untouched, so its
    ''' value is never written to My.Settings here.
    ''' </summary>
    <Xml.Serialization.XmlIgnore(), Browsable(False)> _
    Public Property SaveWorkspaceSettingsAsDefault As Boolean = False

    ''' <summary>
    ''' The DefaultValue attribute converts the text "USEnglish" to a BaseUnits value; Reset asks
    ''' GetPropertyDefault for this property and the two flags below by their names as strings.
    ''' </summary>
    <DefaultValue(GetType(SheetModel.BaseUnits), "USEnglish")> _
    Public Property ApplicationUnits As SheetModel.BaseUnits

    <DefaultValue(True), TypeConverter(GetType(YesNoConverter))> _
    Public Property SaveWorkspace As Boolean

    <DefaultValue(True), TypeConverter(GetType(YesNoConverter))> _
    Public Property ResetLocationOnRun As Boolean

    ''' <summary>
    ''' Hidden from the grid, left out of BuiltInStyles and not handled by SetStyle, so it changes
    ''' only through direct assignment, Read or Reset.
    ''' </summary>
    <Browsable(False), [ReadOnly](True)> _
    Public Property DefaultStyle As SheetCellStyle

    ''' <summary>
    ''' ReadOnly(True) stops the property grid from assigning a different style object; SetStyle is
    ''' the in-code way to replace one.
    ''' </summary>
    <[ReadOnly](True)> _
    Public Property LabelStyle As SheetCellStyle

    <[ReadOnly](True)> _
    Public Property InputStyle As SheetCellStyle

    <[ReadOnly](True)> _
    Public Property RequiredInputStyle As SheetCellStyle

    <[ReadOnly](True)> _
    Public Property LinkStyle As SheetCellStyle

    <[ReadOnly](True)> _
    Public Property ResultStyle As SheetCellStyle

    <[ReadOnly](True)> _
    Public Property DropDownStyle As SheetCellStyle

    <[ReadOnly](True)> _
    Public Property CheckBoxStyle As SheetCellStyle

    <[ReadOnly](True)> _
    Public Property PictureStyle As SheetCellStyle

    <[ReadOnly](True)> _
    Public Property ButtonStyle As SheetCellStyle

    ''' <summary>
    ''' Loads every value from My.Settings and clears the dirty flag; stored styles are assigned as
    ''' returned, with no CopyMe, unlike SetStyle.
    ''' </summary>
    Public Sub Read() Implements ISettings.Read
        With My.Settings
            WorkspaceSettingsDirty = False
            ApplicationUnits = .SheetApplicationUnits
            SaveWorkspace = .SheetSaveWorkspace
            ResetLocationOnRun = .SheetResetLocationOnRun

            ' A Nothing setting gets a new default style of the matching type, so each style
            ' property is non-Nothing after Read; the same pattern repeats for the nine styles
            ' below.
            If .SheetDefaultStyle Is Nothing Then
                DefaultStyle = New SheetCellStyle(SheetCellStyleType.DefaultStyle)
            Else
                DefaultStyle = .SheetDefaultStyle
            End If

            If .SheetLabelStyle Is Nothing Then
                LabelStyle = New SheetCellStyle(SheetCellStyleType.Label)
            Else
                LabelStyle = .SheetLabelStyle
            End If

            If .SheetInputStyle Is Nothing Then
                InputStyle = New SheetCellStyle(SheetCellStyleType.Input)
            Else
                InputStyle = .SheetInputStyle
            End If

            If .SheetRequiredInputStyle Is Nothing Then
                RequiredInputStyle = New SheetCellStyle(SheetCellStyleType.RequiredInput)
            Else
                RequiredInputStyle = .SheetRequiredInputStyle
            End If

            If .SheetResultStyle Is Nothing Then
                ResultStyle = New SheetCellStyle(SheetCellStyleType.Result)
            Else
                ResultStyle = .SheetResultStyle
            End If

            ' LinkStyle pairs with the Hyperlink style type, the only style whose property name
            ' and type name differ.
            If .SheetLinkStyle Is Nothing Then
                LinkStyle = New SheetCellStyle(SheetCellStyleType.Hyperlink)
            Else
                LinkStyle = .SheetLinkStyle
            End If

            If .SheetDropdownStyle Is Nothing Then
                DropDownStyle = New SheetCellStyle(SheetCellStyleType.DropDown)
            Else
                DropDownStyle = .SheetDropdownStyle
            End If

            If .SheetCheckboxStyle Is Nothing Then
                CheckBoxStyle = New SheetCellStyle(SheetCellStyleType.CheckBox)
            Else
                CheckBoxStyle = .SheetCheckboxStyle
            End If

            If .SheetPictureStyle Is Nothing Then
                PictureStyle = New SheetCellStyle(SheetCellStyleType.Picture)
            Else
                PictureStyle = .SheetPictureStyle
            End If

            If .SheetButtonStyle Is Nothing Then
                ButtonStyle = New SheetCellStyle(SheetCellStyleType.Button)
            Else
                ButtonStyle = .SheetButtonStyle
            End If

        End With
    End Sub

    ''' <summary>
    ''' Restores defaults without reading My.Settings; the three scalars come from
    ''' GetPropertyDefault keyed by property name, so those strings must follow any rename.
    ''' </summary>
    Public Sub Reset() Implements ISettings.Reset
        With My.Settings
            WorkspaceSettingsDirty = False
            ApplicationUnits = GetPropertyDefault(Me, "ApplicationUnits")
            SaveWorkspace = GetPropertyDefault(Me, "SaveWorkspace")
            ResetLocationOnRun = GetPropertyDefault(Me, "ResetLocationOnRun")

            ' Every style is replaced by a new default instance, dropping any style set by
            ' SetStyle or loaded by Read.
            DefaultStyle = New SheetCellStyle(SheetCellStyleType.DefaultStyle)

            LabelStyle = New SheetCellStyle(SheetCellStyleType.Label)

            InputStyle = New SheetCellStyle(SheetCellStyleType.Input)

            RequiredInputStyle = New SheetCellStyle(SheetCellStyleType.RequiredInput)

            ResultStyle = New SheetCellStyle(SheetCellStyleType.Result)
            LinkStyle = New SheetCellStyle(SheetCellStyleType.Hyperlink)

            DropDownStyle = New SheetCellStyle(SheetCellStyleType.DropDown)

            CheckBoxStyle = New SheetCellStyle(SheetCellStyleType.CheckBox)

            PictureStyle = New SheetCellStyle(SheetCellStyleType.Picture)

            ButtonStyle = New SheetCellStyle(SheetCellStyleType.Button)
        End With
    End Sub

    ''' <summary>
    ''' Writes all thirteen persisted values into My.Settings; it neither clears
    ''' WorkspaceSettingsDirty nor calls My.Settings.Save, so committing is up to the caller.
    ''' </summary>
    Public Sub Save() Implements ISettings.Save
        With My.Settings
            .SheetApplicationUnits = ApplicationUnits
            .SheetSaveWorkspace = SaveWorkspace
            .SheetResetLocationOnRun = ResetLocationOnRun
            .SheetDefaultStyle = DefaultStyle
            .SheetLabelStyle = LabelStyle
            .SheetInputStyle = InputStyle
            .SheetRequiredInputStyle = RequiredInputStyle
            .SheetResultStyle = ResultStyle
            .SheetLinkStyle = LinkStyle
            .SheetDropdownStyle = DropDownStyle
            .SheetCheckboxStyle = CheckBoxStyle
            .SheetPictureStyle = PictureStyle
            .SheetButtonStyle = ButtonStyle
        End With
    End Sub

    ''' <summary>
    ''' Returns a new list of nine styles in alphabetical order of property name, leaving out
    ''' DefaultStyle; the items are this object's own style instances, so changing one changes these
    ''' settings.
    ''' </summary>
    Friend Function BuiltInStyles() As List(Of SheetCellStyle)
        Dim cellStyles As New List(Of SheetCellStyle)

        With cellStyles
            .Add(ButtonStyle)
            .Add(CheckBoxStyle)
            .Add(DropDownStyle)
            .Add(InputStyle)
            .Add(LabelStyle)
            .Add(LinkStyle)
            .Add(PictureStyle)
            .Add(RequiredInputStyle)
            .Add(ResultStyle)
        End With

        Return cellStyles
    End Function

    ''' <summary>
    ''' Replaces the style whose slot matches cellStyle.CellStyleType with cellStyle.CopyMe() rather
    ''' than the argument itself; for example, a style of type Hyperlink lands in LinkStyle.
    ''' </summary>
    Public Sub SetStyle(ByVal cellStyle As SheetCellStyle)
        If cellStyle Is Nothing Then
            Throw New ArgumentNullException("cellStyle")
        End If

        Select Case cellStyle.CellStyleType
            Case SheetCellStyleType.Button
                ButtonStyle = cellStyle.CopyMe()
            Case SheetCellStyleType.CheckBox
                CheckBoxStyle = cellStyle.CopyMe()
            Case SheetCellStyleType.DropDown
                DropDownStyle = cellStyle.CopyMe()
            Case SheetCellStyleType.Hyperlink
                LinkStyle = cellStyle.CopyMe()
            Case SheetCellStyleType.Input
                InputStyle = cellStyle.CopyMe()
            Case SheetCellStyleType.Label
                LabelStyle = cellStyle.CopyMe()
            Case SheetCellStyleType.Picture
                PictureStyle = cellStyle.CopyMe()
            Case SheetCellStyleType.RequiredInput
                RequiredInputStyle = cellStyle.CopyMe()
            Case SheetCellStyleType.Result
                ResultStyle = cellStyle.CopyMe()
            ' Types with no slot here, including SheetCellStyleType.DefaultStyle, raise
            ' QVBException with the ErrorUnknown resource text.
            Case Else
                Throw New QVBException(My.Resources.ErrorUnknown)
        End Select
    End Sub


#Region "ISetting interface implementations"
    ''' <summary>
    ''' CopyMe and CopyIMe both go through Clone(Of WorkspaceSettings); CopyIMe differs only in
    ''' returning the result typed as ISettings for interface callers.
    ''' </summary>
    Public Function CopyMe() As WorkspaceSettings
        Return Clone(Of WorkspaceSettings)(Me)
    End Function

    Public Function CopyIMe() As ISettings Implements ISettings.CopyIMe
        Return Clone(Of WorkspaceSettings)(Me)
    End Function

    ''' <summary>
    ''' The cast to ISettings is needed to reach GetAttributes, since its implementation is Private
    ''' under another name; both lookups then share one name table.
    ''' </summary>
    Private Function ISettings_GetCategory(ByVal propertyName As String) As String _
    Implements ISettings.GetCategory
        Return CType(Me, ISettings).GetAttributes(propertyName).Category
    End Function

    Private Function ISettings_GetDisplayName(ByVal propertyName As String) As String _
    Implements ISettings.GetDisplayName
        Return CType(Me, ISettings).GetAttributes(propertyName).DisplayName
    End Function

    Private Function ISettings_GetAttributes(ByVal propertyName As String) As AttributePack _
    Implements ISettings.GetAttributes

        ' A Nothing name throws ArgumentNullException before ToUpperInvariant would fail on it.
        If propertyName Is Nothing Then
            Throw New ArgumentNullException("propertyName")
        End If

        ' Both sides are upper-cased with the invariant culture, so matching ignores case:
        ' "DropDownStyle" and the literal "DropdownStyle" both become "DROPDOWNSTYLE", as do
        ' "CheckBoxStyle" and "CheckboxStyle".
        Dim upperPropertyName = propertyName.ToUpperInvariant

        If upperPropertyName = "ApplicationUnits".ToUpperInvariant Then
            Return New AttributePack( _
                My.Resources.CategoryApplication, _
                My.Resources.ApplicaitonUnits)
        ElseIf upperPropertyName = "SaveWorkspace".ToUpperInvariant Then
            Return New AttributePack( _
                My.Resources.CategoryApplication, _
                My.Resources.SaveWorkspaceToFile)
        ElseIf upperPropertyName = "ResetLocationOnRun".ToUpperInvariant Then
            Return New AttributePack( _
                My.Resources.CategoryApplication, _
                My.Resources.ResetLocationOnRun)
        ElseIf upperPropertyName = "LabelStyle".ToUpperInvariant Then
            Return New AttributePack( _
                My.Resources.CellStyles, _
                My.Resources.LabelCellStyle)
        ElseIf upperPropertyName = "InputStyle".ToUpperInvariant Then
            Return New AttributePack( _
                My.Resources.CellStyles, _
                My.Resources.InputCellStyle)
        ElseIf upperPropertyName = "RequiredInputStyle".ToUpperInvariant Then
            Return New AttributePack( _
                My.Resources.CellStyles, _
                My.Resources.RequiredInputCellStyle)
        ElseIf upperPropertyName = "ResultStyle".ToUpperInvariant Then
            Return New AttributePack( _
                My.Resources.CellStyles, _
                My.Resources.ResultCellStyle)
        ElseIf upperPropertyName = "LinkStyle".ToUpperInvariant Then
            Return New AttributePack( _
                My.Resources.CellStyles, _
                My.Resources.LinkCellStyle)
        ElseIf upperPropertyName = "DropdownStyle".ToUpperInvariant Then
            Return New AttributePack( _
                My.Resources.CellStyles, _
                My.Resources.DropDownCellStyle)
        ElseIf upperPropertyName = "CheckboxStyle".ToUpperInvariant Then
            Return New AttributePack( _
                My.Resources.CellStyles, _
                My.Resources.CheckBoxCellStyle)
        ElseIf upperPropertyName = "PictureStyle".ToUpperInvariant Then
            Return New AttributePack( _
                My.Resources.CellStyles, _
                My.Resources.PictureCellStyle)
        ElseIf upperPropertyName = "ButtonStyle".ToUpperInvariant Then
            Return New AttributePack( _
                My.Resources.CellStyles, _
                My.Resources.ButtonCellStyle)
        End If

        ' Any other name, such as DefaultStyle or WorkspaceSettingsDirty, falls back to the
        ' application category with the raw property name as its display text.
        Return New AttributePack(My.Resources.CategoryApplication, propertyName)

    End Function

#End Region

End Class

End Namespace
