' Wraps one System.Type for display: the constructor classifies the type, derives its names,
' access and inheritance modifiers and its return type, reads its attribute-based safety mark, and
' reflects its members into MemberItems. Members are reconciled lazily: the first
' GetMembersForList call runs MemberCleanUp, whose four passes set overload, shadowing and
' property flags on the MemberItem objects, and only then are members filtered by access and
' visibility. DetailsText, DisplayName, FontStyle and FontColor turn the stored state into text
' and styling through the IObjectBrowserItem interface. Several constructor steps read values that
' earlier steps set, so their order matters.
Option Explicit On
Option Infer Off
Option Strict On
Imports System.Globalization
Imports TelreTro.QVB.ObjectBrowser.Support.SharedFunctions
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Friend Class ObjectItem

    Implements Support.IObjectBrowserItem
#Region "Declarations"
    ''' <summary>
    ''' The Is prefix on every name is relied on: ObjectItemTypeText and ImageKey turn these names
    ''' into text, the first by cutting off their first two characters.
    ''' </summary>
    Friend Enum NETObjectItemType
        IsUnknownObject
        IsClass
        IsModule
        IsInterface
        IsEnum
        IsStructure
        IsDelegate
    End Enum
    ''' <summary>
    ''' InheritableTypeText also drops the first two characters of these names, so IsMustInherit is
    ''' shown as MustInherit.
    ''' </summary>
    Friend Enum InheritableType
        IsNormal
        IsMustInherit
        IsNotInheritable
    End Enum

    Private _ObjectType As System.Type = Nothing
    Friend ReadOnly Property ObjectType As Type
        Get
            Return _ObjectType
        End Get
    End Property

    ''' <summary>
    ''' Set by the constructor and cleared by GetMembersForList after MemberCleanUp has run once, so
    ''' the cleanup passes happen at most once per item.
    ''' </summary>
    Private mNeedsMemberCleanup As Boolean = True
    ''' <summary>
    ''' An empty string means the text has not been built yet, so an item whose comments come out
    ''' empty rebuilds them on every call.
    ''' </summary>
    Private mCommentsTextCache As String = ""

    Private _Name As String = ""
    Friend ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property

    Private _FullName As String = ""
    Friend ReadOnly Property FullName As String
        Get
            Return _FullName
        End Get
    End Property

    Private _ItemNamespace As String = ""
    Friend ReadOnly Property ItemNamespace As String
        Get
            Return _ItemNamespace
        End Get
    End Property

    Private _PrettyName As String = ""
    Friend ReadOnly Property PrettyName As String
        Get
            Return _PrettyName
        End Get
    End Property

    Private _MemberOf As String = ""
    Friend ReadOnly Property MemberOf As String
        Get
            Return _MemberOf
        End Get
    End Property

    Private _KeyName As String = ""
    Friend ReadOnly Property KeyName As String
        Get
            Return _KeyName
        End Get
    End Property

    Private _ObjectItemType As NETObjectItemType = NETObjectItemType.IsUnknownObject
    Friend ReadOnly Property ObjectItemType As NETObjectItemType
        Get
            Return _ObjectItemType
        End Get
    End Property

    Private _AccessModifer As AccessModifierType = AccessModifierType.IsUnknown
    Friend ReadOnly Property AccessModifier As AccessModifierType
        Get
            Return _AccessModifer
        End Get
    End Property
    Private _IsSpecialName As Boolean = False
    Friend ReadOnly Property IsSpecialName As Boolean
        Get
            Return _IsSpecialName
        End Get
    End Property
    Private _ReturnType As System.Type = Nothing
    Friend ReadOnly Property ReturnType As Type
        Get
            Return _ReturnType
        End Get
    End Property

    Private _IsShadows As Boolean = False
    Friend ReadOnly Property IsShadows As Boolean
        Get
            Return _IsShadows
        End Get
    End Property
    Private _Inheritable As InheritableType = InheritableType.IsNormal
    Friend ReadOnly Property Inheritable As InheritableType
        Get
            Return _Inheritable
        End Get
    End Property

    ''' <summary>
    ''' Each test overrides the one before, so the last matching rule wins. For example, an item
    ''' marked Unsafe with a special name ends as TopSecret, and the same item inside a script ends
    ''' as Safe. GetMembersForList compares members' visibility with &lt;=, so the numeric order of
    ''' VisibilityType members matters there.
    ''' </summary>
    Friend ReadOnly Property Visibility() As VisibilityType
        Get
            Dim value As VisibilityType = VisibilityType.Safe
            If Me.SafetyMark <> SafetyMarkType.Safe Then
                value = VisibilityType.Neutral
            End If
            If Me.SafetyMark = SafetyMarkType.Unsafe Or Me.IsBrowsable = False Then
                value = VisibilityType.Hidden
            End If
            If Me.IsSpecialName = True Then
                value = VisibilityType.TopSecret
            End If
            If Me.IsInScript = True Then
                value = VisibilityType.Safe
            End If
            Return value
        End Get
    End Property
    Friend ReadOnly Property IsHiding As Boolean
        Get
            If Me.Visibility = VisibilityType.Hidden Or _
                Me.Visibility = VisibilityType.TopSecret Then
                Return True
            End If
            Return False
        End Get
    End Property
    Friend ReadOnly Property IsBrowsable As Boolean
        Get
            Return Not Me.AttributeProperties.IsMarkedNotBrowsable
        End Get
    End Property
    Friend ReadOnly Property SafetyMark As BrowserAttributes.SafetyMarkType
        Get
            Return Me.AttributeProperties.SafetyMark
        End Get
    End Property
    Private _AttributeProperties As AttributeProperties = Nothing

    Friend ReadOnly Property AttributeProperties As AttributeProperties
        Get
            Return _AttributeProperties
        End Get
    End Property
    ''' <summary>
    ''' Filled only for delegates, from the parameters of the method GetMethodViaInvoke finds; other
    ''' item types keep the empty list.
    ''' </summary>
    Private _ParameterItems As New List(Of ParameterItem)
    Friend ReadOnly Property ParameterItems As List(Of ParameterItem)
        Get
            Return _ParameterItems
        End Get
    End Property

    ''' <summary>
    ''' Keyed by each MemberItem's KeyName. Add throws on a duplicate key, which inside GetMembers
    ''' ends the walk in its Catch block.
    ''' </summary>
    Private _MemberItems As New SortedDictionary(Of String, MemberItem)
    Friend ReadOnly Property MemberItems As SortedDictionary(Of String, MemberItem)
        Get
            Return _MemberItems
        End Get
    End Property
#End Region



    ''' <summary>
    ''' The order of calls matters: SetNames must run before SetObjectItemType, which reads Name and
    ''' MemberOf, and SetObjectItemType must run before GetReturnType and GetInheritType, which
    ''' branch on ObjectItemType.
    ''' </summary>
    Friend Sub New(ByVal value As System.Type, ByVal ParentIsInScript As Boolean)
        _ObjectType = value
        _IsInScript = ParentIsInScript
        SetNames()
        ' The new GUID makes each item's key unique, even when the same type is loaded twice.
        _KeyName = ObjectType.FullName.ToUpperInvariant & ":" & Guid.NewGuid.ToString
        _AccessModifer = GetAccessModifier()
        ' Cleared before SetObjectItemType, which may set it to True for a nested EventHandler
        ' delegate.
        _IsSpecialName = False
        SetObjectItemType()
        _ReturnType = GetReturnType()
        _Inheritable = GetInheritType()

        ' AttributeProperties must exist before GetMembers, because WalkMembers hands its
        ' SafetyMark and IsHidden values to every member.
        _AttributeProperties = New AttributeProperties(ObjectType, TriState.UseDefault)
        Dim ap As AttributeProperties = Me.AttributeProperties
        ' Items with no mark become Neutral, so members inherit Neutral and CommentsText only
        ' lists marks other than Neutral.
        If ap.SafetyMark = SafetyMarkType.NotSet Then ap.SafetyMark = SafetyMarkType.Neutral
        If Me.ObjectItemType = NETObjectItemType.IsDelegate Then
            Dim Method As System.Reflection.MethodInfo = GetMethodViaInvoke(Me.ObjectType)
            If Method Is Nothing = False Then _ParameterItems = GetParameterItems(Method.GetParameters())
        End If

        GetMembers()

        ' SetObjectItemType calls every sealed class a Module. One that has any constructor,
        ' public or not, is turned back into a Class, and GetInheritType is run again so that the
        ' sealed class now reports NotInheritable.
        If Me.ObjectItemType = NETObjectItemType.IsModule Then
            If HasConstructors() = True Then
                _ObjectItemType = NETObjectItemType.IsClass
                _Inheritable = GetInheritType()
            End If
        End If

        mNeedsMemberCleanup = True

    End Sub

    ''' <summary>
    ''' Name drops the generic arity suffix, so List`1 becomes List.
    ''' </summary>
    Private Sub SetNames()
        _Name = ObjectType.Name
        'Strip the `1 from generics
        If _Name.Contains("`") Then
            _Name = _Name.Remove(_Name.IndexOf("`", StringComparison.OrdinalIgnoreCase))
        End If
        _FullName = Support.SharedFunctions.GetGenericObjectName(ObjectType, False)
        Dim FullNameWithParameters As String = Support.SharedFunctions.GetGenericObjectName(ObjectType, True)
        ' Only the text before the first "(" is searched for its last dot, so dots inside generic
        ' parameters are ignored. For a name such as "A.B.C(Of T)", the part before "(" is
        ' "A.B.C", its last dot is at index 3, PrettyName becomes "C(Of T)" and MemberOf becomes
        ' "A.B". With no dot the index is -1, PrettyName is the whole name and MemberOf stays
        ' empty.
        _PrettyName = FullNameWithParameters.Substring(FullNameWithParameters.Split("("c).First.LastIndexOf(".", StringComparison.OrdinalIgnoreCase) + 1)
        Dim Index As Integer = FullNameWithParameters.Split("("c).First.LastIndexOf(".", StringComparison.OrdinalIgnoreCase)
        If Index > -1 Then
            _MemberOf = FullNameWithParameters.Remove(Index)
        End If
        ' A type with a null or empty namespace gets the EmptyNamespace resource text, which
        ' DisplayName compares against later.
        If ObjectType.Namespace Is Nothing = False AndAlso ObjectType.Namespace = "" = False Then
            _ItemNamespace = ObjectType.Namespace
        Else
            _ItemNamespace = My.Resources.EmptyNamespace
        End If
    End Sub
    ''' <summary>
    ''' Nested types carry their own visibility flags. Top-level types can only be public or not
    ''' public, and the non-public case is reported as Friend.
    ''' </summary>
    Private Function GetAccessModifier() As AccessModifierType
        With ObjectType
            If .IsNested = True Then
                If .IsNestedPrivate = True Then Return AccessModifierType.IsPrivate
                If .IsNestedAssembly = True Then Return AccessModifierType.IsFriend
                If .IsNestedFamily = True Then Return AccessModifierType.IsProtected
                If .IsNestedFamORAssem = True Then Return AccessModifierType.IsProtected_Friend
                If .IsNestedPublic = True Then Return AccessModifierType.IsPublic
                Return AccessModifierType.IsUnknown
            Else
                If .IsPublic = True Then Return AccessModifierType.IsPublic
                If .IsNotPublic = True Then Return AccessModifierType.IsFriend 'Not 100%, but they all appear as Friend
                Return AccessModifierType.IsUnknown
            End If
        End With
    End Function
    ''' <summary>
    ''' Only enums and delegates have a return type: enums give their underlying integral type, and
    ''' delegates give the return type of the method GetMethodViaInvoke finds. Every other type gets
    ''' Nothing, which ReturnTypeText shows as empty.
    ''' </summary>
    Private Function GetReturnType() As Type
        If Me.ObjectItemType = NETObjectItemType.IsEnum Then
            Return System.Enum.GetUnderlyingType(Me.ObjectType)
        End If
        If Me.ObjectItemType = ObjectItem.NETObjectItemType.IsDelegate Then
            Dim Method As System.Reflection.MethodInfo = GetMethodViaInvoke(Me.ObjectType)
            If Method Is Nothing = False Then Return Method.ReturnType
            Return Nothing
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Only classes get a modifier. A type that is both abstract and sealed matches neither test
    ''' and stays IsNormal, as does every non-class item.
    ''' </summary>
    Private Function GetInheritType() As InheritableType
        Dim myType As Type = Me.ObjectType
        If Me.ObjectItemType = NETObjectItemType.IsClass Then
            If myType.IsAbstract = True AndAlso myType.IsSealed = False Then Return InheritableType.IsMustInherit
            If myType.IsSealed = True AndAlso myType.IsAbstract = False Then Return InheritableType.IsNotInheritable
            Return InheritableType.IsNormal
        Else
            Return InheritableType.IsNormal
        End If
    End Function
    ''' <summary>
    ''' Returns public and non-public, instance and static members, including public and protected
    ''' statics of base classes through FlattenHierarchy. Inherited members are told apart later by
    ''' DeclaringType differing from ReflectedType.
    ''' </summary>
    Private Sub GetMembers()
        Try
            If ObjectType Is Nothing = False Then
                Dim MyMemberTypes As Reflection.MemberTypes = Reflection.MemberTypes.All
                Dim MyBindingFlags As Reflection.BindingFlags = _
                    Reflection.BindingFlags.Instance Or _
                    Reflection.BindingFlags.Static Or _
                    Reflection.BindingFlags.Public Or _
                    Reflection.BindingFlags.NonPublic Or _
                    Reflection.BindingFlags.FlattenHierarchy
                Dim MyMemberInfos As System.Reflection.MemberInfo() = _
                    ObjectType.FindMembers(MyMemberTypes, _
                                           MyBindingFlags, _
                                           AddressOf CustomMemberFilter, _
                                           "")
                WalkMembers(Me, MyMemberInfos)
            End If
        Catch ex As Exception
            ' If reflection or the walk fails, a MemberItem built with no arguments is added as a
            ' single placeholder entry. Members added before the failure stay in the dictionary.
            Dim m As New MemberItem
            If MemberItems.ContainsKey(m.KeyName) = False Then MemberItems.Add(m.KeyName, m)
        End Try
    End Sub
    ''' <summary>
    ''' Reads MemberItems, so it gives a correct answer only after GetMembers has run.
    ''' </summary>
    Private Function HasConstructors() As Boolean
        For Each mi As MemberItem In MemberItems.Values
            If mi.MemberInfo.MemberType = Reflection.MemberTypes.Constructor Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Every member gets the parent's safety mark, hidden flag and script flag, so these attribute
    ''' and script settings pass from the type down to its members.
    ''' </summary>
    Private Shared Sub WalkMembers(ByRef ParentObject As ObjectItem, ByVal MyMemberInfos As System.Reflection.MemberInfo())
        Dim MemberItem As MemberItem
        For Each MemberInfo As System.Reflection.MemberInfo In MyMemberInfos
            MemberItem = New MemberItem(MemberInfo, ParentObject.AttributeProperties.SafetyMark, ParentObject.AttributeProperties.IsHidden, ParentObject.IsInScript)
            ParentObject.MemberItems.Add(MemberItem.KeyName, MemberItem)
        Next
    End Sub
    ''' <summary>
    ''' filterCriteria is not used. Nested types and members whose names start with any of the
    ''' listed prefixes (compared without regard to case) are left out of MemberItems.
    ''' </summary>
    Private Function CustomMemberFilter(ByVal MemberInfo As System.Reflection.MemberInfo, ByVal filterCriteria As Object) As Boolean
        With MemberInfo
            If .MemberType = Reflection.MemberTypes.NestedType Then Return False
            If .MemberType = Reflection.MemberTypes.TypeInfo Then Return False
            If .Name.StartsWith("value__", StringComparison.OrdinalIgnoreCase) Then Return False
            If .Name.StartsWith("__ENC", StringComparison.OrdinalIgnoreCase) Then Return False
            If .Name.StartsWith("$STATIC$", StringComparison.OrdinalIgnoreCase) Then Return False
            If .Name.StartsWith("__RaceSetServerIdentity", StringComparison.OrdinalIgnoreCase) Then Return False
            If .Name.StartsWith("__ResetServerIdentity", StringComparison.OrdinalIgnoreCase) Then Return False
        End With
        Return True
    End Function

    Private _IsInScript As Boolean = False
    Friend ReadOnly Property IsInScript As Boolean
        Get
            Return _IsInScript
        End Get
    End Property

    ''' <summary>
    ''' The key is the enum name, such as "IsClass" or "IsDelegate", so image lists must use those
    ''' names as keys.
    ''' </summary>
    Friend ReadOnly Property ImageKey As String
        Get
            Return Me.ObjectItemType.ToString
        End Get
    End Property
    Public Overrides Function ToString() As String Implements Support.IObjectBrowserItem.ToString
        Return DisplayName()
    End Function
    ''' <summary>
    ''' Fills the ObjectDetails resource with the eight pieces below. Pieces that are empty, such as
    ''' ShadowsText for an item that does not shadow, leave adjacent spaces in the result.
    ''' </summary>
    Friend Function DetailsText() As String Implements Support.IObjectBrowserItem.DetailsText
        Dim value As String = ""
        Dim InheritsText As String
        Dim ReturnTypeText As String = Me.ReturnTypeText
        If ReturnTypeText.Length > 0 Then
            ReturnTypeText = String.Format(CultureInfo.CurrentCulture, My.Resources.ObjectReturnType, ReturnTypeText)
        End If

        value = String.Format(CultureInfo.CurrentCulture, My.Resources.ObjectDetails, _
                              Me.AccessModifierText, _
                              Me.ShadowsText, _
                              Me.InheritableTypeText, _
                              Me.ObjectItemTypeText, _
                              Me.DelegateTypeText, _
                              Me.PrettyName, _
                              Me.ParametersText(True), _
                              ReturnTypeText)
        ' RepeatReplace is given a double and a single space to shrink those gaps before trimming.
        value = RepeatReplace(value, "  ", " ").Trim
        InheritsText = InheritableText()
        ' The inherits and member-of resources get vbCrLf as their first argument, so each adds
        ' its own line only when its text is not empty.
        If InheritsText.Length > 0 Then value &= String.Format(CultureInfo.CurrentCulture, My.Resources.ObjectInherits, vbCrLf, InheritableText())

        Dim MemberOfText As String = Me.MemberOfText
        If MemberOfText.Length > 0 Then value &= String.Format(CultureInfo.CurrentCulture, My.Resources.ObjectMemberOf, vbCrLf, MemberOfText)
        ' A blank line separates the header from the description, summary, remarks and safety-mark
        ' text.
        value &= vbCrLf & vbCrLf & Me.CommentsText
        Return value.Trim

    End Function
    ''' <summary>
    ''' Cuts the namespace and its dot off the full name. For example, with FullName "A.B.C" and
    ''' namespace "A.B", the result starts at index 4 and is "C". Types shown under the
    ''' empty-namespace text keep their whole full name.
    ''' </summary>
    Friend Function DisplayName() As String Implements Support.IObjectBrowserItem.DisplayName
        If Me.ItemNamespace.ToUpperInvariant <> My.Resources.EmptyNamespace.ToUpperInvariant Then
            Return Me._FullName.Substring(Me.ItemNamespace.Length + 1)
        Else
            Return Me._FullName
        End If
    End Function
    Friend Function CopyText() As String Implements Support.IObjectBrowserItem.CopyText
        Return _FullName
    End Function
    ''' <summary>
    ''' Builds the text once and caches it. A mark of NotSet was already changed to Neutral in the
    ''' constructor, so only marks other than Neutral, such as Safe or Unsafe, appear here.
    ''' </summary>
    Private Function CommentsText() As String
        If mCommentsTextCache <> "" Then Return mCommentsTextCache
        Dim this As AttributeProperties = Me.AttributeProperties
        Dim value As String = ""
        value &= CommentText(My.Resources.Description, this.DescriptionText)
        value &= CommentText(My.Resources.Summary, this.SummaryText)
        value &= CommentText(My.Resources.Remarks, this.RemarksText)

        If Me.SafetyMark <> BrowserAttributes.SafetyMarkType.Neutral Then
            value &= CommentText(My.Resources.MarkedAs, Me.SafetyMark.ToString)
        End If

        mCommentsTextCache = value.Trim
        Return mCommentsTextCache
    End Function

    Private Function AccessModifierText() As String
        ' Drops the Is prefix and turns the underscore into a space, so IsProtected_Friend becomes
        ' "Protected Friend".
        Dim value As String = Me.AccessModifier.ToString.Substring(2)
        value = value.Replace("_", " ")
        Return value
    End Function
    ''' <summary>
    ''' Only delegates show a parameter list; every other item type returns an empty string.
    ''' </summary>
    Private Function ParametersText(ByVal isLongForm As Boolean) As String
        If Me.ObjectItemType = NETObjectItemType.IsDelegate Then
            Return Support.SharedFunctions.ParametersText(Me.ParameterItems, isLongForm)
        Else
            Return ""
        End If
    End Function
    Private Function ReturnTypeText() As String
        If Me.ReturnType Is Nothing Then Return ""
        ' Void return types are shown as empty, as for Sub delegates.
        If Me.ReturnType Is GetType(Void) Then Return ""
        Return GetBaseDataType(Me.ReturnType, False)
    End Function
    ''' <summary>
    ''' A delegate returning Void is a Sub. If no method was found, ReturnType is Nothing, which
    ''' does not equal Void, so the function text is used.
    ''' </summary>
    Private Function DelegateTypeText() As String
        If Me.ObjectItemType = ObjectItem.NETObjectItemType.IsDelegate Then
            If ReturnType = GetType(Void) Then Return My.Resources.SubText
            Return My.Resources.FunctionText
        End If
        Return ""
    End Function
    Private Function InheritableTypeText() As String
        Dim value As String
        If Me.Inheritable = InheritableType.IsNormal Then
            value = ""
        Else
            value = Me.Inheritable.ToString.Substring(2)
            value = value.Replace("_", " ")
        End If
        Return value
    End Function
    Private Function ShadowsText() As String
        If Me.IsShadows Then Return My.Resources.ShadowsText
        Return ""
    End Function
    Private Function ObjectItemTypeText() As String
        Return Me.ObjectItemType.ToString.Substring(2)
    End Function
    ''' <summary>
    ''' In this Visual Basic comparison a null FullName counts as equal to "", so a base type with
    ''' no full name also gives an empty result.
    ''' </summary>
    Private Function InheritableText() As String
        If ObjectType.BaseType Is Nothing = False Then
            If ObjectType.BaseType.FullName = "" = False Then Return Support.SharedFunctions.GetBaseDataType(ObjectType.BaseType, False)
        End If
        Return ""
    End Function
    Private Function MemberOfText() As String
        Return MemberOf
    End Function

    ''' <summary>
    ''' Passing IsUnknown as the access modifier turns the access filter off. Keys are the display
    ''' name plus a new GUID, so overloads with the same display name do not collide and the list
    ''' sorts by display name.
    ''' </summary>
    Friend Function GetMembersForList(ByVal maxVisibility As VisibilityType, ByVal AccessModifier As AccessModifierType) As SortedDictionary(Of String, MemberItem)
        If mNeedsMemberCleanup Then
            MemberCleanUp()
            mNeedsMemberCleanup = False
        End If
        Dim value As New SortedDictionary(Of String, MemberItem)
        For Each mi As MemberItem In MemberItems.Values
            With mi
                If AccessModifier = AccessModifierType.IsUnknown OrElse .AccessModifier = AccessModifier Then
                    If .Visibility <= maxVisibility Then
                        Dim Key As String = .DisplayName & ":" & Guid.NewGuid.ToString
                        value.Add(Key, mi)
                    End If
                End If
            End With
        Next
        Return value
    End Function
    Friend Sub SetShadows(ByVal value As Boolean)
        _IsShadows = value
    End Sub
    ''' <summary>
    ''' Only items marked Safe are shown in bold.
    ''' </summary>
    Friend Function FontStyle() As System.Drawing.FontStyle Implements Support.IObjectBrowserItem.FontStyle
        If Me.SafetyMark = BrowserAttributes.SafetyMarkType.Safe Then Return Drawing.FontStyle.Bold
        Return Drawing.FontStyle.Regular
    End Function
    ''' <summary>
    ''' An Unsafe mark comes before hiding, so an item that is Unsafe and Hidden gets the unsafe
    ''' color, not the hidden one.
    ''' </summary>
    Friend Function FontColor() As System.Drawing.Color Implements Support.IObjectBrowserItem.FontColor
        Dim value As System.Drawing.Color = FontColorDefault()
        If Me.SafetyMark = BrowserAttributes.SafetyMarkType.Unsafe Then
            value = FontColorUnsafe()
        ElseIf Me.IsHiding Then
            value = FontColorHidden()
        End If
        Return value
    End Function
    ''' <summary>
    ''' The four passes run in order, and later passes rely on flags set by earlier ones. For
    ''' example, the third pass skips members that the first two passes have already marked as
    ''' shadowing or shadowed.
    ''' </summary>
    Private Sub MemberCleanUp()
        For Each mi As MemberItem In MemberItems.Values
            With mi
                If .IsSpecialName = False AndAlso .ProcedureModifier = MemberProperties.ProcedureModifierType.IsOverloads Then
                    CleanHiddenOverloads(mi)
                End If
            End With
        Next

        ' Only members declared on this type that are not overrides can shadow inherited members.
        For Each mi As MemberItem In MemberItems.Values
            With mi
                If .MemberInfo.DeclaringType = .MemberInfo.ReflectedType AndAlso _
                .ProcedureModifier <> MemberProperties.ProcedureModifierType.IsOverrides AndAlso _
                .ProcedureModifier <> MemberProperties.ProcedureModifierType.IsNotOverridableOverrides AndAlso _
                .ProcedureModifier <> MemberProperties.ProcedureModifierType.IsMustOverrideOverrides Then
                    CleanHiddenShadows(mi)
                End If
            End With
        Next

        For Each mi As MemberItem In MemberItems.Values
            With mi
                If .ProcedureModifier <> MemberProperties.ProcedureModifierType.IsOverloads AndAlso _
                    .ShadowsType = MemberProperties.ShadowingType.IsNone AndAlso _
                    .ShadowedType = MemberProperties.ShadowedType.IsNone Then
                    CleanLocalOverloadsShadows(mi)
                End If
            End With
        Next

        For Each mi As MemberItem In MemberItems.Values
            With mi
                ' Special properties are resolved last, once the shadowing flags are in place.
                If .MemberItemType = MemberProperties.MemberItemType.IsSpecialProperty Then
                    CleanSpecialProperties(mi)
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' For an Overloads member, every inherited member with the same display name that is not a
    ''' special name, is not itself Overloads and is not already flagged is marked IsOverloaded.
    ''' </summary>
    Private Sub CleanHiddenOverloads(ByVal MemberItem As MemberItem)
        With MemberItem
            Dim miName As String = .DisplayName
            Dim query As IEnumerable(Of MemberItem) = From mi In MemberItems.Values _
                Where Not mi.IsSpecialName AndAlso _
                    Not mi.ShadowedType = MemberProperties.ShadowedType.IsOverloaded AndAlso _
                    Not mi.ProcedureModifier = MemberProperties.ProcedureModifierType.IsOverloads AndAlso _
                    mi.MemberInfo.DeclaringType <> mi.MemberInfo.ReflectedType AndAlso _
                    mi.DisplayName = miName
            For Each mi As MemberItem In query
                mi.SetShadowedType(MemberProperties.ShadowedType.IsOverloaded)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Matches inherited members by exact Name. Count is taken before the loop, and the query is
    ''' evaluated again for the For Each.
    ''' </summary>
    Private Sub CleanHiddenShadows(ByVal MemberItem As MemberItem)
        With MemberItem
            Dim miName As String = .Name
            Dim query As IEnumerable(Of MemberItem) = From mi In MemberItems.Values _
                Where mi.Name = miName AndAlso _
                mi.MemberInfo.DeclaringType <> mi.MemberInfo.ReflectedType

            Dim Count As Integer = query.Count
            For Each mi As MemberItem In query
                ' An Overloads member marks inherited members that have no flag yet: those with
                ' the same display name as IsOverloaded, the others as IsOverloadedBySimilarName.
                If .ProcedureModifier = MemberProperties.ProcedureModifierType.IsOverloads Then
                    If mi.ShadowedType = MemberProperties.ShadowedType.IsNone AndAlso mi.DisplayName = .DisplayName Then
                        mi.SetShadowedType(MemberProperties.ShadowedType.IsOverloaded)
                    ElseIf mi.ShadowedType = MemberProperties.ShadowedType.IsNone Then
                        mi.SetShadowedType(MemberProperties.ShadowedType.IsOverloadedBySimilarName)
                    End If
                Else
                    ' When the current item is a get_ or set_ accessor and the inherited one is a
                    ' special name, or the inherited one is a property, it is marked
                    ' IsShadowedOrOverloaded. Event accessors, events and all other members end up
                    ' IsShadowed.
                    If (mi.IsSpecialName AndAlso _
                        (.Name.StartsWith("get_", StringComparison.OrdinalIgnoreCase) OrElse _
                         .Name.StartsWith("set_", StringComparison.OrdinalIgnoreCase))) OrElse _
                        mi.MemberItemType = MemberProperties.MemberItemType.IsProperty Then
                        mi.SetShadowedType(MemberProperties.ShadowedType.IsShadowedOrOverloaded)
                    ElseIf (mi.IsSpecialName AndAlso _
                        (.Name.StartsWith("add_", StringComparison.OrdinalIgnoreCase) OrElse _
                         .Name.StartsWith("remove_", StringComparison.OrdinalIgnoreCase))) OrElse _
                        mi.MemberItemType = MemberProperties.MemberItemType.IsEvent Then
                        mi.SetShadowedType(MemberProperties.ShadowedType.IsShadowed)
                    Else
                        mi.SetShadowedType(MemberProperties.ShadowedType.IsShadowed)
                    End If
                End If
            Next
            ' The current item is flagged as shadowing only when at least one inherited member
            ' shares its name.
            If Count > 0 Then
                If Not .ProcedureModifier = MemberProperties.ProcedureModifierType.IsOverloads AndAlso _
                    Not .ProcedureModifier = MemberProperties.ProcedureModifierType.IsOverrides Then
                    If .IsSpecialName AndAlso .MemberInfo.DeclaringType = .MemberInfo.ReflectedType AndAlso _
                        (.Name.StartsWith("get_", StringComparison.OrdinalIgnoreCase) OrElse _
                         .Name.StartsWith("set_", StringComparison.OrdinalIgnoreCase)) Then
                        ' Cutting off the four-character accessor prefix gives the property name,
                        ' for example "get_Count" becomes "Count". The property and its accessor
                        ' are then flagged together.
                        Dim PropertyName As String = .DisplayName.Substring(4)
                        Dim pi As MemberItem = FindMemberByText(PropertyName, True)
                        If pi Is Nothing = False Then
                            pi.SetShadows(MemberProperties.ShadowingType.IsShadowsOrOverloads)
                        End If
                        .SetShadows(MemberProperties.ShadowingType.IsShadowsOrOverloads)
                    ElseIf .IsSpecialName AndAlso .MemberInfo.DeclaringType = .MemberInfo.ReflectedType AndAlso _
                        (.Name.StartsWith("add_", StringComparison.OrdinalIgnoreCase) OrElse _
                         .Name.StartsWith("remove_", StringComparison.OrdinalIgnoreCase)) Then
                        'Current item is an event
                        Dim mi As MemberItem
                        If .Name.StartsWith("add_", StringComparison.OrdinalIgnoreCase) = True Then
                            mi = FindFirstMemberByName(.Name.Substring(4))
                        Else
                            ' The prefix length differs by accessor: "add_" is 4 characters and
                            ' "remove_" is 7, so "remove_Click" gives "Click".
                            mi = FindFirstMemberByName(.Name.Substring(7))
                        End If
                        If mi Is Nothing = False Then mi.SetShadows(MemberProperties.ShadowingType.IsShadows)
                        .SetShadows(MemberProperties.ShadowingType.IsShadows)
                    Else
                        .SetShadows(MemberProperties.ShadowingType.IsShadows)
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reached only for members with no Overloads modifier and no shadowing flags. If two or more
    ''' members share the name, ignoring case, this member is flagged as shadowing or overloading
    ''' and as overloaded by a similar name.
    ''' </summary>
    Private Sub CleanLocalOverloadsShadows(ByVal MemberItem As MemberItem)
        With MemberItem
            Dim members As List(Of MemberItem) = FindMembersByName(.Name)
            If members.Count > 1 Then
                .SetShadows(MemberProperties.ShadowingType.IsShadowsOrOverloads)
                .SetShadowedType(MemberProperties.ShadowedType.IsOverloadedBySimilarName)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Looks for another member whose KeyName starts with an underscore, this name and a colon. If
    ''' one exists, the special property is shown as a WithEvents field with no procedure modifier,
    ''' and the matching members are flagged as backing fields; if none exists, it becomes an
    ''' ordinary property.
    ''' </summary>
    Private Sub CleanSpecialProperties(ByVal MemberItem As MemberItem)
        With MemberItem

            Dim Key As String = "_" & .Name & ":"
            Dim query As IEnumerable(Of MemberItem) = From mi In MemberItems.Values _
                Where mi.KeyName.StartsWith(Key, StringComparison.OrdinalIgnoreCase)
            If query.Count = 0 Then
                .SetMemberItemType(MemberProperties.MemberItemType.IsProperty)
            Else
                .SetMemberItemType(MemberProperties.MemberItemType.IsField)
                .SetIsWithEvents(True)
                .SetProcedureModifier(MemberProperties.ProcedureModifierType.IsUnknown)
                For Each mi As MemberItem In query
                    mi.SetIsPropertyBackingField(True)
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' Compares MemberText without regard to case and returns the first match in key order, or
    ''' Nothing.
    ''' </summary>
    Private Function FindMemberByText(ByVal text As String, ByVal propertyParentheses As Boolean) As MemberItem
        Dim upper As String = text.ToUpperInvariant
        For Each mi As MemberItem In MemberItems.Values
            If mi.MemberText(False, propertyParentheses).ToUpperInvariant = upper Then Return mi
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Compares against each member's UpperName and returns the first match in key order, or
    ''' Nothing.
    ''' </summary>
    Private Function FindFirstMemberByName(ByVal name As String) As MemberItem
        Dim upper As String = name.ToUpperInvariant
        For Each mi As MemberItem In MemberItems.Values
            If mi.UpperName = upper Then Return mi
        Next
        Return Nothing
    End Function
    Private Function FindMembersByName(ByVal name As String) As List(Of MemberItem)
        Dim upper As String = name.ToUpperInvariant
        Dim value As New List(Of MemberItem)
        For Each mi As MemberItem In MemberItems.Values
            If mi.UpperName = upper Then value.Add(mi)

        Next
        Return value
    End Function
    Private Sub SetObjectItemType()
        With Me.ObjectType
            ' Delegates are classes too, so they must be tested first. Any type whose base type
            ' name ends in "Delegate" counts as a delegate.
            If .BaseType Is Nothing = False AndAlso _
            .BaseType.Name.EndsWith("Delegate", StringComparison.OrdinalIgnoreCase) = True Then
                _ObjectItemType = NETObjectItemType.IsDelegate
                'Does this class end in EventHandler?
                If Me.Name.EndsWith("EventHandler", StringComparison.OrdinalIgnoreCase) Then
                    'And is the member name the same as the item name?
                    If .DeclaringType Is Nothing = False AndAlso Me.MemberOf.ToUpperInvariant = .DeclaringType.FullName.ToUpperInvariant Then
                        ' An EventHandler delegate nested directly in its declaring type is given
                        ' a special name, which makes it TopSecret unless it is in a script.
                        _IsSpecialName = True
                    End If
                End If

            ElseIf .IsClass = True Then
                If .IsSealed = True Then
                    _ObjectItemType = NETObjectItemType.IsModule
                Else
                    _ObjectItemType = NETObjectItemType.IsClass
                End If
            ElseIf .IsEnum = True Then
                _ObjectItemType = NETObjectItemType.IsEnum
            ElseIf .IsInterface = True Then
                _ObjectItemType = NETObjectItemType.IsInterface
            ' Primitive value types fail this test: System.Int32, for example, is primitive and
            ' ends as IsUnknownObject, while a non-primitive sealed value type such as
            ' System.DateTime becomes IsStructure.
            ElseIf .IsValueType = True And .IsEnum = False And .IsSealed = True And .IsPrimitive = False Then
                _ObjectItemType = NETObjectItemType.IsStructure
            Else
                _ObjectItemType = NETObjectItemType.IsUnknownObject
            End If
        End With
    End Sub
    ''' <summary>
    ''' Object items always return an empty dictionary here; their members are reached through
    ''' GetMembersForList instead.
    ''' </summary>
    Private Function SubItems() As SortedDictionary(Of String, TelreTro.QVB.ObjectBrowser.Support.IObjectBrowserItem) Implements TelreTro.QVB.ObjectBrowser.Support.IObjectBrowserItem.SubItems
        Return New SortedDictionary(Of String, Support.IObjectBrowserItem)
    End Function
End Class
