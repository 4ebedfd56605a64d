' Gives script code a set of modal dialog windows (messages, text and numeric inputs, option
' lists, text viewers and editors). Every dialog method builds a new UIToolsBase form from the
' shared window size, the parent's UI icon, a UIToolsType value and its own arguments, then
' returns whatever form.Show() returns. The Width and Height setters clamp to minimums, so every
' size handed to a form is at least 333 by 320. A UIManager must be passed in through the Friend
' constructor, and its UI must be available before any dialog method runs, because each one reads
' Parent.UI.Icon. The IQVBObject members return fixed metadata for this object: no assemblies or
' imports, one sample per compiler type, and a constant name.
Imports System.Drawing
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes
Imports TelreTro.QVB.Engine
Imports System.ComponentModel

''' <summary>
''' The class carries the Safe mark, while each IQVBObject member further down carries its own
''' Standard mark.
''' </summary>
<SafetyMark(SafetyMarkType.Safe)>
<Description("The UITools object provides a set of user interface components, or windows, which can be called by the user.")>
Public Class UITools
    Implements IQVBObject


#Region " Private Constants "

    ''' <summary>
    ''' Lower limits that the Width and Height setters enforce; there is no upper limit anywhere in
    ''' this class.
    ''' </summary>
    Private Const MinWidth As Integer = 333
    Private Const MinHeight As Integer = 320

#End Region

#Region " Public Constants "

    ''' <summary>
    ''' All three results are plain strings, so callers test a dialog's result against them with
    ''' ordinary string comparison; input, list and editor windows return the user's text in place
    ''' of Accept.
    ''' </summary>
    <Description("This value is returned for non-input windows when the user selects Ok or Yes, otherwise the input text is returned.")>
    Public Const Accept As String = "ACCEPT"
    <Description("This value is returned when the user selects No.")>
    Public Const No As String = "NO"
    <Description("This value is returned when the user selects Cancel.")>
    Public Const Cancel As String = "CANCEL"

    ''' <summary>
    ''' Returned by SuggestedName and substituted into both sample templates in SampleEntries, so
    ''' changing it changes the generated samples too.
    ''' </summary>
    Private Const SuggestedNameText As String = "UITools"

#End Region

#Region " Private Variables "

    ''' <summary>
    ''' Set once by the constructor and never replaced; the icon is read from it again on every
    ''' dialog call, so each window uses the icon the UI holds at that moment.
    ''' </summary>
    Private _Parent As UIManager
    ''' <summary>
    ''' The fields start at the minimums, so GetSize gives a valid size even if neither setter is
    ''' ever called.
    ''' </summary>
    Private _Width As Integer = MinWidth
    Private _Height As Integer = MinHeight

#End Region

#Region " Constructors "

    ''' <summary>
    ''' The parent is not checked for Nothing here; a Nothing parent only fails with a
    ''' NullReferenceException when the first dialog method reads Parent.UI.Icon.
    ''' </summary>
    Friend Sub New(parent As UIManager)
        _Parent = parent
    End Sub

#End Region

#Region " Private Properties "

    ''' <summary>
    ''' Private read-only access keeps the parent fixed for the object's lifetime; dialog methods go
    ''' through this property, not the field.
    ''' </summary>
    Private ReadOnly Property Parent() As UIManager
        Get
            Return _Parent
        End Get
    End Property

#End Region

#Region " Public Properties "

    <Description("Gets or sets the width of a UITool window in pixels")>
    Public Property Width() As Integer
        Get
            Return _Width
        End Get
        Set(ByVal value As Integer)

            ' The value is copied to a local and raised if needed, so the field is never set below
            ' the minimum. For example, 200 becomes 333, 500 stays 500, and negative values also
            ' become 333.
            Dim w As Integer = value

            If w < MinWidth Then
                w = MinWidth
            End If

            _Width = w

        End Set
    End Property

    <Description("Gets or sets the height of a UITool window in pixels")>
    Public Property Height() As Integer
        Get
            Return _Height
        End Get
        Set(ByVal value As Integer)

            ' Same clamping as Width: setting 100 stores 320, while 600 is kept as given.
            Dim h As Integer = value

            If h < MinHeight Then
                h = MinHeight
            End If

            _Height = h

        End Set
    End Property

    <Description("Returns a Drawing.Size for a UITool window, with the height and width in pixels.")>
    Public Function GetSize() As Size

        ' Reads through the properties, not the fields, and builds a new Size on each call, so
        ' every form receives its own value that is already at or above the minimums.
        GetSize = New Size(Width, Height)

    End Function

    <Description("Sets the Drawing.Size for a UITool window, with the height and width in pixels.")>
    <Parameter("height", "The height of the UITool windows in pixels.")>
    <Parameter("width", "The width of the UITool windows in pixels.")>
    Public Sub [SetSize](ByVal width As Integer, ByVal height As Integer)

        ' VB names are case-insensitive, so the parameters width and height hide the properties.
        ' Me. is needed to reach the clamping setters; SetSize(100, 1000) stores 333 by 1000.
        Me.Width = width
        Me.Height = height

    End Sub

#End Region

#Region " Public Functions "

#Region " Messages "

    <Parameter("text", "The informational message to display.")>
    <Description("Displays a message window with an Ok button and an information icon.")>
    <Returns("UITools.Accept if Ok is selected, otherwise UITools.Cancel.")>
    Public Function InfoMessage(ByVal text As String) As String

        ' Each call makes a new form, so size and icon are taken at call time; changing Width or
        ' Height later only affects windows created afterwards. Show's string is passed through
        ' unchanged.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.InfoMessage, text)

        Return form.Show()

    End Function

    <Parameter("text", "The error message to display.")>
    <Description("Displays a message window with an Ok button and an error icon.")>
    <Returns("UITools.Accept if Ok is selected, otherwise UITools.Cancel.")>
    Public Function ErrorMessage(ByVal text As String) As String

        ' Same as InfoMessage except for the tool type, which is the only thing that picks the
        ' error variant of the window.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.ErrorMessage, text)

        Return form.Show()

    End Function

    <Parameter("text", "The warning message to display.")>
    <Description("Displays a message window with an Ok button and a warning icon.")>
    <Returns("UITools.Accept if Ok is selected, otherwise UITools.Cancel.")>
    Public Function WarningMessage(ByVal text As String) As String

        ' Differs from the other message methods only in the UIToolsType passed to the form.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.WarningMessage, text)

        Return form.Show()

    End Function

    <Parameter("text", "The confirmation message to display.")>
    <Description("Displays a message window with Yes, No, & Cancel buttons and a question icon.")>
    <Returns("UITools.Accept if Yes is selected, UITools.No if No is selected, otherwise UITools.Cancel.")>
    Public Function ConfirmationMessage(ByVal text As String) As String

        ' The only message variant documented to return No as well; that value comes from the
        ' form, and this method adds nothing to it.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.ConfirmationMessage, text)

        Return form.Show()

    End Function

#End Region

#Region " Inputs "

    <Parameter("text", "A message to display above the input field.")>
    <Description("Displays a text input window with Ok & Cancel buttons and a question icon.")>
    <Returns("The user entered text as a string if Ok is selected, otherwise UITools.Cancel.")>
    Public Function TextInput(ByVal text As String) As String

        ' Passes an empty string as the default value, so this overload behaves like the
        ' two-argument TextInput called with "".
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.TextInput, text, "")

        Return form.Show()

    End Function

    <Parameter("text", "A message to display above the input field.")>
    <Parameter("defaultValue", "The input field is prefilled with this string value.")>
    <Description("Displays a text input window with Ok & Cancel buttons and a question icon.  The input field is prefilled with the defaultValue.")>
    <Returns("The user entered text as a string if Ok is selected, otherwise UITools.Cancel.")>
    Public Function TextInput(ByVal text As String, ByVal defaultValue As String) As String

        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.TextInput, text, defaultValue)

        Return form.Show()

    End Function

    <Parameter("text", "A message to display above the input field.")>
    <Parameter("defaultValue", "The input field is prefilled with this string value.")>
    <Parameter("maxLength", "The input field is prefilled with this string value.")>
    <Description("Displays a text input window with Ok & Cancel buttons and a question icon.  The input field is prefilled with the defaultValue.  The maximum number of characters the user can enter is determined by maxLength.")>
    <Returns("The user entered text as a string if Ok is selected, otherwise UITools.Cancel.")>
    Public Function TextInput(ByVal text As String, ByVal defaultValue As String, ByVal maxLength As Int32) As String

        ' maxLength is forwarded as-is; nothing in this class checks whether it is zero, negative
        ' or shorter than defaultValue.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.TextInput, text, defaultValue, maxLength)

        Return form.Show()

    End Function

    <Parameter("text", "A message to display above the input field.")>
    <Description("Displays a numeric input window with Ok & Cancel buttons and a question icon.")>
    <Returns("The user entered text as a string if Ok is selected, otherwise UITools.Cancel.")>
    Public Function NumericInput(ByVal text As String) As String

        ' As with TextInput, the one-argument form passes an empty default, so it equals
        ' NumericInput(text, "").
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.NumericInput, text, "")

        Return form.Show()

    End Function

    <Parameter("text", "A message to display above the input field.")>
    <Parameter("defaultValue", "The input field is prefilled with this string value.")>
    <Description("Displays a numeric input window with Ok & Cancel buttons and a question icon.  The input field is prefilled with the defaultValue.")>
    <Returns("The user entered text as a string if Ok is selected, otherwise UITools.Cancel.")>
    Public Function NumericInput(ByVal text As String, ByVal defaultValue As String) As String

        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.NumericInput, text, defaultValue)

        Return form.Show()

    End Function

    <Parameter("text", "A message to display above the input field.")>
    <Parameter("defaultValue", "The input field is prefilled with this string value.")>
    <Parameter("min", "The minimum, inclusive, value that the form will accept.")>
    <Parameter("min", "The maximum, inclusive, value that the form will accept.")>
    <Description("Displays a numeric input window with Ok & Cancel buttons and a question icon.  The input field is prefilled with the defaultValue.  The user entered value must be >= min and <= max.")>
    <Returns("The user entered text as a string if Ok is selected, otherwise UITools.Cancel.")>
    Public Function NumericInput(ByVal text As String, ByVal defaultValue As String, ByVal min As Double, ByVal max As Double) As String

        ' Fixes minInclusive and maxInclusive to True and integerOnly to False, so it matches the
        ' seven-argument overload called with those flags. For min 1 and max 10, both 1 and 10 are
        ' passed in as inclusive limits.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.NumericInput, text, defaultValue, min, True, max, True, False)

        Return form.Show()

    End Function

    <Parameter("text", "A message to display above the input field.")>
    <Parameter("defaultValue", "The input field is prefilled with this string value.")>
    <Parameter("min", "The minimum value that the form will accept.")>
    <Parameter("maxInclusive", "If True, then max is inclusive.")>
    <Parameter("min", "The maximum value that the form will accept.")>
    <Parameter("minInclusive", "If True, then min is inclusive.")>
    <Parameter("integerOnly", "If True, the the form will only accept integer numbers.")>
    <Description("Displays a numeric input window with Ok & Cancel buttons and a question icon.  The input field is prefilled with the defaultValue.  The allowable input range is determined by min, minInclusive, max and maxInclusive.")>
    <Returns("The user entered text as a string if Ok is selected, otherwise UITools.Cancel.")>
    Public Function NumericInput(ByVal text As String, ByVal defaultValue As String, ByVal min As Double, ByVal minInclusive As Boolean, ByVal max As Double, ByVal maxInclusive As Boolean, ByVal integerOnly As Boolean) As String
        ' Forwards every argument in the same order to the full numeric constructor; min is not
        ' compared with max here, so any check of that pair happens in the form.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.NumericInput, text, defaultValue, min, minInclusive, max, maxInclusive, integerOnly)

        Return form.Show()

    End Function

    <Parameter("listText", "A text string of items to display in the list, each item separated by a comma.")>
    <Parameter("selectedText", "If this text string is in the option list, then it will be preselected.")>
    <Parameter("text", "A message to display above the option list.")>
    <Description("Displays a list of choices of which the user may select one item, along with Ok & Cancel buttons.")>
    <Returns("The selected item as a string if Ok is selected, otherwise UITools.Cancel.")>
    Public Function OptionList(ByVal text As String, ByVal listText As String, ByVal selectedText As String) As String

        ' Fixes the delimiter to a comma, so this is the four-argument OptionList called with
        ' ","c; an item that itself contains a comma would be split by that delimiter.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.OptionList, text, listText, selectedText, ","c)

        Return form.Show()

    End Function

    <Parameter("listText", "A text string of items to display in the list, each item separated by a delimiter.")>
    <Parameter("selectedText", "If this text string is in the option list, then it will be pre selected.")>
    <Parameter("text", "A message to display above the option list.")>
    <Parameter("delimiter", "A single character that can be used to separate the items in listText")>
    <Description("Displays a list of choices of which the user may select one item, along with Ok & Cancel buttons.")>
    <Returns("The selected item as a string if Ok is selected, otherwise UITools.Cancel.")>
    Public Function OptionList(ByVal text As String, ByVal listText As String, ByVal selectedText As String, ByVal delimiter As Char) As String

        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.OptionList, text, listText, selectedText, delimiter)

        Return form.Show()

    End Function

    <Parameter("listText", "A text string of items to display in the list, each item separated by a comma.")>
    <Parameter("selectedText", "A text string of items, each item separated by a comma. If any item is in the option list, then it will be preselected.")>
    <Parameter("text", "A message to display above the option list.")>
    <Description("Displays a list of choices of which the user may select one or more items, along with Ok & Cancel buttons.")>
    <Returns("The selected items as a string separated by a comma if Ok is selected, otherwise UITools.Cancel.")>
    Public Function MultiList(ByVal text As String, ByVal listText As String, ByVal selectedText As String) As String

        ' Uses the same constructor arguments as OptionList; the MultiList tool type alone decides
        ' that several items can be chosen and that selectedText may name more than one.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.MultiList, text, listText, selectedText, ","c)

        Return form.Show()

    End Function

    <Parameter("listText", "A text string of items to display in the list, each item separated by a delimiter.")>
    <Parameter("text", "A message to display above the option list.")>
    <Parameter("selectedText", "A text string of items, each item separated by a delimiter. If any item is in the option list, then it will be preselected.")>
    <Parameter("delimiter", "A single character that can be used to separate the items in listText and selectedText.")>
    <Description("Displays a list of choices of which the user may select one or more items, along with Ok & Cancel buttons.")>
    <Returns("The selected items as a string separated by delimiter if Ok is selected, otherwise UITools.Cancel.")>
    Public Function MultiList(ByVal text As String, ByVal listText As String, ByVal selectedText As String, ByVal delimiter As Char) As String

        ' One delimiter serves both listText and selectedText, so both strings must use the same
        ' separator.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.MultiList, text, listText, selectedText, delimiter)

        Return form.Show()

    End Function

#End Region

#Region " Editors "

    <Parameter("text", "The text string to display in the window.")>
    <Description("Displays a read only text window along with a Cancel button.")>
    <Returns("UITools.Accept if Ok is selected, otherwise UITools.Cancel.")>
    Public Function TextViewer(ByVal text As String) As String

        ' Passes only the text and no editing options, unlike the TextEditor overloads below.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.TextViewer, text)

        Return form.Show()

    End Function

    <Parameter("text", "The text string to display in the window.")>
    <Description("Displays an editable text window along with Ok & Cancel buttons.")>
    <Returns("The user entered text as a string if Ok is selected, otherwise UITools.Cancel.")>
    Public Function TextEditor(ByVal text As String) As String

        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.TextEditor, text)

        Return form.Show()

    End Function

    <Parameter("text", "The text string to display in the window.")>
    <Parameter("maxLength", "The maximum number of characters the user can enter into the form.")>
    <Description("Displays an editable text window along with Ok & Cancel buttons.")>
    <Returns("The user entered text as a string if Ok is selected, otherwise UITools.Cancel.")>
    Public Function TextEditor(ByVal text As String, ByVal maxLength As Int32) As String

        ' maxLength is forwarded without range checks, as with TextInput; allowEmpty is left to
        ' the form's own default by using this shorter constructor.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.TextEditor, text, maxLength)

        Return form.Show()

    End Function

    <Parameter("text", "The text string to display in the window.")>
    <Parameter("maxLength", "The maximum number of characters the user can enter into the form.")>
    <Parameter("allowEmpty", "If True, Ok is enabled and can be selected even if the text input field is empty.")>
    <Description("Displays an editable text window along with Ok & Cancel buttons.")>
    <Returns("The user entered text as a string if Ok is selected, otherwise UITools.Cancel.")>
    Public Function TextEditor(ByVal text As String, ByVal maxLength As Int32, ByVal allowEmpty As Boolean) As String

        ' allowEmpty is the only addition over the two-argument overload; Ok handling for empty
        ' text is decided inside the form.
        Dim form As New UIToolsBase(GetSize(), Parent.UI.Icon, UIToolsBase.UIToolsType.TextEditor, text, maxLength, allowEmpty)

        Return form.Show()

    End Function

#End Region

#End Region

#Region " IQVBObject "

    <SafetyMark(SafetyMarkType.Standard)>
    Public Function HasRequiredAssemblies() As Boolean Implements IQVBObject.HasRequiredAssemblies
        ' RequiredAssemblies always returns Nothing in this class, so this check currently always
        ' yields False; it still guards both Nothing and an empty collection so it stays correct
        ' if RequiredAssemblies is changed.
        If Me.RequiredAssemblies IsNot Nothing AndAlso Me.RequiredAssemblies.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    <SafetyMark(SafetyMarkType.Standard)>
    Public Function HasSampleEntries(ByVal compilerType As Common.Settings.QVBCompilerType) As Boolean Implements IQVBObject.HasSampleEntries
        ' SampleEntries is called twice, and each call builds and formats a new collection. Since
        ' both branches there return one item, the result is True for every compiler type.
        If Me.SampleEntries(compilerType) IsNot Nothing AndAlso Me.SampleEntries(compilerType).Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    <SafetyMark(SafetyMarkType.Standard)>
    Public Function HasSuggestedImports() As Boolean Implements IQVBObject.HasSuggestedImports
        ' SuggestedImports returns Nothing, so this yields False; like the other Has checks it
        ' treats Nothing and an empty collection the same way.
        If Me.SuggestedImports IsNot Nothing AndAlso Me.SuggestedImports.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    <SafetyMark(SafetyMarkType.Standard)>
    Public Function RequiredAssemblies() As System.Collections.ObjectModel.Collection(Of String) Implements IQVBObject.RequiredAssemblies

        ' Nothing is returned rather than an empty collection; callers are expected to use
        ' HasRequiredAssemblies, which handles both, before using the result.
        Return Nothing

    End Function

    <SafetyMark(SafetyMarkType.Standard)>
    Public Function SampleEntries(compilerType As Common.Settings.QVBCompilerType) As System.Collections.ObjectModel.Collection(Of String) Implements IQVBObject.SampleEntries

        ' Only VB gets the VB sample. Every other compiler type, including any added
        ' to the enum later, falls through to the C# sample.
        Select Case compilerType
            Case TelreTro.QVB.Common.Settings.QVBCompilerType.VB
                ' The resource template is formatted with the invariant culture, so the sample
                ' text does not change with the user's locale; SuggestedName fills the template's
                ' format placeholder.
                Return New System.Collections.ObjectModel.Collection(Of String) From {String.Format(Globalization.CultureInfo.InvariantCulture, My.Resources.Resources.UIToolsSampleVB, SuggestedName)}
            Case Else
                ' Uses the same formatting as the VB branch with the C# template, so both samples
                ' show the same suggested name.
                Return New System.Collections.ObjectModel.Collection(Of String) From {String.Format(Globalization.CultureInfo.InvariantCulture, My.Resources.Resources.UIToolsSampleCSharp, SuggestedName)}
        End Select

    End Function

    <SafetyMark(SafetyMarkType.Standard)>
    Public Function SuggestedImports() As System.Collections.ObjectModel.Collection(Of String) Implements IQVBObject.SuggestedImports

        ' Same convention as RequiredAssemblies: Nothing means there are no imports, and
        ' HasSuggestedImports reports False.
        Return Nothing

    End Function

    <SafetyMark(SafetyMarkType.Standard)>
    Public Function SuggestedName() As String Implements IQVBObject.SuggestedName

        ' Returns the same constant used in the samples, so the name shown to users and the name
        ' in the generated sample code always match.
        Return SuggestedNameText

    End Function

#End Region

End Class
