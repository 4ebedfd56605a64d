' Supplies the design-time editors a PropertyGrid uses for sheet data. ReadOnlyCollectionEditor
' opens the stock collection dialog for columns or rows but hides its add, remove and reorder
' buttons and swallows Delete and Insert in the list, so entries can be inspected and their
' properties edited but not added, removed or moved. CustomStringCollectionEditor and
' CustomValidationRulesEditor each edit a copy of the current value in their own modal dialog and
' hand back the copy only when the dialog reports success. Both need the host to offer
' IWindowsFormsEditorService; without it they return the value they were given.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace SheetModel.Support

#Region "Collection Editors"

#Region "Column/Row Collection Editor"
    '****************************************************************************
    '** ReadOnly Sheet Designer'
    '****************************************************************************
    <SafetyMark(SafetyMarkType.Security)>
    Public Class ReadOnlyCollectionEditor : Inherits CollectionEditor
        Private FormName As String = "Collection Editor"
        ''' <summary>
        ''' MyBase.New must come first in a VB constructor, so the null check runs after the base
        ''' call. The title is picked by searching the upper-cased full type name, so a match only
        ''' succeeds when Column.ClassName or Row.ClassName is itself upper case. Column is tested
        ''' first, and a type matching neither keeps the default title.
        ''' </summary>
        Public Sub New(ByVal type As Type)
            MyBase.New(type)
            If type Is Nothing Then
                Throw New ArgumentNullException("type")
            End If
            If type.FullName.ToUpperInvariant.Contains(Column.ClassName) Then
                FormName = "Column Editor"
            ElseIf type.FullName.ToUpperInvariant.Contains(Row.ClassName) Then
                FormName = "Row Editor"
            End If
        End Sub

        ''' <summary>
        ''' Builds the stock dialog and then adjusts it. KeyPreview sends key presses to the form
        ''' before the focused control, which is what lets FormKeyDown cancel Delete and Insert in
        ''' the list.
        ''' </summary>
        Protected Overrides Function CreateCollectionForm() As CollectionEditor.CollectionForm
            Dim collectionForm As CollectionEditor.CollectionForm = MyBase.CreateCollectionForm()
            collectionForm.StartPosition = FormStartPosition.CenterParent
            collectionForm.Text = FormName
            collectionForm.KeyPreview = True
            collectionForm.HelpButton = False
            AddHandler collectionForm.KeyDown, _
            New KeyEventHandler(AddressOf FormKeyDown)
            ' Controls are looked up by their Name in the dictionary from GetAllControls. Indexing
            ' throws KeyNotFoundException if the stock dialog has no control with one of these
            ' four names.
            Dim dict As Dictionary(Of String, Control) = CommonFunctions.GetAllControls(collectionForm)
            dict("upButton").Visible = False
            dict("downButton").Visible = False
            dict("addButton").Visible = False
            dict("removeButton").Visible = False
            ' If the propertyBrowser field is present, configure it.
            Dim formType As Type = collectionForm.GetType()
            ' The grid is held in a non-public instance field of the stock form, so it is reached
            ' through reflection. If either the field or its value is missing, the grid keeps its
            ' default toolbar and help settings.
            Dim propBrowserFieldInfo As FieldInfo = formType.GetField("propertyBrowser", BindingFlags.Instance Or BindingFlags.NonPublic)
            If Not propBrowserFieldInfo Is Nothing Then
                Dim localPropBrowser As PropertyGrid = CType(propBrowserFieldInfo.GetValue(collectionForm), PropertyGrid)
                If Not (localPropBrowser Is Nothing) Then
                    localPropBrowser.ToolbarVisible = True
                    localPropBrowser.HelpVisible = True
                End If
            End If

            Return collectionForm
        End Function
        ''' <summary>
        ''' Attached to the form in CreateCollectionForm. Delete and Insert are suppressed only
        ''' while the focused control is named "listbox", so other controls, such as editors inside
        ''' the property grid, still receive those keys.
        ''' </summary>
        Public Sub FormKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If sender Is Nothing Then
                Throw New ArgumentNullException("sender")
            End If
            If e Is Nothing Then
                Throw New ArgumentNullException("e")
            End If

            If CType(sender, Form).ActiveControl.Name = "listbox" Then
                If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Insert Then
                    e.SuppressKeyPress = True
                End If
            End If
        End Sub
    End Class
#End Region

#Region "String Collection Editor"
    <SafetyMark(SafetyMarkType.Security)>
    Public Class CustomStringCollectionEditor : Inherits UITypeEditor
        ''' <summary>
        ''' Edits a copy of the value. A CellDropDownItemsCollection is cloned and cast to
        ''' Collection(Of String); any other value, or Nothing, starts from an empty collection. The
        ''' result replaces value only when ShowMe returns True. On cancel, or when there is no
        ''' provider or editor service, the incoming value is returned unchanged.
        ''' </summary>
        Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
            'wfie is a From of some sort, albeit not a form per se
            If Not provider Is Nothing Then
                Dim wfie As System.Windows.Forms.Design.IWindowsFormsEditorService = CType(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows.Forms.Design.IWindowsFormsEditorService)
                If Not wfie Is Nothing Then
                    Dim retVal As Boolean
                    Dim sc As Collection(Of String)
                    If Not value Is Nothing AndAlso TypeOf value Is CellDropDownItemsCollection Then
                        sc = CType(CommonFunctions.Clone(value), Collection(Of String))
                    Else
                        sc = New Collection(Of String)()
                    End If
                    Using sce As New StringCollectionEditor()
                        Try
                            retVal = sce.ShowMe(sc)
                            If retVal Then
                                value = sc
                            End If
                        Catch ex As Exception
                            Throw
                        End Try
                    End Using
                End If
            End If
            Return value
        End Function
        ''' <summary>
        ''' Modal makes the PropertyGrid show an ellipsis button that opens the dialog, rather than
        ''' a drop-down.
        ''' </summary>
        Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
            Return UITypeEditorEditStyle.Modal
        End Function
    End Class
#End Region

#Region "Validation Rule Collection Editor"
    <SafetyMark(SafetyMarkType.Security)>
    Public Class CustomValidationRulesEditor : Inherits UITypeEditor

        ''' <summary>
        ''' Follows the same pattern as the string editor. An existing ValidationRules is copied
        ''' through CopyMe, anything else starts as New ValidationRules(Nothing), and the copy is
        ''' returned only if ShowMe reports True. The form is disposed before the result is checked
        ''' because the edits live in vr, not in the form.
        ''' </summary>
        Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
            'wfie is a From of some sort, albeit not a form per se
            If Not provider Is Nothing Then
                Dim wfie As System.Windows.Forms.Design.IWindowsFormsEditorService = CType(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows.Forms.Design.IWindowsFormsEditorService)
                If Not wfie Is Nothing Then
                    Dim retVal As Boolean
                    Dim vr As ValidationRules
                    If Not value Is Nothing AndAlso TypeOf value Is ValidationRules Then
                        vr = CType(value, ValidationRules).CopyMe
                    Else
                        vr = New ValidationRules(Nothing)
                    End If
                    Using vre As New ValidationRulesManager()
                        'Show the Validation Rules Form
                        retVal = vre.ShowMe(vr)
                    End Using
                    If retVal Then
                        value = vr
                    End If
                End If
            End If
            Return value
        End Function
        Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
            Return UITypeEditorEditStyle.Modal
        End Function
    End Class
#End Region

#End Region

End Namespace
