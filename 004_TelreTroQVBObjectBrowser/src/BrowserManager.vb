' Builds a browsable tree of reference items, namespaces and object types from referenced files
' and compiled assemblies, and shows it in the browser UI. The constructor fills the shared
' base-type and operator-name tables from resources. Callers then add entries to ReferenceFiles or
' ReferenceAssemblies, call LoadObjects to rebuild the item dictionaries, and pass this manager to
' ShowUI. LoadObjects hands each assembly to LoadAssembly, which groups its types by namespace. It
' then marks nested types whose simple name also appears as a nested type somewhere in the
' declaring type's base chain.
Imports TelreTro.QVB.ObjectBrowser.Support
Imports TelreTro.QVB.ObjectBrowser.My.Resources
Imports System.Collections.Generic
Imports System.Reflection
Public Class BrowserManager

#Region " Private Members "
  Private _ReferenceFiles As ReferenceFilesCollection = New ReferenceFilesCollection
  Private _ReferenceAssemblies As ReferenceAssembliesCollection = New ReferenceAssembliesCollection
  ''' <summary>
  ''' Keyed by ReferenceItem.KeyName; LoadObjects replaces it with a fresh dictionary only when it
  ''' loads files, and keeps the old one otherwise.
  ''' </summary>
  Friend Property FileReferenceItems As SortedDictionary(Of String, ReferenceItem) = New SortedDictionary(Of String, ReferenceItem)
  Friend Property AssemblyReferenceItems As SortedDictionary(Of String, ReferenceItem) = New SortedDictionary(Of String, ReferenceItem)
  ''' <summary>
  ''' Shared by all instances and rebuilt by every constructor call, keyed by the upper-cased first
  ''' field of each resource entry.
  ''' </summary>
  Friend Shared Property BaseDataTypes As SortedDictionary(Of String, String)
  Friend Shared Property OperatorNames As SortedDictionary(Of String, String)
#End Region

  Public Sub New()
    SetBaseDataTypes()
    SetOperatorNames()
  End Sub

#Region " Properties "
  Public ReadOnly Property ReferenceAssemblies As ReferenceAssembliesCollection
    Get
      Return _ReferenceAssemblies
    End Get
  End Property

  Public ReadOnly Property ReferenceFiles As ReferenceFilesCollection
    Get
      Return _ReferenceFiles
    End Get
  End Property
#End Region

#Region " Methods "
  Public Function ShowUI(parentForm As Form, appTitle As String, icon As Icon, stateProperties As UIStateProperties) As UIStateProperties
    Using browserUI As New BrowserUI
      Return browserUI.ShowMe(parentForm, appTitle, icon, Me, stateProperties)
    End Using
  End Function

  Public Sub LoadObjects(loadFiles As Boolean, loadAssemblies As Boolean)
    If loadFiles Then
      FileReferenceItems = New SortedDictionary(Of String, ReferenceItem)
      For Each referenceFile As ReferenceFile In ReferenceFiles
        If referenceFile.FullName <> "" Then
          Dim referenceItem As New ReferenceItem(referenceFile)
          ' Add throws if two entries yield the same KeyName, leaving the dictionary partly
          ' filled.
          FileReferenceItems.Add(referenceItem.KeyName, referenceItem)
          ' Assembly.Load treats FullName as an assembly name, not as a file path.
          Dim asm As Assembly = Assembly.Load(referenceItem.FullName)
          LoadAssembly(asm, referenceItem)
        End If
      Next
    End If
    If loadAssemblies Then
      AssemblyReferenceItems = New SortedDictionary(Of String, ReferenceItem)
      For Each referenceAssembly As ReferenceAssembly In ReferenceAssemblies
        If referenceAssembly.CompiledAssembly IsNot Nothing Then
          Dim referenceItem As New ReferenceItem(referenceAssembly)
          AssemblyReferenceItems.Add(referenceItem.KeyName, referenceItem)
          LoadAssembly(referenceAssembly.CompiledAssembly, referenceItem)
        End If
      Next
    End If
    ' Walks both dictionaries, so items kept from an earlier load are checked again too.
    CleanObjectShadows()
  End Sub

  ''' <summary>
  ''' A key present in both dictionaries makes Add throw, so file items and assembly items must have
  ''' distinct KeyNames.
  ''' </summary>
  Friend Function AllReferenceItems() As SortedDictionary(Of String, ReferenceItem)
    Dim allRefs As New SortedDictionary(Of String, ReferenceItem)()
    For Each fileItem In FileReferenceItems.Values
      allRefs.Add(fileItem.KeyName, fileItem)
    Next
    For Each assemblyItem In AssemblyReferenceItems.Values
      allRefs.Add(assemblyItem.KeyName, assemblyItem)
    Next
    Return allRefs
  End Function
#End Region

#Region " Shared Methods "
  Private Shared Sub SetBaseDataTypes()
    BaseDataTypes = New Generic.SortedDictionary(Of String, String)
    ' The resource holds entries split by ';', each 'key,value'; an entry without a comma throws,
    ' and a key repeated after upper-casing throws on Add.
    For Each item As String In My.Resources.DataTypes.Split(";"c)
      Dim params() As String = item.Trim.Split(","c)
      BaseDataTypes.Add(params(0).ToUpperInvariant, params(1))
    Next
  End Sub

  Private Shared Sub SetOperatorNames()
    OperatorNames = New Generic.SortedDictionary(Of String, String)
    For Each item As String In My.Resources.OperatorNames.Split(";"c)
      Dim params() As String = item.Trim.Split(","c)
      OperatorNames.Add(params(0).ToUpperInvariant, params(1))
    Next
  End Sub

  Private Shared Sub LoadAssembly(AssemblyItem As Assembly, referenceItem As ReferenceItem)
    Dim namespaceItem As NamespaceItem = Nothing
    For Each objectType As Type In AssemblyItem.GetTypes
      ' Types with no namespace get the EmptyNamespace value and are then skipped, so they never
      ' appear in the tree.
      Dim typeNamespace As String = My.Resources.EmptyNamespace
      If objectType.Namespace IsNot Nothing Then
        typeNamespace = objectType.Namespace
      End If
      If typeNamespace <> My.Resources.EmptyNamespace Then
        ' The key is the reference name plus the namespace, upper-cased, e.g. reference 'MyLib'
        ' and namespace 'Tools.Io' give 'MYLIB.TOOLS.IO'; the first type seen creates the
        ' NamespaceItem and later types reuse it.
        Dim namespaceKeyName As String = String.Concat(referenceItem.Name, ".", typeNamespace).ToUpperInvariant
        If Not referenceItem.NamespaceItems.ContainsKey(namespaceKeyName) Then
          namespaceItem = New NamespaceItem(typeNamespace, referenceItem.Name, referenceItem.IsInScript)
          referenceItem.NamespaceItems.Add(namespaceItem.KeyName, namespaceItem)
        Else
          namespaceItem = referenceItem.NamespaceItems(namespaceKeyName)
        End If
        Dim objectItem As ObjectItem = New ObjectItem(objectType, referenceItem.IsInScript)
        namespaceItem.ObjectItems.Add(objectItem.KeyName, objectItem)
      End If
    Next
  End Sub

  Private Sub CleanObjectShadows()
    For Each referenceItem In AllReferenceItems.Values
      For Each namespaceItem In referenceItem.NamespaceItems.Values()
        For Each objectItem In namespaceItem.ObjectItems.Values()
          FindObjectShadows(objectItem)
        Next
      Next
    Next
  End Sub

  Private Sub FindObjectShadows(ObjectItem As ObjectItem)
    ' Only nested types are checked; top-level types are left untouched.
    If ObjectItem.ObjectType.DeclaringType IsNot Nothing Then
      Dim baseType As Type = ObjectItem.ObjectType.DeclaringType.BaseType
      If baseType IsNot Nothing Then
        WalkBaseTypesForShadows(baseType, ObjectItem)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Recurses to the top of the base chain first, so nested types are compared starting from the
  ''' most basic ancestor and moving down to the given base; the IsShadows check stops further work
  ''' once a match is found.
  ''' </summary>
  Private Sub WalkBaseTypesForShadows(baseType As Type, ObjectItem As ObjectItem)
    If ObjectItem.IsShadows Then Return
    If baseType.BaseType IsNot Nothing Then
      WalkBaseTypesForShadows(baseType.BaseType, ObjectItem)
    End If
    WalkNestedTypesForShadows(baseType.GetNestedTypes, ObjectItem)
  End Sub

  ''' <summary>
  ''' Searches depth-first through nested types at every level, comparing simple names only, so
  ''' Outer.Inner is marked when a base of Outer declares Base.Inner or even Base.Other.Inner.
  ''' </summary>
  Private Sub WalkNestedTypesForShadows(NestedTypes As Type(), ObjectItem As ObjectItem)
    If ObjectItem.IsShadows Then Return
    For Each baseType In NestedTypes
      WalkNestedTypesForShadows(baseType.GetNestedTypes, ObjectItem)
      If baseType.Name = ObjectItem.ObjectType.Name Then
        ObjectItem.SetShadows(True)
        Exit For
      End If
    Next
  End Sub
#End Region

End Class
