' Gives user scripts write access to the read-only Output tab page, which is hosted in a
' PrintingRTB. Each public Write, WriteLine, WriteArray and Insert overload builds a string from
' its arguments: objects go through ObjectText, multiple items are joined with Separator, and line
' variants add vbCrLf. The string is then passed to one of two private helpers. WriteText appends
' at the end of the page, while InsertText replaces the current selection at the caret, which
' MoveCursor positions. The IQVBObject members supply sample code built around the suggested name
' and report no required assemblies or imports.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports TelreTro.QVB.Common
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Engine
Imports System.ComponentModel
Imports TelreTro.QVB.UI.Controls

#End Region

<SafetyMark(SafetyMarkType.ClientSafe), _
 Description("The Output object provides programmatic access to write to the Output tab page in the main window.")> _
Public Class Output
  Inherits UIPage
  Implements IQVBObject

#Region " Declarations "

  ''' <summary>
  ''' Returned by SuggestedName and formatted into the VB and C# sample entries.
  ''' </summary>
  Private Const TXT_SUGGESTEDNAME As String = "Output"

  ' Fields

  Private mOutputRTB As PrintingRTB

  ' Properties

  <Description("Gets or sets a value to use as a separator when multiple values are written at the same time.  The default value is vbTab.")> _
  Public Property Separator() As String

#End Region

#Region " Constructors "

  Friend Sub New(ByRef Parent As UIManager, ByRef CurrentTabPage As TabPage, ByRef OutputRTB As Control)
    MyBase.New(Parent, CurrentTabPage, OutputRTB)

    ' DirectCast throws InvalidCastException if the control passed in is not a PrintingRTB.
    Me.mOutputRTB = DirectCast(OutputRTB, PrintingRTB)
  End Sub

#End Region

#Region " Properties "

  Friend Overrides ReadOnly Property Name() As String
    Get
      Return My.Resources.Output1
    End Get
  End Property
  Friend Overrides ReadOnly Property UIPageType() As UIPageType
    Get
      Return UIPageType.Output
    End Get
  End Property
  Friend Overrides ReadOnly Property TabOrder() As Integer
    Get
      Return 2
    End Get
  End Property
  ''' <summary>
  ''' Scripts write only through the methods below; assigning this property always throws.
  ''' </summary>
  Friend Overrides Property IsReadOnly() As Boolean
    Get
      Return True
    End Get
    Set(ByVal value As Boolean)
      Throw New QVBException(My.Resources.TabPageReadOnly)
    End Set
  End Property

#End Region

#Region " Methods "

  Friend Overrides Sub ClearPage()
    Me.mOutputRTB.Clear()
  End Sub

  ''' <summary>
  ''' Separator is Nothing until this runs; VB's &amp; treats Nothing as an empty string, so items
  ''' written before Reset are joined with no separator.
  ''' </summary>
  Friend Sub Reset()

    Me.ClearPage()
    Me.Separator = vbTab
  End Sub

  <Description("Clears the Output page of all content.")> _
  Public Sub Clear()
    Me.ClearPage()
  End Sub

  <Description("Writes a number of vbTab characters to the Output page.")> _
  Public Sub WriteTabs(ByVal number As Integer)

    ' StrDup returns an empty string for 0 and throws ArgumentException for a negative count; for
    ' example, 3 writes three tab characters.
    Me.WriteText(StrDup(number, vbTab))
  End Sub

#Region " Write "

  ''' <summary>
  ''' For a String argument, overload resolution picks this overload over the Object one, so the
  ''' text is written without going through ObjectText.
  ''' </summary>
  <Description("Writes a text string to the Output page.  The cursor is moved to the end of the text.")> _
  Public Sub Write(ByVal text As String)

    Me.WriteText(text)
  End Sub

  <Description("Writes an Object.ToString to the Output page.  The cursor is moved to the end of the text.")> _
  Public Sub Write(ByVal value As Object)

    Me.WriteText(ObjectText(value))
  End Sub

  <Description("If condition is True, the writes a text string to the Output page.  The cursor is moved to the end of the text.")> _
  Public Sub WriteIf(ByVal condition As Boolean, ByVal text As String)

    If condition Then
      Me.WriteText(text)
    End If
  End Sub

#End Region

#Region " WriteLine "

  <Description("Writes an Object.ToString to the Output page and adds a vbCrLf.  The cursor is moved to the new line.")> _
  Public Sub WriteLine(ByVal value As Object)

    ' Example: WriteLine(42) writes ObjectText(42) followed by vbCrLf, and the caret ends at the
    ' start of the empty last line.
    Me.WriteText(ObjectText(value) & vbCrLf)
  End Sub

  <Description("Writes a text string to the Output page and adds a vbCrLf.  The cursor is moved to the new line.")> _
  Public Sub WriteLine(ByVal text As String)

    Me.WriteText(text & vbCrLf)
  End Sub

  <Description("Writes two text strings to the Output page inserting a Separator between them, and adds a vbCrLf.  The cursor is moved to the new line.")> _
  Public Sub WriteLine(ByVal text1 As String, ByVal text2 As String)

    ' With the default vbTab separator, ("a", "b") writes "a", a tab, "b" and vbCrLf.
    Me.WriteText(text1 & Me.Separator & text2 & vbCrLf)
  End Sub

  <Description("Writes two Object.ToStrings to the Output page inserting a Separator between them, and adds a vbCrLf.  The cursor is moved to the new line.")> _
  Public Sub WriteLine(ByVal value1 As Object, ByVal value2 As Object)

    Me.WriteText(ObjectText(value1) & Me.Separator & ObjectText(value2) & vbCrLf)
  End Sub

  <Description("Writes a parameter array of text strings to the Output page inserting a Separator between each item, and adds a vbCrLf.  The cursor is moved to the new line.")> _
  Public Sub WriteLine(ByVal ParamArray text() As String)
    Dim OutText As String

    If text Is Nothing Then
      Throw New ArgumentNullException("text")
    Else
      OutText = ""
      ' Every item, including the last, is followed by Separator, so ("a", "b") builds "a", tab,
      ' "b", tab before FixEnd is given that string and the separator.
      For Each Str As String In text
        OutText &= Str & Me.Separator
      Next
      ' An empty array reaches FixEnd with an empty string.
      OutText = FixEnd(OutText, Me.Separator)
      Me.WriteText(OutText & vbCrLf)
    End If
  End Sub

  <Description("Writes a parameter array of Object.ToStrings to the Output page inserting a Separator between each item, and adds a vbCrLf.  The cursor is moved to the new line.")> _
  Public Sub WriteLine(ByVal ParamArray value() As Object)
    Dim OutText As String

    If value Is Nothing Then
      Throw New ArgumentNullException("value")
    Else
      OutText = ""
      For Each Obj As Object In value
        OutText &= ObjectText(Obj) & Me.Separator
      Next
      OutText = FixEnd(OutText, Me.Separator)
      Me.WriteText(OutText & vbCrLf)
    End If
  End Sub

  <Description("If condition is True, the writes a text string to the Output page and adds a vbCrLf.  The cursor is moved to the new line.")> _
  Public Sub WriteLineIf(ByVal condition As Boolean, ByVal text As String)

    If condition Then
      Me.WriteText(text & vbCrLf)
    End If
  End Sub

  ''' <summary>
  ''' Same joining as the ParamArray String overload, but the caller must pass an array object.
  ''' </summary>
  <Description("Writes an array of text strings to the Output page inserting a Separator between each item, and adds a vbCrLf.  The cursor is moved to the new line.")> _
  Public Sub WriteArray(ByVal text() As String)
    Dim OutText As String

    If text Is Nothing Then
      Throw New ArgumentNullException("text")
    Else
      OutText = ""
      For Each Str As String In text
        OutText &= Str & Me.Separator
      Next
      OutText = FixEnd(OutText, Me.Separator)
      Me.WriteText(OutText & vbCrLf)
    End If
  End Sub

  ''' <summary>
  ''' Same joining as the ParamArray Object overload, with each element converted through
  ''' ObjectText.
  ''' </summary>
  <Description("Writes an array of Object.ToStrings to the Output page inserting a Separator between each item, and adds a vbCrLf.  The cursor is moved to the new line.")> _
  Public Sub WriteArray(ByVal value() As Object)
    Dim OutText As String

    If value Is Nothing Then
      Throw New ArgumentNullException("value")
    Else
      OutText = ""
      For Each Obj As Object In value
        OutText &= ObjectText(Obj) & Me.Separator
      Next
      OutText = FixEnd(OutText, Me.Separator)
      Me.WriteText(OutText & vbCrLf)
    End If
  End Sub

#End Region

#Region " Insert "

  ''' <summary>
  ''' Unlike Write, nothing goes to the end of the page: the text replaces whatever is selected at
  ''' the caret.
  ''' </summary>
  <Description("Inserts a text string at the current cursor position.  The cursor is moved to the end of the text inserted.")> _
  Public Sub Insert(ByVal text As String)

    Me.InsertText(text)
  End Sub

  <Description("Inserts an Object.ToString at the current cursor position.  The cursor is moved to the end of the text inserted.")> _
  Public Sub Insert(ByVal value As Object)

    Me.InsertText(ObjectText(value))
  End Sub

  <Description("Inserts a text string at the current cursor position and a vbCrLf.  The cursor is moved to the end of the text inserted, on the new line.")> _
  Public Sub InsertLine(ByVal text As String)

    Me.InsertText(text & vbCrLf)
  End Sub

  <Description("Inserts an Object.ToString at the current cursor position and a vbCrLf.  The cursor is moved to the end of the text inserted, on the new line.")> _
  Public Sub InsertLine(ByVal value As Object)

    Me.InsertText(ObjectText(value) & vbCrLf)
  End Sub

#End Region

#Region " MoveCursor "

  <Description("Moves the cursor to the top of the Output page, before the first character.")> _
  Public Sub CursorTop()

    Me.MoveCursor(0)
  End Sub

  <Description("Moves the cursor to the end of the Output page, after the last character.")> _
  Public Sub CursorEnd()

    Me.MoveCursor(Me.mOutputRTB.TextLength)
  End Sub

  <Description("Moves the cursor to the front of the current line on the Output page, before the first character in the line.")> _
  Public Sub CursorToFrontOfLine()

    ' Uses the line that holds the caret, so the result depends on where earlier Write, Insert or
    ' MoveCursor calls left it.
    Me.MoveCursor(Me.mOutputRTB.GetFirstCharIndexOfCurrentLine)
  End Sub

  <Description("Moves the cursor to the end of the current line on the Output page, after the last character in the line.")> _
  Public Sub CursorToEndOfLine()
    Dim Position As Integer
    Dim Text As String

    ' Finds the start of the caret's line, maps it to a line index, and adds that line's length
    ' from Lines. For the text "ab" then "cde" on a new line, a caret in "cde" gives 3 + 3 = 6.
    Position = Me.mOutputRTB.GetFirstCharIndexOfCurrentLine
    Dim AllLines() As String = Me.mOutputRTB.Lines
    Dim LineIndex As Integer = Me.mOutputRTB.GetLineFromCharIndex(Position)
    ' The guard covers an index past the end of Lines, as on an empty page where Lines has no
    ' entries, giving a length of 0.
    Text = If(LineIndex < AllLines.Length, AllLines(LineIndex), "")
    Me.MoveCursor(Position + Text.Length)
  End Sub

  Private Sub WriteText(ByVal text As String)

    With Me.mOutputRTB
      ' Appending through Text ignores the caret position before the call, so output always lands
      ' at the end of the page.
      .Text &= text
      ' Puts the caret after the new text with nothing selected, so a following Insert continues
      ' from there.
      .SelectionStart = .TextLength
      .SelectionLength = 0
    End With
  End Sub

  Private Sub InsertText(ByVal text As String)

    With Me.mOutputRTB
      ' Assigning SelectedText replaces any selected text, or inserts at the caret when nothing is
      ' selected, and leaves the caret after the inserted text.
      .SelectedText = text
    End With
  End Sub

  Private Sub MoveCursor(ByVal location As Integer)

    With Me.mOutputRTB
      .SelectionStart = location
      .SelectionLength = 0
    End With
  End Sub

#End Region

#End Region

#Region " Interface Methods "

  <SafetyMark(SafetyMarkType.Hidden)> _
  Public Function SampleEntries(ByVal compilerType As Settings.QVBCompilerType) As System.Collections.ObjectModel.Collection(Of String) Implements Engine.IQVBObject.SampleEntries
    Select Case compilerType
      Case Settings.QVBCompilerType.VB
        Return New Collections.ObjectModel.Collection(Of String) From {String.Format(System.Globalization.CultureInfo.InvariantCulture, My.Resources.OutputSampleVB, Me.SuggestedName)}
      Case Else ' C#
        Return New Collections.ObjectModel.Collection(Of String) From {String.Format(System.Globalization.CultureInfo.InvariantCulture, My.Resources.OutputSampleCSharp, Me.SuggestedName)}
    End Select
  End Function

  <SafetyMark(SafetyMarkType.Hidden)> _
  Public Function SuggestedName() As String Implements Engine.IQVBObject.SuggestedName
    Return TXT_SUGGESTEDNAME
  End Function

  <SafetyMark(SafetyMarkType.Hidden)> _
  Public Function RequiredAssemblies() As System.Collections.ObjectModel.Collection(Of String) Implements Engine.IQVBObject.RequiredAssemblies
    ' Returning Nothing makes HasRequiredAssemblies return False.
    Return Nothing
  End Function

  <SafetyMark(SafetyMarkType.Hidden)> _
  Public Function HasRequiredAssemblies() As Boolean Implements Engine.IQVBObject.HasRequiredAssemblies
    Return (Me.RequiredAssemblies IsNot Nothing AndAlso Me.RequiredAssemblies.Count > 0)
  End Function

  <SafetyMark(SafetyMarkType.Hidden)> _
  Public Function HasSampleEntries(ByVal compilerType As Settings.QVBCompilerType) As Boolean Implements Engine.IQVBObject.HasSampleEntries
    ' Calls SampleEntries twice, building a fresh collection each time.
    Return (Me.SampleEntries(compilerType) IsNot Nothing AndAlso Me.SampleEntries(compilerType).Count > 0)
  End Function

  <SafetyMark(SafetyMarkType.Hidden)> _
  Public Function HasSuggestedImports() As Boolean Implements Engine.IQVBObject.HasSuggestedImports
    Return (Me.SuggestedImports IsNot Nothing AndAlso Me.SuggestedImports.Count > 0)
  End Function

  <SafetyMark(SafetyMarkType.Hidden)> _
  Public Function SuggestedImports() As System.Collections.ObjectModel.Collection(Of String) Implements Engine.IQVBObject.SuggestedImports
    ' Returning Nothing makes HasSuggestedImports return False.
    Return Nothing
  End Function

#End Region

End Class
