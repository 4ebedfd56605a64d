Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace CommonTypes

  ''' <summary>
  ''' Holds two values of any types side by side. It does not override Equals, so two instances are
  ''' equal only when they are the same object.
  ''' </summary>
  <SafetyMark(SafetyMarkType.Safe)> _
  <Description("A generic object that holds two values of type T1 and T2 at the same time.")> _
  Public Class Binary(Of T1, T2)
    <Description("The first variable of type T1.")> _
    Public Property Value1 As T1
    <Description("The second variable of type T2.")> _
    Public Property Value2 As T2

    <Description("Initializes a new instance of the generic Binary object using two variables of type T1 and T2.")> _
    Public Sub New(ByVal value1 As T1, ByVal value2 As T2)
      Me.Value1 = value1
      Me.Value2 = value2
    End Sub
  End Class

  ''' <summary>
  ''' A structure that holds the Command part and the Argument part of a standard command line call to the operating system.
  ''' </summary>
  <SafetyMark(SafetyMarkType.Safe)> _
  <Description("A structure that holds the Command part and the Argument part of a standard command line call to the operating system.")> _
  Public Structure CommandLine
    ''' <summary>
    ''' A property containing the Command part of a command line call as a string.
    ''' </summary>
    ''' <value>The value is set as a string. The value is returned as a string.</value>
    <Description("A property containing the Command part of a command line call as a string.")> _
    Public Property CommandPart() As String
    ''' <summary>
    ''' A property containing the Argument part of a command line call as a string.
    ''' </summary>
    ''' <value>The value is set as a string. The value is returned as a string.</value>
    <Description("A property containing the Argument part of a command line call as a string.")> _
    Public Property ArgumentPart() As String

    <SafetyMark(SafetyMarkType.SafeComparisonFunctions)> _
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      ' Any object that is not a CommandLine is not equal. A part that is not set matches only
      ' another part that is not set.
      If Not TypeOf obj Is CommandLine Then Return False
      Dim ucl As CommandLine = CType(obj, CommandLine)
      ' Case and surrounding spaces are ignored. For example, " dir " and "DIR" match, while "dir"
      ' and "dirs" do not.
      If String.Equals(Normalized(ucl.ArgumentPart), Normalized(ArgumentPart)) AndAlso _
          String.Equals(Normalized(ucl.CommandPart), Normalized(CommandPart)) Then Return True
      Return False
    End Function

    <SafetyMark(SafetyMarkType.SafeComparisonFunctions)> _
    Public Shared Operator =(ByVal value1 As CommandLine, ByVal value2 As CommandLine) As Boolean
      ' Both operators defer to Equals, so they follow the same case- and space-insensitive rule.
      Return value1.Equals(value2)
    End Operator

    <SafetyMark(SafetyMarkType.SafeComparisonFunctions)> _
    Public Shared Operator <>(ByVal value1 As CommandLine, ByVal value2 As CommandLine) As Boolean
      Return Not value1.Equals(value2)
    End Operator

    <SafetyMark(SafetyMarkType.SafeComparisonFunctions)> _
    Public Overrides Function GetHashCode() As Integer
      Dim cmd As String = Normalized(CommandPart)
      Dim arg As String = Normalized(ArgumentPart)
      Return If(cmd Is Nothing, 0, cmd.GetHashCode) Xor If(arg Is Nothing, 0, arg.GetHashCode)
    End Function

    Private Shared Function Normalized(ByVal value As String) As String
      If value Is Nothing Then Return Nothing
      Return value.Trim.ToUpperInvariant
    End Function
  End Structure

  ''' <summary>
  ''' An object that holds the result when calling the Open and Save file dialog functions in CommonFunctions.
  ''' </summary>
  <SafetyMark(SafetyMarkType.Safe)> _
  <Description("An object that holds the result when calling the Open and Save file dialog functions in CommonFunctions.")> _
  Public NotInheritable Class FileDialogResult
    ''' <summary>
    ''' A property containing the Filename returned when the user selects OK, or an empty string if no file is selected.
    ''' </summary>
    ''' <value>The value is set as a string. The value is returned as a string.</value>
    <Description("A property containing the Filename returned when the user selects OK, or an empty string if no file is selected.")> _
    Public Property FileName() As String = ""
    ''' <summary>
    ''' A property containing the index of the selected file filter.
    ''' </summary>
    ''' <value>The value is set as an integer. The value is returned as an integer. -1 represents an uninitialized value.</value>
    <Description("A property containing the index of the selected file filter.")> _
    Public Property FilterIndex() As Integer = -1
    ''' <summary>
    ''' Initializes a new instance of the FileDialogResult class.
    ''' </summary>
    <Description("Initializes a new instance of the FileDialogResult class.")> _
    Public Sub New()
    End Sub
    ''' <summary>
    ''' A functions that returns the extension part of the FileName property.
    ''' </summary>
    ''' <returns>The Extension of the current FileName</returns>
    <Description("A functions that returns the extension part of the FileName property.")> _
    Public Function Extension() As String
      ' This reads FileName on every call, so the result follows any later change to FileName.
      Return CommonFunctions.GetExtension(FileName)
    End Function

  End Class

End Namespace
