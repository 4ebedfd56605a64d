' Shows build output on a read-only tab page hosted in a LinkingRTB. When CompileError is already
' set and Text is then assigned, the setter scans the new text for spans wrapped in the
' AssemblyBuilder build-error markers. Each span becomes a link keyed by the error number parsed
' from its text, so CompileError must be set before Text for the links to appear.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports System.Globalization
Imports System.Windows.Forms

Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.UI.Controls

#End Region

Friend Class Console
  Inherits UIPage

#Region " Declarations "

  ' Fields

  Private mConsoleRTB As LinkingRTB

  ' Standard properties

  Friend Property CompileError() As Boolean

#End Region

#Region " Constructors "

  Friend Sub New(ByRef Parent As UIManager, ByRef CurrentTabPage As TabPage, ByRef ConsoleRTB As Control)
    MyBase.New(Parent, CurrentTabPage, ConsoleRTB)

    ' DirectCast throws InvalidCastException if the control passed in is not a LinkingRTB; this
    ' field and the LinkingRTB property refer to the same control.
    Me.mConsoleRTB = DirectCast(ConsoleRTB, LinkingRTB)
  End Sub

#End Region

#Region " Properties "

  Friend ReadOnly Property LinkingRTB() As LinkingRTB
    Get
      Return CType(Me.Control, LinkingRTB)
    End Get
  End Property

  Friend Overrides ReadOnly Property Name() As String
    Get
      Return My.Resources.Console
    End Get
  End Property
  Friend Overrides ReadOnly Property UIPageType() As UIPageType
    Get
      Return UIPageType.Console
    End Get
  End Property
  Friend Overrides ReadOnly Property TabOrder() As Integer
    Get
      Return 3
    End Get
  End Property
  Friend Overrides Property IsReadOnly() As Boolean
    Get
      Return True
    End Get
    Set(ByVal value As Boolean)
      Throw New QVBException(My.Resources.TabPageReadOnly)
    End Set
  End Property
  Friend Overrides Property Text() As String
    Get
      Return MyBase.Text
    End Get
    Set(ByVal value As String)
      MyBase.Text = value
      If Me.CompileError Then
        Me.SetErrorLinks()
      End If
    End Set
  End Property

#End Region

#Region " Methods "

  Friend Overrides Sub ClearPage()
    Me.mConsoleRTB.Clear()
  End Sub

  ''' <summary>
  ''' Works through the text one marker pair at a time: each pass finds the next start marker after
  ''' the previous one, then the first end marker after that, selects the whole span and hands its
  ''' inner text and error number to InsertLink.
  ''' </summary>
  Private Sub SetErrorLinks()
    Dim StartPos As Integer = -1
    Dim EndPos As Integer = -1
    Dim Length As Integer = 0
    Dim ErrorText As String = ""
    Dim ErrorNo As Integer = 0

    Do
      StartPos = Me.LinkingRTB.Find(AssemblyBuilder.BuildErrorStart, StartPos + 1, RichTextBoxFinds.None)
      EndPos = Me.LinkingRTB.Find(AssemblyBuilder.BuildErrorEnd, StartPos + 1, RichTextBoxFinds.None)
      ' Find returns -1 once no start marker is left, which skips this block and ends the loop.
      If StartPos > 0 Then
        ' The selection covers both markers: with StartPos 10, EndPos 30 and a two-character end
        ' marker, Length is 30 - 10 + 2 = 22.
        Length = EndPos - StartPos + AssemblyBuilder.BuildErrorEnd.Length
        ' Mid is 1-based, hence the +1: with a three-character start marker at 10 and the end
        ' marker at 30, the text taken starts at 0-based index 13 and runs 17 characters.
        ErrorText = Mid(Me.LinkingRTB.Text, StartPos + AssemblyBuilder.BuildErrorStart.Length + 1, EndPos - StartPos - AssemblyBuilder.BuildErrorStart.Length)
        ErrorNo = GetErrorNumber(ErrorText)
        Me.LinkingRTB.SelectionStart = StartPos
        Me.LinkingRTB.SelectionLength = Length
        Me.LinkingRTB.InsertLink(ErrorText, ErrorNo.ToString(CultureInfo.CurrentCulture))
      End If
    Loop While StartPos > 0

    ' Reset selection point to start

    Me.LinkingRTB.SelectionStart = 0
    Me.LinkingRTB.SelectionLength = 0
  End Sub

  ''' <summary>
  ''' Joins every digit seen before the first colon, so "BC30451: text" gives 30451 and "a1b2: x"
  ''' gives 12; with no digits the result is 0.
  ''' </summary>
  Private Shared Function GetErrorNumber(ByVal Line As String) As Integer
    Dim SNo As String = ""

    For Each C As Char In Line
      If CStr(C) = ":" Then
        Exit For
      ElseIf Char.IsDigit(C) Then
        SNo &= CStr(C)
      End If
    Next

    If IsNumeric(SNo) Then
      Return CInt(SNo)
    Else
      Return 0
    End If
  End Function

#End Region

End Class
