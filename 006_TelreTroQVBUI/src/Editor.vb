' Hosts the code editor tab page, first in tab order, around a CodeRTB. Its read-only flag is
' mirrored onto the control. Import and Export start from the current data file's name with
' editor-specific file filters, and the sub list comes straight from the CodeRTB.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports System.Windows.Forms

Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.UI.CodeEditor
Imports TelreTro.QVB.UI.Support

#End Region

Friend Class Editor
  Inherits UIPage

#Region " Declarations "

  ' Fields

  Private _CodeRTB As CodeRTB
  Private _IsReadOnly As Boolean = False

#End Region

#Region " Constructors "

  Friend Sub New(ByRef Parent As UIManager, ByRef CurrentTabPage As TabPage, ByRef CodeRTB As Control)
    MyBase.New(Parent, CurrentTabPage, CodeRTB)

    ' DirectCast throws InvalidCastException if the control passed in is not a CodeRTB.
    Me._CodeRTB = DirectCast(CodeRTB, CodeRTB)
  End Sub

#End Region

#Region " Properties "

  Friend Overrides ReadOnly Property Name() As String
    Get
      Return My.Resources.Editor
    End Get
  End Property
  Friend Overrides ReadOnly Property UIPageType() As UIPageType
    Get
      Return UIPageType.Editor
    End Get
  End Property
  Friend Overrides ReadOnly Property TabOrder() As Integer
    Get
      Return 0
    End Get
  End Property
  Friend Overrides Property IsReadOnly() As Boolean
    Get
      Return Me._IsReadOnly
    End Get
    Set(ByVal value As Boolean)
      ' The field and the control's ReadOnly are set together so the getter always matches what
      ' the editor enforces.
      Me._IsReadOnly = value
      Me.CodeRTB.ReadOnly = value
    End Set
  End Property
  Friend ReadOnly Property CodeRTB() As CodeRTB
    Get
      Return Me._CodeRTB
    End Get
  End Property

#End Region

#Region " Methods "

  Friend Overrides Sub ClearPage()

    Me._CodeRTB.Clear()
  End Sub

  Friend Overrides Sub Import()

    ' Unlike the base Import, which passes an empty name, this one offers the current data file's
    ' name.
    Me.Parent.Import(Me.Parent.QVBManager.CurrentDataFile.FileName, Me.RichTextBox, My.Resources.FileTypeFilterImportEditor)
  End Sub

  Friend Overrides Sub Export()

    Me.Parent.ExportRTB(Me.Parent.QVBManager.CurrentDataFile.FileName, True, Me.RichTextBox, My.Resources.FileTypeFilterExportEditor)
  End Sub

  Friend Function GetSubList() As SubListResult

    Return Me._CodeRTB.GetSubList()
  End Function
#End Region

End Class
