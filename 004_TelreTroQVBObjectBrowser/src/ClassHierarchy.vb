' Builds the item objects shown in the object browser, and every class here implements
' IObjectBrowserItem so the browser can ask each one for its display name, details, copy text,
' font and children. TopLevelItem is a tab whose children are legend rows, built once in its
' constructor from resource strings and three enum name lists. ReferenceItem stands for a
' referenced script file or loaded assembly and holds its namespaces in NamespaceItems. Each
' NamespaceItem holds ObjectItem entries, which GetObjectsForTree filters for the tree. Children
' live in SortedDictionary instances keyed by KeyName, so order comes from the key text and a
' duplicate key makes Add throw.
Imports TelreTro.QVB.ObjectBrowser.Support

Friend Class TopLevelItem

    Implements Support.IObjectBrowserItem

    Private _Name As String                 ' Name of Tab

    ''' <summary>
    ''' Legend rows keyed by upper-cased name. The key prefixes "1", "2" and "3" used by the loaders
    ''' keep styles, object icons and member icons grouped in that order within this sorted
    ''' dictionary.
    ''' </summary>
    Private _LegendItems As New SortedDictionary(Of String, Support.IObjectBrowserItem)

    Friend Sub New(ByVal Name As String)
        _Name = Name

        ' Call order does not change the result, because the dictionary sorts by key. Each loader
        ' must run only once, since adding the same key a second time throws.
        LoadLegendStyles()
        LoadLegendObjectIcons()
        LoadLegentMemberIcons()

    End Sub

#Region "Load Legend Items"

    Private Sub LoadLegendStyles()
        Dim KeyPrefix As String = "1"
        Dim Item As LegendItem

        ' The heading key has an underscore after the prefix and the rows below do not, which
        ' keeps the heading key distinct from every row key in its group.
        Item = New LegendItem(KeyPrefix & "_" & My.Resources.LegendStyles, My.Resources.LegendStyles, My.Resources.LegendStylesDetails, System.Drawing.FontStyle.Underline, SharedFunctions.FontColorDefault(), "")
        _LegendItems.Add(Item.KeyName, Item)

        ' Style rows carry an empty image key. They differ only in font style and colour.
        Item = New LegendItem(KeyPrefix & My.Resources.Safe, My.Resources.Safe, My.Resources.SafeDetails, System.Drawing.FontStyle.Bold, SharedFunctions.FontColorDefault(), "")
        _LegendItems.Add(Item.KeyName, Item)

        Item = New LegendItem(KeyPrefix & My.Resources.Neutral, My.Resources.Neutral, My.Resources.NeutralDetails, System.Drawing.FontStyle.Regular, SharedFunctions.FontColorDefault(), "")
        _LegendItems.Add(Item.KeyName, Item)

        Item = New LegendItem(KeyPrefix & My.Resources.ShadowedOrOverloaded, My.Resources.ShadowedOrOverloaded, My.Resources.ShadowedOrOverloadedDetails, System.Drawing.FontStyle.Italic, SharedFunctions.FontColorDefault(), "")
        _LegendItems.Add(Item.KeyName, Item)

        ' Within the styles group, only this row and the next use a colour other than
        ' FontColorDefault.
        Item = New LegendItem(KeyPrefix & My.Resources.Hidden, My.Resources.Hidden, My.Resources.HiddenDetails, System.Drawing.FontStyle.Regular, SharedFunctions.FontColorHidden(), "")
        _LegendItems.Add(Item.KeyName, Item)

        Item = New LegendItem(KeyPrefix & My.Resources.Unsafe, My.Resources.Unsafe, My.Resources.UnsafeDetails, System.Drawing.FontStyle.Regular, SharedFunctions.FontColorUnsafe(), "")
        _LegendItems.Add(Item.KeyName, Item)

    End Sub

    Private Sub LoadLegendObjectIcons()

        Dim KeyPrefix As String = "2"
        Dim Item As LegendItem
        Dim ImageKey As String

        ' Load Heading
        Item = New LegendItem(KeyPrefix & "_" & My.Resources.LegendObjectIcons, My.Resources.LegendObjectIcons, My.Resources.LegendObjectIconsDetails, System.Drawing.FontStyle.Underline, SharedFunctions.FontColorDefault(), "")
        _LegendItems.Add(Item.KeyName, Item)

        ' Load NET namespace based items
        For Each ImageKey In [Enum].GetNames(GetType(ObjectItem.NETObjectItemType))
            ' The displayed text drops the first two characters of the enum name, while the whole
            ' name becomes the image key. An enum name shorter than two characters would make
            ' Substring throw.
            Item = New LegendItem(KeyPrefix & ImageKey, ImageKey.Substring(2), SharedFunctions.LegendObjectDetails(ImageKey), System.Drawing.FontStyle.Regular, SharedFunctions.FontColorDefault(), ImageKey)
            _LegendItems.Add(Item.KeyName, Item)
        Next

        ' Load Non .Net based objects
        For Each ImageKey In CType([Enum].GetNames(GetType(Support.OtherObjectTypes)), String())
            ' Same pattern as above. OtherObjectTypes.IsAssembly becomes key "2ISASSEMBLY", full
            ' name "Assembly" and image key "IsAssembly". A name present in both enums would give
            ' the same key, and Add would throw.
            Item = New LegendItem(KeyPrefix & ImageKey, ImageKey.Substring(2), SharedFunctions.LegendObjectDetails(ImageKey), System.Drawing.FontStyle.Regular, SharedFunctions.FontColorDefault(), ImageKey)
            _LegendItems.Add(Item.KeyName, Item)
        Next

    End Sub

    Private Sub LoadLegentMemberIcons()

        Dim KeyPrefix As String = "3"
        Dim Item As LegendItem
        Dim ImageKey As String

        ' Load Heading
        Item = New LegendItem(KeyPrefix & "_" & My.Resources.LegendMemberIcons, My.Resources.LegendMemberIcons, My.Resources.LegendMemberIconsDetails, System.Drawing.FontStyle.Underline, SharedFunctions.FontColorDefault(), "")
        _LegendItems.Add(Item.KeyName, Item)

        ' Load Items
        For Each ImageKey In [Enum].GetNames(GetType(MemberProperties.MemberItemType))
            ' Member rows take their details from LegendMemberDetails rather than
            ' LegendObjectDetails. Prefix 3 keeps them after the object icon rows.
            Item = New LegendItem(KeyPrefix & ImageKey, ImageKey.Substring(2), SharedFunctions.LegendMemberDetails(ImageKey), System.Drawing.FontStyle.Regular, SharedFunctions.FontColorDefault(), ImageKey)
            _LegendItems.Add(Item.KeyName, Item)
        Next

    End Sub


#End Region

#Region "Class Properties"

    Friend Function CopyText() As String Implements Support.IObjectBrowserItem.CopyText
        Return Name
    End Function

    Friend Function DetailsText() As String Implements Support.IObjectBrowserItem.DetailsText
        ' A fixed resource string that does not depend on the tab name.
        Return My.Resources.ReferencesDetails
    End Function

    Friend Function DisplayName() As String Implements Support.IObjectBrowserItem.DisplayName
        Return Name
    End Function

    Friend ReadOnly Property FullName() As String
        Get
            FullName = Name
        End Get
    End Property

    Friend ReadOnly Property ImageKey() As String
        Get
            Return My.Resources.IsFolder
        End Get
    End Property

    Friend ReadOnly Property KeyName() As String
        Get
            ' Two tabs whose names differ only by case get the same key.
            Return Name.ToUpperInvariant
        End Get
    End Property

    Friend ReadOnly Property MemberOf() As String
        Get
            Return ""
        End Get
    End Property

    Friend ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    Friend ReadOnly Property IsInScript() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the live legend dictionary itself, so a caller that changes it changes this tab's
    ''' legend.
    ''' </summary>
    Friend Function SubItems() As SortedDictionary(Of String, Support.IObjectBrowserItem) Implements Support.IObjectBrowserItem.SubItems
        Return _LegendItems
    End Function

    Friend Function FontStyle() As FontStyle Implements Support.IObjectBrowserItem.FontStyle
        Return System.Drawing.FontStyle.Regular
    End Function

    Friend Function FontColor() As System.Drawing.Color Implements Support.IObjectBrowserItem.FontColor
        Return SharedFunctions.FontColorDefault()
    End Function
#End Region

    Public Overrides Function ToString() As String Implements Support.IObjectBrowserItem.ToString
        Return Name
    End Function
End Class

''' <summary>
''' A read-only legend row. Every value is fixed by the constructor, and the row has no children.
''' </summary>
Friend Class LegendItem

    Implements Support.IObjectBrowserItem

    Private _Name As String = ""
    Private _FullName As String = ""
    Private _Details As String = ""
    Private _FontStyle As FontStyle = System.Drawing.FontStyle.Regular
    Private _FontColor As Color = System.Drawing.SystemColors.WindowText
    Private _ImageKey As String = ""

    ''' <summary>
    ''' Name is the prefixed key text, for example "2IsAssembly", and FullName is the unprefixed
    ''' text. ImageKey is empty for headings and style rows.
    ''' </summary>
    Friend Sub New(ByVal Name As String, _
                   ByVal FullName As String, _
                   ByVal Details As String, _
                   ByVal FontStyle As FontStyle, _
                   ByVal FontColor As System.Drawing.Color, _
                   ByVal ImageKey As String)
        _Name = Name
        _FullName = FullName
        _Details = Details
        _FontStyle = FontStyle
        _FontColor = FontColor
        _ImageKey = ImageKey
    End Sub

#Region "Class Properties"

    Friend Function CopyText() As String Implements Support.IObjectBrowserItem.CopyText
        Return FullName
    End Function

    Friend Function DetailsText() As String Implements Support.IObjectBrowserItem.DetailsText
        Return _Details
    End Function

    Friend Function DisplayName() As String Implements Support.IObjectBrowserItem.DisplayName
        ' Returns the prefixed Name, whereas CopyText and ToString return FullName.
        Return Name
    End Function

    Friend ReadOnly Property FullName() As String
        Get
            Return _FullName
        End Get
    End Property

    Friend ReadOnly Property ImageKey() As String
        Get
            Return _ImageKey
        End Get
    End Property

    Friend ReadOnly Property KeyName() As String
        Get
            ' Upper-casing the prefixed name gives the sort key in TopLevelItem's legend.
            Return Name.ToUpperInvariant
        End Get
    End Property

    Friend ReadOnly Property MemberOf() As String
        Get
            Return ""
        End Get
    End Property

    Friend ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    Friend ReadOnly Property IsInScript() As Boolean
        Get
            Return False
        End Get
    End Property

    Friend Function SubItems() As SortedDictionary(Of String, Support.IObjectBrowserItem) Implements Support.IObjectBrowserItem.SubItems
        ' Returns Nothing rather than an empty dictionary, so callers must check the result before
        ' iterating over it.
        Return Nothing
    End Function

    Friend Function FontStyle() As FontStyle Implements Support.IObjectBrowserItem.FontStyle
        Return _FontStyle
    End Function

    Friend Function FontColor() As Color Implements Support.IObjectBrowserItem.FontColor
        Return _FontColor
    End Function

#End Region

    Public Overrides Function ToString() As String Implements Support.IObjectBrowserItem.ToString
        Return FullName
    End Function
End Class

''' <summary>
''' One reference, either a script file or a compiled assembly. Its namespaces are held in
''' NamespaceItems rather than returned by SubItems.
''' </summary>
Friend Class ReferenceItem

    Implements Support.IObjectBrowserItem

    Private _Name As String = ""
    Private _FullName As String = ""
    Private _KeyName As String = ""
    ''' <summary>
    ''' Defaults to the assembly icon. Only the assembly constructor, when MarkAsScript is set,
    ''' switches it to the script icon.
    ''' </summary>
    Private _ImageKey As String = OtherObjectTypes.IsAssembly.ToString()
    Private _IsInScript As Boolean = False

    Friend Property NamespaceItems As SortedDictionary(Of String, NamespaceItem) = New SortedDictionary(Of String, NamespaceItem)

    ' Scripts
    Friend Sub New(ByVal referenceFile As ReferenceFile)
        ' The key here is just the upper-cased title, so two script files with the same title
        ' would collide in a dictionary keyed by KeyName, unlike the assembly constructor below.
        _Name = SharedFunctions.GetFileTitle(referenceFile.FileName, True)
        _FullName = referenceFile.FullName
        _KeyName = _Name.ToUpperInvariant
    End Sub

    ' Compiled Scripts and Assemblies
    Friend Sub New(ByVal referenceAssembly As ReferenceAssembly)
        _Name = referenceAssembly.Name
        ' FullName holds the assembly's full identity string rather than the short name.
        _FullName = referenceAssembly.CompiledAssembly.FullName.ToString
        ' Add Guid to keynames, reason: if there are two assemblies with same name, they don't add to hash table.
        ' Even though probably a very rare circumstance, we just add a Guid to the keyname.
        _KeyName = referenceAssembly.Name.ToUpperInvariant & ":" & System.Guid.NewGuid.ToString
        ' MarkAsScript changes both the icon and IsInScript. A NamespaceItem can take IsInScript
        ' over through its constructor argument.
        If referenceAssembly.MarkAsScript Then
            _ImageKey = OtherObjectTypes.IsScript.ToString()
            _IsInScript = True
        End If
    End Sub

#Region "Class Properties"

    Friend ReadOnly Property Name() As String
        Get
            Name = _Name
        End Get
    End Property

    Friend ReadOnly Property FullName() As String
        Get
            Return _FullName
        End Get
    End Property

    Friend ReadOnly Property MemberOf() As String
        Get
            ' A reference reports its own FullName as MemberOf, so for an assembly the details
            ' show the full identity string.
            Return FullName
        End Get
    End Property

    Friend ReadOnly Property KeyName() As String
        Get
            Return _KeyName
        End Get
    End Property

    Friend ReadOnly Property ImageKey() As String
        Get
            Return _ImageKey
        End Get
    End Property

    Friend ReadOnly Property IsInScript() As Boolean
        Get
            Return _IsInScript
        End Get
    End Property


#End Region

    Friend Function DisplayName() As String Implements Support.IObjectBrowserItem.DisplayName
        Return Name
    End Function

    Friend Function DetailsText() As String Implements Support.IObjectBrowserItem.DetailsText
        Dim DetailText As String = ""

        ' The first format argument acts as a separator: empty for the first line and vbNewLine
        ' for the second, so the text forms two lines.
        DetailText = DetailText & String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.AssemblyName, "", Name)
        DetailText = DetailText & String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.MemberOf, vbNewLine, MemberOf)
        Return DetailText
    End Function

    Friend Function CopyText() As String Implements Support.IObjectBrowserItem.CopyText
        Return Name
    End Function

    Friend Function SubItems() As SortedDictionary(Of String, Support.IObjectBrowserItem) Implements Support.IObjectBrowserItem.SubItems
        ' Returns a new empty dictionary on each call. Namespaces are reached through
        ' NamespaceItems instead.
        Return New SortedDictionary(Of String, Support.IObjectBrowserItem)
    End Function

    Friend Function FontStyle() As FontStyle Implements Support.IObjectBrowserItem.FontStyle
        Return System.Drawing.FontStyle.Regular
    End Function

    Friend Function FontColor() As System.Drawing.Color Implements Support.IObjectBrowserItem.FontColor
        Return SharedFunctions.FontColorDefault
    End Function

    Public Overrides Function ToString() As String Implements Support.IObjectBrowserItem.ToString
        Return Name
    End Function
End Class

''' <summary>
''' One namespace inside a reference, holding its types in ObjectItems.
''' </summary>
Friend Class NamespaceItem

    Implements Support.IObjectBrowserItem

    Private _Name As String
    Private _FullName As String
    Private _MemberOf As String
    Private _IsInScript As Boolean = False

    Private _ObjectItems As New SortedDictionary(Of String, ObjectItem)

    ''' <summary>
    ''' FullName joins the reference name and the namespace name with a dot, so "MyLib" and "Util"
    ''' give "MyLib.Util". IsInScript is copied from the parent here and never changes afterwards.
    ''' </summary>
    Friend Sub New(ByVal name As String, ByVal referenceName As String, ByVal ParentIsInScript As Boolean)
        _Name = name
        _FullName = referenceName & "." & name
        _MemberOf = referenceName
        _IsInScript = ParentIsInScript
    End Sub

#Region "Class Properties"


    Friend ReadOnly Property Name() As String
        Get
            Name = _Name
        End Get
    End Property

    Friend ReadOnly Property FullName() As String
        Get
            Return _FullName
        End Get
    End Property

    Friend ReadOnly Property MemberOf() As String
        Get
            MemberOf = _MemberOf
        End Get
    End Property

    Friend ReadOnly Property KeyName() As String
        Get
            ' The same namespace name under two references gets distinct keys, for example
            ' "MYLIB.UTIL" versus "OTHER.UTIL".
            Return FullName.ToUpperInvariant()
        End Get
    End Property

    Friend ReadOnly Property ImageKey() As String
        Get
            Return OtherObjectTypes.IsNamespace.ToString()
        End Get
    End Property

    Friend ReadOnly Property IsInScript() As Boolean
        Get
            Return _IsInScript
        End Get
    End Property

    Friend ReadOnly Property ObjectItems() As SortedDictionary(Of String, ObjectItem)
        Get
            Return _ObjectItems
        End Get
    End Property
#End Region


    Friend Function DisplayName() As String Implements Support.IObjectBrowserItem.DisplayName
        Return Name
    End Function

    Friend Function DetailsText() As String Implements Support.IObjectBrowserItem.DetailsText
        Dim DetailText As String = ""

        DetailText = DetailText & String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.NamespaceName, "", Name)
        DetailText = DetailText & String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.MemberOf, vbNewLine, MemberOf)

        Return DetailText
    End Function

    Friend Function CopyText() As String Implements Support.IObjectBrowserItem.CopyText
        Return Name
    End Function

    ''' <summary>
    ''' Returns a new dictionary holding only the items that pass both filters. ObjectItems itself
    ''' is left unchanged.
    ''' </summary>
    Friend Function GetObjectsForTree(ByVal AccessModifier As SharedFunctions.AccessModifierType, _
                                      ByVal HiddenType As SharedFunctions.VisibilityType) As SortedDictionary(Of String, ObjectItem)
        ' Used to get items for the class tree
        Dim Objects As New SortedDictionary(Of String, ObjectItem)
        Dim Item As ObjectItem

        For Each Item In ObjectItems.Values
            With Item
                ' First ensure that the Access types match
                If AccessModifier = SharedFunctions.AccessModifierType.IsUnknown OrElse .AccessModifier = AccessModifier Then
                    ' Check hidden type.
                    ' HiddenType is set by the configuration menu, default is show all.
                    If .Visibility <= HiddenType Then
                        ' Reaching this line means the access filter passed, where IsUnknown
                        ' accepts any modifier. It also means the item's visibility is at or below
                        ' HiddenType by enum value, so a higher HiddenType lets more items
                        ' through.
                        Objects.Add(Item.KeyName, Item)
                    End If
                End If
            End With
        Next
        Return Objects

    End Function

    Friend Function SubItems() As SortedDictionary(Of String, Support.IObjectBrowserItem) Implements Support.IObjectBrowserItem.SubItems
        ' Returns a new empty dictionary on each call. The types are reached through ObjectItems
        ' and GetObjectsForTree instead.
        Return New SortedDictionary(Of String, Support.IObjectBrowserItem)
    End Function

    Friend Function FontStyle() As FontStyle Implements Support.IObjectBrowserItem.FontStyle
        Return System.Drawing.FontStyle.Regular
    End Function

    Friend Function FontColor() As System.Drawing.Color Implements Support.IObjectBrowserItem.FontColor
        Return SharedFunctions.FontColorDefault
    End Function

    Public Overrides Function ToString() As String Implements Support.IObjectBrowserItem.ToString
        ' Goes through DisplayName, so it always matches the plain namespace name.
        Return DisplayName()
    End Function
End Class
