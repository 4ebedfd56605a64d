Imports System.Windows.Forms
Imports TelreTro.QVB.ObjectBrowser
Imports TelreTro.QVB.ObjectBrowser.Support
Imports TelreTro.QVB.SampleDLL

''' <summary>
''' The browser model is tested on framework types and the sample DLL, and the window on the sample
''' DLL.
''' </summary>
Public Class BrowserTests
  ''' <summary>
  ''' Members are listed at Neutral visibility with IsPublic access. The first with the given name
  ''' that passes the predicate is returned, and First throws if none does.
  ''' </summary>
  Private Shared Function Member(objectType As Type, name As String, predicate As Func(Of MemberItem, Boolean)) As MemberItem
    Dim item As New ObjectItem(objectType, False)
    Return item.GetMembersForList(SharedFunctions.VisibilityType.Neutral, SharedFunctions.AccessModifierType.IsPublic).Values.First(Function(m) m.Name = name AndAlso predicate(m))
  End Function

  ''' <summary>Shows the browser non-modally on the sample DLL, with Circle selected.</summary>
  Private Shared Function ShowSampleCircle() As BrowserUI
    Dim manager As New BrowserManager
    manager.ReferenceFiles.Add(New ReferenceFile("TelreTroQVBSampleDLL.dll", GetType(Circle).Assembly.FullName))
    manager.LoadObjects(True, False)
    Dim ui As New BrowserUI
    ' Setup is called instead of ShowMe so the form can be shown non-modally. Show raises Load,
    ' which builds the tree.
    ui.Setup(manager, New UIStateProperties With {.VisibilitySetting = VisibilitySetting.ShowNormal})
    ui.Show()
    ' The first top-level node is the sample reference. Single fails unless exactly one namespace
    ' node has this text.
    Dim sample As TreeNode = ui.tvwObjects.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "TelreTro.QVB.SampleDLL")
    ' Selecting Circle runs AfterSelect, which fills the member list and the details box.
    ui.tvwObjects.SelectedNode = sample.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Circle")
    Return ui
  End Function

  Private Shared Function MemberTexts(ui As BrowserUI) As IEnumerable(Of String)
    ' ToList takes a snapshot, so later rebuilds of the list do not change what was returned.
    Return ui.lvwMembers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList
  End Function

  <Fact>
  Public Sub MemberTextOfLoadedType()
    ' The predicate picks the Shared Area overload that takes a radius, not the instance property.
    Dim area As MemberItem = Member(GetType(Circle), "Area", Function(m) m.IsShared)
    Assert.Equal("Area(Double) As Double", area.DisplayName)
    Assert.Equal("Public Shared Overloads Function Area(ByVal radius As Double) As Double", area.FullName)
  End Sub

  <Fact>
  Public Sub MemberTextOfOperatorsGenericArraysAndInterfaces()
    ' The parameter count picks the binary + operator from Decimal's operator overloads.
    Assert.Equal("Operator +(Decimal, Decimal) As Decimal", Member(GetType(Decimal), "Operator +", Function(m) m.ParameterItems.Count = 2).DisplayName)
    ' Open generic types show their type parameter, here T.
    Assert.Equal("ToArray() As T()", Member(GetType(List(Of )), "ToArray", Function(m) True).DisplayName)
    Assert.Equal("Public MustOverride Function GetEnumerator() As IEnumerator(Of T)", Member(GetType(IEnumerable(Of )), "GetEnumerator", Function(m) True).FullName)
  End Sub

  <Fact>
  Public Sub BrowserShowsSampleDllObjectsAndMembers()
    Using ui As BrowserUI = ShowSampleCircle()
      Assert.Contains("Area() As Double", MemberTexts(ui))
      Assert.StartsWith("Public Class Circle", ui.txtDetails.Text)
    End Using
  End Sub

  <Fact>
  Public Sub FilterChangeRebuildsListAndKeepsSelection()
    Using ui As BrowserUI = ShowSampleCircle()
      ' With the default access filter, the nonpublic backing field is not listed.
      Assert.DoesNotContain("_Radius [Double]", MemberTexts(ui))
      ' Setting the item runs Filter_Changed, which rebuilds the tree and restores Circle through
      ' the saved object key.
      ui.cboAccess.SelectedItem = AccessSetting.ShowPublicAndNonpublic
      Assert.Equal("Circle", ui.tvwObjects.SelectedNode.Text)
      Assert.Contains("_Radius [Double]", MemberTexts(ui))
    End Using
  End Sub
End Class
