#Region "Option/Import statements"
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Reflection

Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes
Imports TelreTro.QVB.ObjectBrowser.Support.SharedFunctions
#End Region

#Region "MemberProperties class"
''' <summary>
''' This class contains the properties of a member type
''' </summary>
''' <remarks>Some comments are based on Visual Basic Language Specification 4.0</remarks>
Friend Class MemberProperties

#Region "Enumerations"

    Friend Enum MemberItemType
        IsUnknownMember
        IsConstructor   'constructor
        IsEvent         'event
        IsMethod        'method
        IsProperty      'property
        IsConstant      'constant
        IsField         'non constant field
        IsOperator      'operator
        ''' <summary>
        ''' Set for a property whose type exposes at least one public event.
        ''' </summary>
        IsSpecialProperty  'property whose type contains events
    End Enum

    Friend Enum ProcedureModifierType 'OVERLOADS, OVERRIDES, ...
        IsUnknown
        IsOverloads             'overloads
        IsOverrides             'overrides
        IsOverridable           'overridable
        IsMustOverride          'mustoverride
        IsMustOverrideOverrides 'mustoverride overrides
        IsNotOverridableOverrides   'notoverridable overrides
    End Enum

    ''' <summary>
    ''' IsBoth is also the value for methods, constructors, events and non-read-only fields, and
    ''' for constants.
    ''' </summary>
    Friend Enum ReadWriteType
        IsBoth      'both read and write
        IsReadOnly  'property or readonly field
        IsWriteOnly 'property only
    End Enum

    ''' <summary>
    ''' SetProperties only ever assigns IsNone here.
    ''' </summary>
    Friend Enum ShadowingType As Integer
        IsNone
        IsShadows
        IsShadowsOrOverloads
    End Enum

    ''' <summary>
    ''' SetProperties only ever assigns IsNone here.
    ''' </summary>
    Friend Enum ShadowedType As Integer
        IsNone
        IsOverloaded
        IsShadowed
        IsShadowedOrOverloaded
        IsOverloadedBySimilarName
    End Enum

    Friend Enum ConversionType
        IsNone
        IsWidening
        IsNarrowing
    End Enum

#End Region

#Region "Properties of MemberProperty"

    Friend Property MemberItem As MemberItemType = MemberItemType.IsUnknownMember
    Friend Property AttributeProperties As AttributeProperties = Nothing
    Friend Property IsSpecialName As Boolean = False
    Friend Property IsBrowsable As Boolean = True
    Friend Property ReturnType As Type = GetType(Void)
    Friend Property AccessModifier As AccessModifierType = AccessModifierType.IsUnknown
    ''' <summary>
    ''' Stays empty for fields, and for properties without index parameters.
    ''' </summary>
    Friend Property ParameterItems As List(Of ParameterItem) = New List(Of ParameterItem)   'is empty for fields and properties that don't have an index
    Friend Property IsWithEvents As Boolean = False

    Friend Property ProcedureModifier As ProcedureModifierType = ProcedureModifierType.IsUnknown
    Friend Property ReadWrite As ReadWriteType = ReadWriteType.IsBoth
    Friend Property IsStatic As Boolean = False
    Friend Property IsOutOfRange As Boolean = False
    Friend Property Shadowing As ShadowingType = ShadowingType.IsNone
    Friend Property Shadowed As ShadowedType = ShadowedType.IsNone
    Friend Property IsPropertyBackingField As Boolean = False
    Friend Property Conversion As ConversionType = ConversionType.IsNone

#End Region

#Region "New"

    ''' <summary>
    ''' With MemberInfo Nothing nothing is set, so AttributeProperties stays Nothing and every
    ''' other property keeps its declared default. Callers must not read AttributeProperties in
    ''' that case.
    ''' </summary>
    Friend Sub New(MemberInfo As MemberInfo,
                   ParentMarkedSafe As SafetyMarkType,
                   ParentHiddenType As TriState,
                   ParentIsInScript As Boolean)

        If MemberInfo IsNot Nothing Then
            SetProperties(MemberInfo, ParentMarkedSafe, ParentHiddenType, ParentIsInScript)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Handles constructors, events, fields, methods and properties only. Any other member type
    ''' leaves every property at its declared default (IsUnknownMember, IsUnknown access,
    ''' IsBoth, Void return), and the hidden state and safety mark below are still computed from
    ''' those defaults.
    ''' </summary>
    Private Sub SetProperties(MemberInfo As MemberInfo,
                              ParentSafetyMark As SafetyMarkType,
                              ParentHiddenType As TriState,
                              ParentIsInScript As Boolean)
        'AttributeProperties
        AttributeProperties = New AttributeProperties(MemberInfo, ParentHiddenType)

        '================================================================================================
        'MemberItem
        Select Case MemberInfo.MemberType

            Case MemberTypes.Constructor
                Dim ConstructorInfo As ConstructorInfo = CType(MemberInfo, System.Reflection.ConstructorInfo)

                MemberItem = MemberItemType.IsConstructor
                AccessModifier = GetAccessModifier(ConstructorInfo.IsPublic, ConstructorInfo.IsPrivate, ConstructorInfo.IsAssembly, ConstructorInfo.IsFamily, ConstructorInfo.IsFamilyOrAssembly)
                ParameterItems = GetParameterItems(ConstructorInfo.GetParameters)
                ReturnType = GetType(Void)
                IsSpecialName = False
                IsBrowsable = Not AttributeProperties.IsMarkedNotBrowsable
                IsWithEvents = False
                ProcedureModifier = ProcedureModifierType.IsUnknown
                ReadWrite = ReadWriteType.IsBoth
                IsStatic = ConstructorInfo.IsStatic
                ' GetIsOutOfRange reads the access modifier, so AccessModifier must be
                ' assigned before this call in every branch.
                IsOutOfRange = GetIsOutOfRange(MemberInfo, AccessModifier)
                Shadowed = ShadowedType.IsNone      'is determined in memberitemlist
                Shadowing = ShadowingType.IsNone    'is determined in memberitemlist
                IsPropertyBackingField = False      'is set in memberitemlist
                Conversion = ConversionType.IsNone

            Case MemberTypes.Event
                Dim EventInfo As EventInfo = CType(MemberInfo, System.Reflection.EventInfo)

                MemberItem = MemberItemType.IsEvent
                ' The True argument includes non-public add and remove methods, so the event's
                ' access is taken from the less restrictive of the two.
                Dim AddMethodInfo As MethodInfo = EventInfo.GetAddMethod(True)
                Dim RemoveMethodInfo As MethodInfo = EventInfo.GetRemoveMethod(True)
                AccessModifier = LeastRestrictiveAccessModifier(AddMethodInfo, RemoveMethodInfo)
                'ParameterItems are the same as those of the invoke method of the EventInfo.Eventhandlertype
                Dim InvokeMethodInfo As MethodInfo = Support.SharedFunctions.GetMethodViaInvoke(EventInfo.EventHandlerType)
                ParameterItems = GetParameterItems(InvokeMethodInfo.GetParameters())
                ReturnType = GetType(Void)
                IsSpecialName = EventInfo.IsSpecialName
                IsBrowsable = Not AttributeProperties.IsMarkedNotBrowsable
                IsWithEvents = False
                ProcedureModifier = ProcedureModifierType.IsUnknown
                ReadWrite = ReadWriteType.IsBoth
                IsStatic = GetIsStatic(AddMethodInfo, RemoveMethodInfo)
                IsOutOfRange = GetIsOutOfRange(MemberInfo, AccessModifier)
                Shadowed = ShadowedType.IsNone      'is determined in memberitemlist
                Shadowing = ShadowingType.IsNone    'is determined in memberitemlist
                IsPropertyBackingField = False      'is set in memberitemlist
                Conversion = ConversionType.IsNone

            Case MemberTypes.Field
                Dim FieldInfo As FieldInfo = CType(MemberInfo, System.Reflection.FieldInfo)

                ' Literal and not init-only means a Const. A ReadOnly field is init-only and
                ' is treated as an ordinary field.
                If FieldInfo.IsLiteral And Not FieldInfo.IsInitOnly Then
                    MemberItem = MemberItemType.IsConstant
                Else
                    MemberItem = MemberItemType.IsField
                End If
                AccessModifier = GetAccessModifier(FieldInfo.IsPublic, FieldInfo.IsPrivate, FieldInfo.IsAssembly, FieldInfo.IsFamily, FieldInfo.IsFamilyOrAssembly)
                ParameterItems = New List(Of ParameterItem)
                ReturnType = FieldInfo.FieldType
                'a delegate handler has specialname set to false in the field, but is set in the event
                If FieldInfo.FieldType.ToString.EndsWith("Handler", StringComparison.OrdinalIgnoreCase) And FieldInfo.FieldType.BaseType Is GetType(MulticastDelegate) Then
                    IsSpecialName = True
                Else
                    IsSpecialName = FieldInfo.IsSpecialName
                End If
                IsBrowsable = Not AttributeProperties.IsMarkedNotBrowsable
                IsWithEvents = False
                ProcedureModifier = ProcedureModifierType.IsUnknown
                ' Otherwise ReadWrite keeps the IsBoth value it had at initialization. This
                ' holds because SetProperties runs only once, from New.
                If FieldInfo.IsInitOnly Then
                    ReadWrite = ReadWriteType.IsReadOnly
                End If
                IsStatic = FieldInfo.IsStatic
                IsOutOfRange = GetIsOutOfRange(MemberInfo, AccessModifier)
                Shadowed = ShadowedType.IsNone      'is determined in memberitemlist
                Shadowing = ShadowingType.IsNone    'is determined in memberitemlist
                IsPropertyBackingField = False      'is set in memberitemlist
                Conversion = ConversionType.IsNone

            Case MemberTypes.Method
                Dim MethodInfo As MethodInfo = CType(MemberInfo, System.Reflection.MethodInfo)

                'operator?
                If MethodInfo.IsSpecialName AndAlso MethodInfo.Name.StartsWith("op_", StringComparison.OrdinalIgnoreCase) Then
                    MemberItem = MemberItemType.IsOperator
                    IsSpecialName = False
                    ' Only op_Implicit maps to Widening and op_Explicit to Narrowing. All
                    ' other operators get IsNone.
                    Conversion = GetConversionType(MemberInfo.Name)
                Else
                    MemberItem = MemberItemType.IsMethod
                    IsSpecialName = MethodInfo.IsSpecialName
                    Conversion = ConversionType.IsNone
                End If
                AccessModifier = GetAccessModifier(MethodInfo.IsPublic, MethodInfo.IsPrivate, MethodInfo.IsAssembly, MethodInfo.IsFamily, MethodInfo.IsFamilyOrAssembly)
                ParameterItems = GetParameterItems(MethodInfo.GetParameters)
                ReturnType = MethodInfo.ReturnType
                IsBrowsable = Not AttributeProperties.IsMarkedNotBrowsable
                IsWithEvents = False
                ProcedureModifier = GetProcedureModifier(MethodInfo)
                ReadWrite = ReadWriteType.IsBoth
                IsStatic = MethodInfo.IsStatic
                IsOutOfRange = GetIsOutOfRange(MemberInfo, AccessModifier)
                Shadowed = ShadowedType.IsNone      'is determined in memberitemlist
                Shadowing = ShadowingType.IsNone    'is determined in memberitemlist
                IsPropertyBackingField = False      'is set in memberitemlist

            Case MemberTypes.Property
                Dim PropertyInfo As PropertyInfo = CType(MemberInfo, System.Reflection.PropertyInfo)

                MemberItem = MemberItemType.IsProperty
                'is this a property whose type contains events?
                If PropertyInfo.PropertyType.GetEvents().Count > 0 Then MemberItem = MemberItemType.IsSpecialProperty
                ' The True argument also returns non-public accessors. Either accessor is
                ' Nothing when the property does not declare it.
                Dim GetMethodInfo As MethodInfo = PropertyInfo.GetGetMethod(True)
                Dim SetMethodInfo As MethodInfo = PropertyInfo.GetSetMethod(True)
                AccessModifier = LeastRestrictiveAccessModifier(GetMethodInfo, SetMethodInfo)
                ParameterItems = GetParameterItems(PropertyInfo.GetIndexParameters)
                ReturnType = PropertyInfo.PropertyType
                IsSpecialName = PropertyInfo.IsSpecialName
                IsBrowsable = Not AttributeProperties.IsMarkedNotBrowsable
                IsWithEvents = False
                ' The get accessor's modifier wins. The set accessor is used only when the
                ' getter is absent or yields IsUnknown.
                ProcedureModifier = GetPropertyProcedureModifier(GetMethodInfo, SetMethodInfo)
                ' Write-only is tested first, so a property with neither accessor readable is
                ' reported as write-only.
                If Not PropertyInfo.CanRead Then
                    ReadWrite = ReadWriteType.IsWriteOnly
                ElseIf Not PropertyInfo.CanWrite Then
                    ReadWrite = ReadWriteType.IsReadOnly
                Else
                    ReadWrite = ReadWriteType.IsBoth
                End If
                ' The member counts as Shared when either accessor is Shared. With both
                ' accessors Nothing it is not Shared.
                IsStatic = GetIsStatic(GetMethodInfo, SetMethodInfo)
                IsOutOfRange = GetIsOutOfRange(MemberInfo, AccessModifier)
                Shadowed = ShadowedType.IsNone      'is determined in memberitemlist
                Shadowing = ShadowingType.IsNone    'is determined in memberitemlist
                IsPropertyBackingField = False      'is set in memberitemlist
                Conversion = ConversionType.IsNone

        End Select

        '================================================================================================
        'Hidden state member
        Dim HiddenType As VisibilityType
        ' Shadowed and IsPropertyBackingField still hold the values assigned above at this
        ' point, so this hidden state reflects only the member's own flags. A public, neutral
        ' member with no safety mark of its own takes the parent's mark only when it is
        ' declared in the reflected type itself, so inherited members never take the parent's
        ' mark. Whatever remains NotSet becomes Neutral, so the mark is never left NotSet
        ' after construction.
        HiddenType = MemberHiddenType(IsSpecialName, IsOutOfRange, IsPropertyBackingField, IsBrowsable, Shadowed, AttributeProperties.SafetyMark, ParentIsInScript)
        'public, neutral members without a safety mark of their own that are declared in the class itself
        If AccessModifier = AccessModifierType.IsPublic AndAlso
           HiddenType = VisibilityType.Neutral AndAlso
           AttributeProperties.SafetyMark = SafetyMarkType.NotSet AndAlso
           (MemberInfo.DeclaringType Is Nothing OrElse MemberInfo.ReflectedType Is MemberInfo.DeclaringType) Then
            'take over the safety mark of the parent
            AttributeProperties.SafetyMark = ParentSafetyMark
        End If
        'if the safety mark is still undefined, then the value set will be neutral
        If AttributeProperties.SafetyMark = SafetyMarkType.NotSet Then AttributeProperties.SafetyMark = SafetyMarkType.Neutral

    End Sub

    'methods to find out values
    Private Shared Function GetAccessModifier(isPublic As Boolean,
                                              isPrivate As Boolean,
                                              isAssembly As Boolean,
                                              isFamily As Boolean,
                                              isFamilyOrAssembly As Boolean) As Support.SharedFunctions.AccessModifierType

        'use the flags in MemberInfo to determine the accessmodifier, since they are available in generic form for all types
        If isPublic Then
            ' A family-and-assembly member sets none of these five flags, so it falls through
            ' to IsUnknown and is then treated as out of range.
            Return AccessModifierType.IsPublic
        ElseIf isPrivate Then
            Return AccessModifierType.IsPrivate
        ElseIf isAssembly Then
            Return AccessModifierType.IsFriend
        ElseIf isFamily Then
            Return AccessModifierType.IsProtected
        ElseIf isFamilyOrAssembly Then
            Return AccessModifierType.IsProtected_Friend
        End If

        'this value should not occur
        Return AccessModifierType.IsUnknown
    End Function

    ''' <summary>
    ''' The order of the tests matters. A member declared in the reflected type is in range even
    ''' when private, because that test comes before the private test. Only inherited private
    ''' members, and inherited friend members from another assembly, are out of range. An
    ''' IsUnknown access modifier always counts as out of range.
    ''' </summary>
    Private Shared Function GetIsOutOfRange(MemberInfo As MemberInfo,
                                            AccessModifierValue As AccessModifierType) As Boolean

        Dim ThisMemberInfo As MemberInfo = MemberInfo

        If AccessModifierValue = AccessModifierType.IsUnknown Then
            'unable to find out the visibility of the member, so mark as out of range
            Return True
        ElseIf ThisMemberInfo.DeclaringType Is ThisMemberInfo.ReflectedType Then
            'this item is declared in the class, so cannot be out of range
            Return False
        ElseIf AccessModifierValue = AccessModifierType.IsPrivate Then
            'private items that are inherited are out of range
            Return True
        ElseIf AccessModifierValue = AccessModifierType.IsFriend AndAlso
               ThisMemberInfo.DeclaringType.Assembly IsNot ThisMemberInfo.ReflectedType.Assembly Then
            'friend items from other assemblies are out of range
            Return True
        End If

        'if we come to here then the member is inherited and is within range
        Return False
    End Function

    Private Shared Function LeastRestrictiveAccessModifier(Method1 As MethodInfo,
                                                           Method2 As MethodInfo) As AccessModifierType

        ' A missing accessor keeps IsUnknown and still takes part in the comparison below.
        Dim AccessModifier1 As AccessModifierType = AccessModifierType.IsUnknown
        Dim AccessModifier2 As AccessModifierType = AccessModifierType.IsUnknown

        If Method1 IsNot Nothing Then
            Dim ThisMethodInfo As MethodInfo = Method1
            AccessModifier1 = MemberProperties.GetAccessModifier(ThisMethodInfo.IsPublic, ThisMethodInfo.IsPrivate, ThisMethodInfo.IsAssembly, ThisMethodInfo.IsFamily, ThisMethodInfo.IsFamilyOrAssembly)
        End If
        If Method2 IsNot Nothing Then
            Dim ThisMethodInfo As MethodInfo = Method2
            AccessModifier2 = MemberProperties.GetAccessModifier(ThisMethodInfo.IsPublic, ThisMethodInfo.IsPrivate, ThisMethodInfo.IsAssembly, ThisMethodInfo.IsFamily, ThisMethodInfo.IsFamilyOrAssembly)
        End If

        ' Relies on the numeric order of AccessModifierType, where the smaller value counts as
        ' less restrictive. A missing accessor contributes IsUnknown to the comparison, so
        ' where IsUnknown sits in that order decides the result when only one accessor exists.
        ' With both accessors Nothing the result is IsUnknown.
        Return CType(Math.Min(AccessModifier1, AccessModifier2), Support.SharedFunctions.AccessModifierType)
    End Function

    Private Shared Function GetIsStatic(Method1 As MethodInfo,
                                        Method2 As MethodInfo) As Boolean

        Dim Shared1 As Boolean = False
        Dim Shared2 As Boolean = False

        If Method1 IsNot Nothing Then Shared1 = Method1.IsStatic
        If Method2 IsNot Nothing Then Shared2 = Method2.IsStatic

        If Shared1 Or Shared2 Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Shared Function GetConversionType(OperatorName As String) As ConversionType
        ' Both sides are upper-cased with the invariant culture, so the match ignores case.
        ' For example "OP_IMPLICIT" gives IsWidening.
        Select Case OperatorName.ToUpperInvariant
            Case "op_Implicit".ToUpperInvariant
                Return ConversionType.IsWidening

            Case "op_Explicit".ToUpperInvariant
                Return ConversionType.IsNarrowing

            Case Else
                Return ConversionType.IsNone

        End Select
    End Function

    ''' <summary>
    ''' GetBaseDefinition returns the method that first declared the virtual slot. The same
    ''' declaring type means the method opens a new slot (Overridable or MustOverride), and a
    ''' different one means it overrides a base slot. IsFinal is tested first, so every final
    ''' method is reported as NotOverridable Overrides whatever its other flags are.
    ''' </summary>
    Private Shared Function GetProcedureModifier(MethodInfo As MethodInfo) As ProcedureModifierType
        'Members of modules, structures and enums are implicitly NotInheritable and NotOverridable.
        'differentiate between base members marked as overridable (i.e. both isvirtual and isfinal=False)
        'and base members marked as notoverridable (i.e. both isvirtual and isfinal=True)

        Dim ThisMethodInfo As MethodInfo = MethodInfo

        If ThisMethodInfo.IsFinal Then
            'final methods cannot be overridden

            Return ProcedureModifierType.IsNotOverridableOverrides

        ElseIf Not ThisMethodInfo.IsFinal AndAlso
               ThisMethodInfo.IsVirtual AndAlso
               Not ThisMethodInfo.IsAbstract AndAlso
               ThisMethodInfo.GetBaseDefinition.DeclaringType Is ThisMethodInfo.DeclaringType Then
            'virtual methods that are not final and not abstract, but they are overridable

            Return ProcedureModifierType.IsOverridable

        ElseIf Not ThisMethodInfo.IsFinal AndAlso
               ThisMethodInfo.IsVirtual AndAlso
               Not ThisMethodInfo.IsAbstract AndAlso
               ThisMethodInfo.GetBaseDefinition.DeclaringType IsNot ThisMethodInfo.DeclaringType Then
            'same as previous test, but in a child class

            Return ProcedureModifierType.IsOverrides

        ElseIf Not ThisMethodInfo.IsFinal AndAlso
               ThisMethodInfo.IsVirtual AndAlso
               ThisMethodInfo.IsAbstract AndAlso
               ThisMethodInfo.GetBaseDefinition.DeclaringType Is ThisMethodInfo.DeclaringType Then
            'virtual methods that are not final but are abstract must be overridden

            Return ProcedureModifierType.IsMustOverride

        ElseIf Not ThisMethodInfo.IsFinal AndAlso
               ThisMethodInfo.IsVirtual AndAlso
               ThisMethodInfo.IsAbstract AndAlso
               ThisMethodInfo.GetBaseDefinition.DeclaringType IsNot ThisMethodInfo.DeclaringType Then
            'same as previous test but in a child class

            Return ProcedureModifierType.IsMustOverrideOverrides

        ElseIf ThisMethodInfo.IsHideBySig Then

            ' Only non-virtual methods reach this branch. Those marked hide-by-signature are
            ' reported as Overloads, and the others as IsUnknown.
            Return ProcedureModifierType.IsOverloads

        Else
            'no procedure modifier could be determined
            Return ProcedureModifierType.IsUnknown
        End If

    End Function

    Private Shared Function GetPropertyProcedureModifier(Method1 As MethodInfo,
                                                         Method2 As MethodInfo) As ProcedureModifierType

        Dim ProcedureModifier1 As ProcedureModifierType = ProcedureModifierType.IsUnknown
        Dim ProcedureModifier2 As ProcedureModifierType = ProcedureModifierType.IsUnknown

        If Method1 IsNot Nothing Then
            Dim ThisMethodInfo As MethodInfo = Method1
            ProcedureModifier1 = MemberProperties.GetProcedureModifier(Method1)
        End If
        If Method2 IsNot Nothing Then
            Dim ThisMethodInfo As MethodInfo = Method2
            ProcedureModifier2 = MemberProperties.GetProcedureModifier(Method2)
        End If

        ' Returns the first known modifier, getter before setter. With both unknown or both
        ' accessors absent the result is IsUnknown.
        If ProcedureModifier1 <> ProcedureModifierType.IsUnknown Then
            Return ProcedureModifier1
        ElseIf ProcedureModifier2 <> ProcedureModifierType.IsUnknown Then
            Return ProcedureModifier2
        Else
            Return ProcedureModifierType.IsUnknown
        End If
    End Function

#Region "Getting information about members "
    'methods to find out values

    Friend Shared Function GetName(MemberInfo As MemberInfo) As String
        'this routine is used to find the name of a member

        If MemberInfo IsNot Nothing Then
            ' Nested types and other member kinds fall through to the "no members found" text,
            ' just like a Nothing argument.
            Select Case MemberInfo.MemberType

                Case MemberTypes.Constructor
                    Return My.Resources.NewText

                Case MemberTypes.Event
                    Return MemberInfo.Name

                Case MemberTypes.Field
                    Return MemberInfo.Name

                Case MemberTypes.Method
                    Dim MethodInfo As MethodInfo = CType(MemberInfo, System.Reflection.MethodInfo)

                    'if this is an operator, get the operator name instead of the op_ name
                    If MethodInfo.IsSpecialName AndAlso MethodInfo.Name.StartsWith("op_", StringComparison.OrdinalIgnoreCase) Then
                        ' An operator is shown by its operator name rather than its op_xxx
                        ' method name. The test is the same special-name check used in
                        ' SetProperties.
                        Return Support.SharedFunctions.GetOperatorName(MethodInfo.Name)
                    Else
                        Return MethodInfo.Name
                    End If

                Case MemberTypes.Property
                    Return MemberInfo.Name

            End Select
        End If

        Return My.Resources.NoMembersFoundForThisObject
    End Function

    Friend Shared Function GetImplementedItems(MemberInfo As MemberInfo,
                                               MemberItemType As MemberItemType) As List(Of String)
        'this method analyzes the interfaces that are implemented in which this method is
        'implemented and returns a list of items to be shown in ToolTipText

        Dim ItemsToRetrun As New List(Of String)

        ' Operators and IsSpecialProperty items get an empty list. For the three listed kinds,
        ' MemberInfo and its DeclaringType must not be Nothing.
        If MemberItemType = MemberItemType.IsMethod Or
           MemberItemType = MemberItemType.IsProperty Or
           MemberItemType = MemberItemType.IsEvent Then
            'implemented by is only valid for a method, property or event of a class; an interface has no interface map
            For Each InterfaceType As Type In If(MemberInfo.DeclaringType.IsInterface, Type.EmptyTypes, MemberInfo.DeclaringType.GetInterfaces())
                ' TargetMethods and InterfaceMethods are parallel arrays, so the same index
                ' pairs the implementing method with the interface method it implements.
                Dim TargetMethodInfos() As MethodInfo = MemberInfo.DeclaringType.GetInterfaceMap(InterfaceType).TargetMethods
                Dim InterfaceMethodInfos() As MethodInfo = MemberInfo.DeclaringType.GetInterfaceMap(InterfaceType).InterfaceMethods
                For IntCounter As Integer = 0 To TargetMethodInfos.Length - 1
                    ' Matching is by name only and ignores case. Every overload sharing the
                    ' member's name therefore reports the interface members that any of them
                    ' implements.
                    If CheckPossibleNames(TargetMethodInfos(IntCounter).Name, MemberInfo.Name) Then
                        Dim InterfaceName As String = InterfaceMethodInfos(IntCounter).Name
                        ' Accessor prefixes are stripped. For example "get_Count" loses 4
                        ' characters and becomes "Count", and "remove_Click" loses 7 and
                        ' becomes "Click".
                        If InterfaceName.StartsWith("get_", StringComparison.OrdinalIgnoreCase) Or
                           InterfaceName.StartsWith("set_", StringComparison.OrdinalIgnoreCase) Or
                           InterfaceName.StartsWith("add_", StringComparison.OrdinalIgnoreCase) Then
                            'get, set and add methods are added to the list, remove the get_, set_ and add_.
                            'property get and set methods are named get_name and set_name, event add methods add_eventname.
                            InterfaceName = InterfaceName.Substring(4)
                        ElseIf InterfaceName.StartsWith("remove_", StringComparison.OrdinalIgnoreCase) Then
                            'remove_eventname
                            InterfaceName = InterfaceName.Substring(7)
                        End If
                        ' Get and set, or add and remove, of one interface member produce the
                        ' same text, so duplicates are skipped. The text uses the interface's
                        ' short name without its namespace.
                        If Not ItemsToRetrun.Contains(InterfaceType.Name & "." & InterfaceName) Then
                            ItemsToRetrun.Add(InterfaceType.Name & "." & InterfaceName)
                        End If
                    End If
                Next
            Next
        End If

        Return ItemsToRetrun
    End Function

#Region "Helper functions for GetImplementedItems"

    ''' <summary>
    ''' Returns True when the implementing method's name equals the member name, with or without
    ''' a get_, set_, add_ or remove_ prefix. The comparison ignores case.
    ''' </summary>
    Private Shared Function CheckPossibleNames(ClassMethodName As String,
                                               MemberName As String) As Boolean

        If ClassMethodName.Equals(MemberName, StringComparison.OrdinalIgnoreCase) Then
            'same name
            Return True

        ElseIf ClassMethodName.Equals("get_" & MemberName, StringComparison.OrdinalIgnoreCase) Then
            'get method name
            Return True

        ElseIf ClassMethodName.Equals("set_" & MemberName, StringComparison.OrdinalIgnoreCase) Then
            'set method name
            Return True

        ElseIf ClassMethodName.Equals("add_" & MemberName, StringComparison.OrdinalIgnoreCase) Then
            'add method name
            Return True

        ElseIf ClassMethodName.Equals("remove_" & MemberName, StringComparison.OrdinalIgnoreCase) Then
            'remove method name
            Return True

        Else
            Return False
        End If

    End Function

#End Region

#End Region

End Class

#End Region
