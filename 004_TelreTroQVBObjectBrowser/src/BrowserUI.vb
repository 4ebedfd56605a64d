Imports TelreTro.QVB.ObjectBrowser.Support

''' <summary>
''' The object browser window: references, their namespaces and objects in a tree with the legend
''' after them, the members of the selected object in a list, and the details of the selected item
''' below. The filters, splitter positions, bounds and selection are kept in UIStateProperties.
''' </summary>
Public Class BrowserUI
  ''' <summary>
  ''' This stays Nothing until Setup. Filter_Changed checks it to skip tree builds while Setup fills
  ''' the combos.
  ''' </summary>
  Private mManager As BrowserManager
  ''' <summary>
  ''' The state is read in Setup and Load and updated by selection and filter changes. FormClosing
  ''' saves window and splitter values into it, and ShowMe returns it.
  ''' </summary>
  Private mState As UIStateProperties
  ''' <summary>
  ''' This is the item last shown in the details box; Copy and Properties act on it.
  ''' </summary>
  Private mCurrentItem As IObjectBrowserItem
  ''' <summary>
  ''' One Font is kept per style, so nodes and list items share fonts instead of each creating its
  ''' own.
  ''' </summary>
  Private mFonts As New Dictionary(Of FontStyle, Font)

  Public Sub New()
    InitializeComponent()
    ' One image per item type name; the folder image is named by the IsFolder resource.
    Dim images As New ImageList
    ' Image keys are the names of all three enums plus the folder resource. Each image is loaded
    ' from the resources under the same name.
    For Each key As String In [Enum].GetNames(GetType(ObjectItem.NETObjectItemType)).Concat([Enum].GetNames(GetType(OtherObjectTypes))) _
        .Concat([Enum].GetNames(GetType(MemberProperties.MemberItemType))).Concat({My.Resources.IsFolder})
      images.Images.Add(key, CType(My.Resources.ResourceManager.GetObject(key), Image))
    Next
    ' The tree and the list share one ImageList, so an item's ImageKey works in either.
    tvwObjects.ImageList = images
    lvwMembers.SmallImageList = images
    ' The combos hold the enum values themselves, so Filter_Changed can cast SelectedItem straight
    ' back.
    cboAccess.Items.AddRange([Enum].GetValues(GetType(AccessSetting)).Cast(Of Object).ToArray)
    cboVisibility.Items.AddRange([Enum].GetValues(GetType(VisibilitySetting)).Cast(Of Object).ToArray)
  End Sub

  ''' <summary>
  ''' The dialog is modal. The returned state holds the last selection, filters, bounds and splitter
  ''' values.
  ''' </summary>
  Public Function ShowMe(ByVal parentForm As Form, ByVal appTitle As String, ByVal icon As Icon, ByVal manager As BrowserManager, ByVal stateProperties As UIStateProperties) As UIStateProperties
    Text = appTitle
    Me.Icon = icon
    Setup(manager, stateProperties)
    ShowDialog(parentForm)
    Return mState
  End Function

  ''' <summary>
  ''' Takes the manager and the state (a new state when Nothing); the tree is built on Load.
  ''' </summary>
  Friend Sub Setup(ByVal manager As BrowserManager, ByVal stateProperties As UIStateProperties)
    mState = If(stateProperties, New UIStateProperties)
    ' Empty bounds mean nothing was saved, so the default start position is kept.
    If Not mState.Bounds.IsEmpty Then
      StartPosition = FormStartPosition.Manual
      Bounds = mState.Bounds
    End If
    If mState.Maximized Then WindowState = FormWindowState.Maximized
    cboAccess.SelectedItem = mState.AccessSetting
    cboVisibility.SelectedItem = mState.VisibilitySetting
    mManager = manager
  End Sub

  ''' <summary>
  ''' Rebuilds the tree under the current filters and selects the object and member kept in the state.
  ''' </summary>
  Private Sub LoadTree()
    ' Both keys are copied first, because selecting a node below runs tvwObjects_AfterSelect,
    ' which overwrites CurrentObjectKey and clears CurrentMemberKey.
    Dim objectKey As String = mState.CurrentObjectKey, memberKey As String = mState.CurrentMemberKey
    tvwObjects.BeginUpdate()
    tvwObjects.Nodes.Clear()
    lvwMembers.Items.Clear()
    For Each reference As ReferenceItem In mManager.AllReferenceItems.Values
      ' Reference and namespace nodes get the key "", so Find by a saved object key can match only
      ' object nodes.
      Dim referenceNode As TreeNode = AddNode(tvwObjects.Nodes, reference, reference.ImageKey, "")
      For Each namespaceItem As NamespaceItem In reference.NamespaceItems.Values
        Dim namespaceNode As TreeNode = AddNode(referenceNode.Nodes, namespaceItem, namespaceItem.ImageKey, "")
        ' The filters apply to objects only. A namespace with no matching object still gets its
        ' node.
        For Each item As ObjectItem In namespaceItem.GetObjectsForTree(AccessModifier, Visibility).Values
          AddNode(namespaceNode.Nodes, item, item.ImageKey, item.KeyName)
        Next
      Next
    Next
    ' The legend is rebuilt every time and always comes after the references.
    Dim legend As New TopLevelItem(My.Resources.Legend)
    Dim legendNode As TreeNode = AddNode(tvwObjects.Nodes, legend, legend.ImageKey, "")
    For Each item As LegendItem In legend.SubItems.Values
      AddNode(legendNode.Nodes, item, item.ImageKey, "")
    Next
    tvwObjects.EndUpdate()
    If objectKey = "" Then Return
    ' Searching all children covers every level of the tree; the first match is used.
    Dim found() As TreeNode = tvwObjects.Nodes.Find(objectKey, True)
    If found.Length = 0 Then Return
    ' This raises AfterSelect, which fills lvwMembers; the member search below depends on that
    ' list.
    tvwObjects.SelectedNode = found(0)
    If memberKey = "" Then Return
    ' Every list item whose key matches the saved member key is selected and scrolled into view.
    For Each member As ListViewItem In lvwMembers.Items.Find(memberKey, False)
      member.Selected = True
      member.EnsureVisible()
    Next
  End Sub

  Private Function AddNode(ByVal nodes As TreeNodeCollection, ByVal item As IObjectBrowserItem, ByVal imageKey As String, ByVal key As String) As TreeNode
    ' The key becomes the node's Name. The same image is used whether or not the node is selected.
    Dim node As TreeNode = nodes.Add(key, item.ToString, imageKey, imageKey)
    node.Tag = item
    node.NodeFont = StyleFont(item.FontStyle)
    node.ForeColor = item.FontColor
    Return node
  End Function

  Private Function StyleFont(ByVal style As FontStyle) As Font
    ' The first request for a style, for example Bold, creates and stores the font; later requests
    ' reuse it.
    If Not mFonts.ContainsKey(style) Then mFonts.Add(style, New Font(Font, style))
    Return mFonts(style)
  End Function

  Private Function AccessModifier() As SharedFunctions.AccessModifierType
    ' Only ShowPublic maps to IsPublic. Every other setting passes IsUnknown as the access filter.
    If mState.AccessSetting = AccessSetting.ShowPublic Then Return SharedFunctions.AccessModifierType.IsPublic
    Return SharedFunctions.AccessModifierType.IsUnknown
  End Function

  ''' <summary>
  ''' VisibilitySetting and VisibilityType run in the same order, from safe to everything.
  ''' </summary>
  Private Function Visibility() As SharedFunctions.VisibilityType
    ' The cast goes by numeric value, so reordering either enum changes which filter is used.
    Return CType(mState.VisibilitySetting, SharedFunctions.VisibilityType)
  End Function

  Private Sub ShowDetails(ByVal item As IObjectBrowserItem)
    mCurrentItem = item
    txtDetails.Text = item.DetailsText
    ' Properties is enabled only for member and object items, the two cases PropertiesObject
    ' handles.
    cmdProperties.Enabled = PropertiesObject() IsNot Nothing
  End Sub

  Private Function PropertiesObject() As Object
    If TypeOf mCurrentItem Is MemberItem Then Return CType(mCurrentItem, MemberItem).MemberInfo
    If TypeOf mCurrentItem Is ObjectItem Then Return CType(mCurrentItem, ObjectItem).ObjectType
    Return Nothing
  End Function

  Private Sub tvwObjects_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvwObjects.AfterSelect
    ' Reference, namespace and legend nodes have Name "", so selecting one saves "", and LoadTree
    ' then restores no selection.
    mState.CurrentObjectKey = e.Node.Name
    mState.CurrentMemberKey = ""
    ShowDetails(CType(e.Node.Tag, IObjectBrowserItem))
    lvwMembers.BeginUpdate()
    lvwMembers.Items.Clear()
    ' Nodes that are not objects leave the member list empty.
    Dim objectItem As ObjectItem = TryCast(e.Node.Tag, ObjectItem)
    If objectItem IsNot Nothing Then
      For Each member As MemberItem In objectItem.GetMembersForList(Visibility, AccessModifier).Values
        ' Items are keyed by KeyName, the key LoadTree uses to restore the member selection.
        Dim listItem As ListViewItem = lvwMembers.Items.Add(member.KeyName, member.ToString, member.ImageKey)
        listItem.Tag = member
        listItem.Font = StyleFont(member.FontStyle)
        listItem.ForeColor = member.FontColor
      Next
      lvwMembers.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.ColumnContent)
    End If
    lvwMembers.EndUpdate()
  End Sub

  Private Sub lvwMembers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwMembers.SelectedIndexChanged
    ' The event also fires when the selection is cleared. In that case the saved member and the
    ' details are kept.
    If lvwMembers.SelectedItems.Count = 0 Then Return
    Dim member As MemberItem = CType(lvwMembers.SelectedItems(0).Tag, MemberItem)
    mState.CurrentMemberKey = member.KeyName
    ShowDetails(member)
  End Sub

  Private Sub Filter_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles cboAccess.SelectedIndexChanged, cboVisibility.SelectedIndexChanged
    ' Setup sets both filters before the manager, so the tree is built once, on Load.
    If mManager Is Nothing Then Return
    ' Both settings are read from the combos, whichever of them changed.
    mState.AccessSetting = CType(cboAccess.SelectedItem, AccessSetting)
    mState.VisibilitySetting = CType(cboVisibility.SelectedItem, VisibilitySetting)
    LoadTree()
  End Sub

  Private Sub cmdCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCopy.Click
    If mCurrentItem IsNot Nothing Then Clipboard.SetText(mCurrentItem.CopyText)
  End Sub

  Private Sub cmdProperties_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdProperties.Click
    Using viewer As New PropertiesViewer
      viewer.ShowMe(Text, Icon, PropertiesObject)
    End Using
  End Sub

  Private Sub BrowserUI_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
    splObjects.SplitterDistance = mState.Horizontal
    ' Vertical is saved as the bottom panel's height, so the distance is worked back from it. For
    ' example, height 500, splitter width 4 and saved 120 give 376.
    splMembers.SplitterDistance = splMembers.Height - splMembers.SplitterWidth - mState.Vertical
    ActiveControl = tvwObjects
    ' The first tree build happens here, after Setup has set the manager and filters.
    LoadTree()
  End Sub

  Private Sub BrowserUI_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
    mState.Maximized = (WindowState = FormWindowState.Maximized)
    ' When the window is not in Normal state, RestoreBounds keeps the normal-size rectangle;
    ' Maximized alone records the maximized state.
    mState.Bounds = If(WindowState = FormWindowState.Normal, Bounds, RestoreBounds)
    mState.Horizontal = splObjects.SplitterDistance
    ' Saving the bottom panel's height lets the details pane keep its size when the window height
    ' changes.
    mState.Vertical = splMembers.Panel2.Height
  End Sub
End Class
