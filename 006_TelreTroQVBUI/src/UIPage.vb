' Base for the main window's tab pages, tying each page to its UIManager, its TabPage, the
' TabControl holding that page, and the hosted control. Subclasses supply name, page type, tab
' order, read-only behaviour and clearing. Workspace pages host a DataGridView2 and all others a
' RichTextBox, and the page type decides which typed accessor returns the control. Hiding and
' showing a page removes it from the TabControl or reinserts it by tab order. Printing, preview,
' import and export are handed to the UIManager.
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.ComponentModel

Imports TelreTro.QVB.Common
Imports TelreTro.QVB.UI.CodeEditor
Imports TelreTro.QVB.UI.Controls
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.UI.Support
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

<System.Serializable()> _
Public MustInherit Class UIPage

#Region " Declarations "

  ' Fields

  <NonSerialized()> Private _Parent As UIManager = Nothing
  ''' <summary>
  ''' The UI references are NonSerialized and come back as Nothing after deserialization; only
  ''' _Visible is stored.
  ''' </summary>
  <NonSerialized()> Private _Control As Control = Nothing
  <NonSerialized()> Private _TabPage As TabPage = Nothing
  <NonSerialized()> Private _TabControl As TabControl = Nothing
  Private _Visible As Boolean = True

  ' Abstract members

  Friend MustOverride ReadOnly Property Name() As String
  Friend MustOverride ReadOnly Property UIPageType() As UIPageType
  Friend MustOverride ReadOnly Property TabOrder() As Integer
  Friend MustOverride Property IsReadOnly() As Boolean
  Friend MustOverride Sub ClearPage()

#End Region

#Region " Constructors "

  Friend Sub New(ByRef Parent As UIManager, ByRef TabPage As TabPage, ByRef Control As Control)

    _Parent = Parent
    _TabPage = TabPage
    ' The TabPage must already sit inside a TabControl; DirectCast throws if its parent is another
    ' control type.
    _TabControl = DirectCast(TabPage.Parent, TabControl)
    _Control = Control
  End Sub
#End Region

#Region " Properties "

  ' Standard properties

  Friend ReadOnly Property Parent() As UIManager
    Get
      Return _Parent
    End Get
  End Property
  Friend ReadOnly Property TabPage() As TabPage
    Get
      Return _TabPage
    End Get
  End Property
  Friend ReadOnly Property Control() As Control
    Get
      Return _Control
    End Get
  End Property
  ''' <summary>
  ''' Workspace (grid) pages get Nothing here, and Print, Import and Export pass that Nothing on.
  ''' </summary>
  Friend ReadOnly Property RichTextBox() As RichTextBox
    Get
      If Me.UIPageType <> UIPageType.Workspace Then
        Return CType(_Control, RichTextBox)
      Else
        Return Nothing
      End If
    End Get
  End Property
  Friend ReadOnly Property DataGridView() As Controls.DataGridView2
    Get
      If Me.UIPageType = UIPageType.Workspace Then
        Return CType(_Control, Controls.DataGridView2)
      Else
        Return Nothing
      End If
    End Get
  End Property
  Friend ReadOnly Property TabControl() As TabControl
    Get
      Return _TabControl
    End Get
  End Property
  Friend Overridable Property Text() As String
    Get
      Return _Control.Text
    End Get
    Set(ByVal value As String)
      _Control.Text = value
    End Set
  End Property
  Friend Property Visible() As Boolean
    Get
      Return _Visible
    End Get
    Set(ByVal value As Boolean)
      ' _Visible changes only after the insert or remove succeeds, so InsertTabPage's early exit
      ' does not trip, and a refused removal leaves the page visible.
      If value <> _Visible Then
        If value Then InsertTabPage() Else RemoveTabPage()
        _Visible = value
      End If
    End Set
  End Property
#End Region

#Region " Methods "

  Private Sub InsertTabPage()
    Dim VisibleIndex As Integer
    Dim TotalCount As Integer
    Dim Index As Integer

    If Me.Visible Then Exit Sub

    ' The insertion index counts visible pages met before the first page with a higher TabOrder,
    ' so placement follows the enumeration order of Parent.UIPages.Values.
    TotalCount = Me.Parent.UIPages.Count
    Index = 0
    VisibleIndex = 0
    For Each Page As UIPage In Me.Parent.UIPages.Values
      Index += 1
      ' The last page enumerated is always considered, even when hidden, so a page with no
      ' higher-ordered successor still gets inserted at the end.
      If Page.Visible OrElse (Not Page.Visible AndAlso Index = TotalCount) Then
        ' Example: enumerating Editor (order 0, visible), Output (order 2, visible), then this
        ' page last with order 3 counts two visible pages and inserts at index 2.
        If (Page.TabOrder > Me.TabOrder) OrElse (Page.TabOrder = Me.TabOrder AndAlso Index = TotalCount) Then
          Me.TabControl.TabPages.Insert(VisibleIndex, Me.TabPage)
          Exit For
        Else
          VisibleIndex += 1
        End If
      End If
    Next
  End Sub

  Private Sub RemoveTabPage()

    ' Hiding the only visible tab is refused with a QVBException.
    If Me.Parent.VisibleUIPagesCount <= 1 Then
      Throw New QVBException(My.Resources.AtLeastOneTabMustBeVisible1)
    Else
      ' Mono fails to remove the selected tab while its page has the focus: select a neighbour first.
      If Me.TabControl.SelectedTab Is Me.TabPage Then Me.TabControl.SelectedIndex = If(Me.TabControl.SelectedIndex = 0, 1, Me.TabControl.SelectedIndex - 1)
      Me.TabControl.TabPages.Remove(Me.TabPage)
    End If
  End Sub

  <Description("Selects the current tab page, giving it the focus.  If the page is not visible, the command is ignored."), _
   SafetyMark(SafetyMarkType.ClientSafe)> _
  Public Sub SelectTab()
    ' A hidden page's TabPage is not in the TabControl, so selection is skipped.
    If Me.Visible Then
      Me.TabControl.SelectedTab = Me._TabPage
      Me.Control.Select()
    End If
  End Sub

  Friend Sub Print(ByVal showDialog As Boolean)

    ' Workspace pages get Nothing from RichTextBox, so Nothing is what reaches Parent.Print.
    Me.Parent.Print(CType(Me.RichTextBox, IPrintRTB), showDialog)
  End Sub

  Friend Sub PrintPreview()
    Dim NewControl As Controls.DataGridView2
    Dim Obj As Object

    ' Handle the Workspace grid

    If Me.UIPageType = UIPageType.Workspace Then
      ' The grid is drawn to a bitmap and pasted into a temporary PrintingRTB through the
      ' clipboard. The clipboard's previous contents are copied first and put back after the
      ' paste.
      Using NewRTB As New Controls.PrintingRTB()
        Dim Current As IDataObject = Clipboard.GetDataObject()
        Dim Saved As New DataObject()
        If Current IsNot Nothing Then
          ' Copies each format the current clipboard data offers natively, so it can be restored
          ' after SetImage replaces it.
          For Each Fmt As String In Current.GetFormats(False)
            Dim Value As Object = Current.GetData(Fmt, False)
            If Value IsNot Nothing Then Saved.SetData(Fmt, False, Value)
          Next
        End If
        Obj = Saved
        Using Bmp As New Bitmap(Me.DataGridView.Width, Me.DataGridView.Height)
          NewControl = Me.DataGridView
          NewControl.DrawToBitmap(Bmp, New Rectangle(0, 0, Me.DataGridView.Width, Me.DataGridView.Height))
          Clipboard.SetImage(Bmp)
        End Using
        ' Paste inserts the grid image that SetImage just placed on the clipboard.
        NewRTB.Paste()
        Clipboard.SetDataObject(Obj)
        ' The preview runs inside the Using block, so the temporary control is disposed only after
        ' PrintPreview returns.
        Me.Parent.PrintPreview(NewRTB)
      End Using
    Else
      Me.Parent.PrintPreview(CType(Me.RichTextBox, IPrintRTB))
    End If
  End Sub

  Friend Overridable Sub Import()

    ' Base import offers no starting file name and uses the generic import filter; Editor
    ' overrides this.
    Me.Parent.Import("", Me.RichTextBox, My.Resources.FileTypeFilterImport)
  End Sub

  Friend Overridable Sub Export()

    Me.Parent.ExportRTB(Me.Parent.QVBManager.CurrentDataFile.FileName, True, Me.RichTextBox, My.Resources.FileTypeFilterExport)
  End Sub

#End Region

End Class
