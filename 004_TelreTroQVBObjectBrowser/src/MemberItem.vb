' Wraps one reflection member for an object browser list and turns it into display text, details
' text, copy text, font style and colour, while ParameterItem formats a single parameter of such a
' member. The constructor stores the name, a unique sort key, the declaring type name and the
' parent's safety, hidden and script flags. The first read of CommonProperties builds a
' MemberProperties from those stored values, and every derived property and Set method goes
' through that one object. GetText builds the text from many small part functions and a resource
' format string. The short text and the comments text are cached after first use, so the Set
' methods need to run before the item is first shown.
Imports System.Reflection

Friend Class MemberItem
    Implements Support.IObjectBrowserItem

    ''' <summary>
    ''' Every argument is passed to DoNew unchanged, and the three parent flags are only kept until
    ''' the first read of CommonProperties, which passes them on to MemberProperties.
    ''' </summary>
    Friend Sub New(ByVal value As MemberInfo _
                   , ByVal ParentMarkedSafe As BrowserAttributes.SafetyMarkType _
                   , ByVal ParentIsHidden As TriState _
                   , ByVal ParentIsInScript As Boolean _
                  )
        DoNew(value, ParentMarkedSafe, ParentIsHidden, ParentIsInScript)
    End Sub

    ''' <summary>
    ''' Builds an item with no MemberInfo, an Unsafe parent mark, a UseDefault hidden state and no
    ''' script flag, and because DeclaringType is never read, MemberOf stays empty.
    ''' </summary>
    Friend Sub New()
        DoNew(Nothing, BrowserAttributes.SafetyMarkType.Unsafe, TriState.UseDefault, False)
    End Sub

    ''' <summary>
    ''' The name, key and MemberOf are taken from this value inside DoNew, so giving it a new value
    ''' later does not update them, and it does not update an already built CommonProperties either.
    ''' </summary>
    Public Property MemberInfo As MemberInfo

    ''' <summary>
    ''' An empty string means "not built yet", so text that really comes out empty is built again on
    ''' every call.
    ''' </summary>
    Private mMemberTextCache As String = ""
    Private mCommentsTextCache As String = ""

    Private Sub DoNew(ByVal value As MemberInfo _
                      , ByVal ParentMarkedSafe As BrowserAttributes.SafetyMarkType _
                      , ByVal ParentIsHidden As TriState _
                      , ByVal ParentIsInScript As Boolean _
                     )

        MemberInfo = value

        _Name = MemberProperties.GetName(MemberInfo)
        _UpperName = _Name.ToUpperInvariant
        ' A new GUID goes after the upper-case name, so overloads that share a name still get
        ' different keys, and a plain string sort of the keys still orders them by name first, for
        ' example "ADD:" followed by a GUID.
        _KeyName = _Name.ToUpperInvariant & ":" & Guid.NewGuid.ToString
        _ParentMarkedSafe = ParentMarkedSafe
        _ParentIsHidden = ParentIsHidden
        _IsInScript = ParentIsInScript

        ' The placeholder item has no MemberInfo, so the declaring type lookup is skipped and
        ' MemberOf stays empty.
        If MemberInfo IsNot Nothing Then
            _MemberOf = Support.SharedFunctions.GetBaseDataType(MemberInfo.DeclaringType, True)
        End If

    End Sub

    ''' <summary>
    ''' This default is always replaced in DoNew by the result of MemberProperties.GetName, which
    ''' both constructors call.
    ''' </summary>
    Private _Name As String = My.Resources.NoMembersFoundForThisObject
    Friend ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property

    Private _UpperName As String = ""
    Friend ReadOnly Property UpperName As String
        Get
            Return _UpperName
        End Get
    End Property

    Private _KeyName As String = ""
    Friend ReadOnly Property KeyName() As String
        Get
            Return _KeyName
        End Get
    End Property

    ''' <summary>
    ''' The image key is just the enum member name of MemberItemType, so every enum value needs an
    ''' image with exactly that name.
    ''' </summary>
    Friend ReadOnly Property ImageKey As String
        Get
            Return [Enum].GetName(GetType(MemberProperties.MemberItemType), Me.MemberItemType)
        End Get
    End Property

    ''' <summary>
    ''' Always built fresh as the long form, because only the short form is cached.
    ''' </summary>
    Friend ReadOnly Property FullName As String
        Get
            Return Me.MemberText(True, False)
        End Get
    End Property

    Private _ParentMarkedSafe As BrowserAttributes.SafetyMarkType
    Friend ReadOnly Property ParentMarkedSafe As BrowserAttributes.SafetyMarkType
        Get
            Return _ParentMarkedSafe
        End Get
    End Property

    Private _ParentIsHidden As TriState
    Friend ReadOnly Property ParentIsHidden As TriState
        Get
            Return _ParentIsHidden
        End Get
    End Property

    Private _MemberOf As String = ""
    Friend ReadOnly Property MemberOf As String
        Get
            Return _MemberOf
        End Get
    End Property

    Private _IsInScript As Boolean = False
    Friend ReadOnly Property IsInScript As Boolean
        Get
            Return _IsInScript
        End Get
    End Property

    ''' <summary>
    ''' Built on first use from the stored parent flags, and MemberInfo may be Nothing here when the
    ''' item is the placeholder.
    ''' </summary>
    Private _CommonProperties As MemberProperties
    Friend ReadOnly Property CommonProperties As MemberProperties
        Get
            If _CommonProperties Is Nothing Then
                _CommonProperties = New MemberProperties(MemberInfo, ParentMarkedSafe, ParentIsHidden, IsInScript)
            End If
            Return _CommonProperties
        End Get
    End Property
    Friend ReadOnly Property AttributeProperties As AttributeProperties
        Get
            Return CommonProperties.AttributeProperties
        End Get
    End Property
    Friend ReadOnly Property MemberItemType As MemberProperties.MemberItemType
        Get
            Return CommonProperties.MemberItem
        End Get
    End Property
    Friend ReadOnly Property IsSpecialName As Boolean
        Get
            Return CommonProperties.IsSpecialName
        End Get
    End Property
    Friend ReadOnly Property SafetyMark As BrowserAttributes.SafetyMarkType
        Get
            Return CommonProperties.AttributeProperties.SafetyMark
        End Get
    End Property
    Friend ReadOnly Property IsBrowsable As Boolean
        Get
            Return CommonProperties.IsBrowsable
        End Get
    End Property
    Friend ReadOnly Property IsOutOfRange As Boolean
        Get
            Return CommonProperties.IsOutOfRange
        End Get
    End Property
    ''' <summary>
    ''' Worked out again on every call from seven inputs, most of which come from CommonProperties.
    ''' </summary>
    Friend ReadOnly Property Visibility As Support.SharedFunctions.VisibilityType
        Get
            Return Support.SharedFunctions.MemberHiddenType(IsSpecialName, IsOutOfRange, IsPropertyBackingField, IsBrowsable, ShadowedType, SafetyMark, IsInScript)
        End Get
    End Property
    ''' <summary>
    ''' Only Hidden and TopSecret count as hiding, and FontColor uses this to choose the hidden
    ''' colour.
    ''' </summary>
    Friend ReadOnly Property IsHiding As Boolean
        Get
            If Visibility = Support.SharedFunctions.VisibilityType.Hidden _
                        Or Visibility = Support.SharedFunctions.VisibilityType.TopSecret Then
                Return True
            End If
            Return False
        End Get
    End Property
    Friend ReadOnly Property ReturnType As System.Type
        Get
            Return CommonProperties.ReturnType
        End Get
    End Property
    Friend ReadOnly Property AccessModifier As Support.SharedFunctions.AccessModifierType
        Get
            Return CommonProperties.AccessModifier
        End Get
    End Property
    Friend ReadOnly Property ProcedureModifier As MemberProperties.ProcedureModifierType
        Get
            Return CommonProperties.ProcedureModifier
        End Get
    End Property
    Friend ReadOnly Property IsShared As Boolean
        Get
            Return CommonProperties.IsStatic
        End Get
    End Property
    Friend ReadOnly Property ShadowsType As MemberProperties.ShadowingType
        Get
            Return CommonProperties.Shadowing
        End Get
    End Property
    Friend ReadOnly Property ShadowedType As MemberProperties.ShadowedType
        Get
            Return CommonProperties.Shadowed
        End Get
    End Property
    Friend ReadOnly Property ReadWrite As MemberProperties.ReadWriteType
        Get
            Return CommonProperties.ReadWrite
        End Get
    End Property
    Friend ReadOnly Property IsWithEvents As Boolean
        Get
            Return CommonProperties.IsWithEvents
        End Get
    End Property
    Friend ReadOnly Property IsPropertyBackingField As Boolean
        Get
            Return CommonProperties.IsPropertyBackingField
        End Get
    End Property
    Friend ReadOnly Property ConversionType As MemberProperties.ConversionType
        Get
            Return CommonProperties.Conversion
        End Get
    End Property
    Friend ReadOnly Property ParameterItems As List(Of ParameterItem)
        Get
            Return CommonProperties.ParameterItems
        End Get
    End Property
    ''' <summary>
    ''' Built again through MemberProperties on every read, with no caching.
    ''' </summary>
    Friend ReadOnly Property ImplementedItems As List(Of String)
        Get
            Return MemberProperties.GetImplementedItems(MemberInfo, MemberItemType)
        End Get
    End Property

    Public Overrides Function ToString() As String Implements Support.IObjectBrowserItem.ToString
        Return DisplayName()
    End Function

    Friend Function DisplayName() As String Implements Support.IObjectBrowserItem.DisplayName
        Return MemberText(False, False)
    End Function

    ''' <summary>
    ''' The long form and the property-parentheses form are built on every call. Only the plain
    ''' short form, which DisplayName and ToString use, is kept in mMemberTextCache.
    ''' </summary>
    Friend Function MemberText(ByVal isLongForm As Boolean, ByVal propertyParentheses As Boolean) As String
        'for performance it's exceptionally worthwhile to cache the short form for 'normal entries
        If isLongForm Then
            Return GetText(True, False)
        ElseIf propertyParentheses Then
            Return GetText(False, True)
        Else
            If mMemberTextCache = "" Then
                mMemberTextCache = GetText(False, False)
            End If

            Return mMemberTextCache
        End If
    End Function

    ''' <summary>
    ''' Puts together the long text and the member-of line, then at most one shadowing note (the
    ''' shadows-or-overloads note wins over the shadowed note), then a blank line and the cached
    ''' comments.
    ''' </summary>
    Friend Function DetailsText() As String Implements Support.IObjectBrowserItem.DetailsText
        Dim retval As String

        retval = MemberText(True, False)
        retval += String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.MemberOf, vbCrLf, MemberOf)
        If ShadowsType = MemberProperties.ShadowingType.IsShadowsOrOverloads Then
            retval += String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.MemberMayShadowOrOverload, vbCrLf)
        ElseIf ShadowedType = MemberProperties.ShadowedType.IsShadowedOrOverloaded Then
            retval += String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.MemberMayBeShadowedOrOverloaded, vbCrLf)
        End If
        retval += vbCrLf & vbCrLf
        retval += CommentsText()

        DetailsText = retval
    End Function

    ''' <summary>
    ''' Joins MemberOf and Name with a dot and adds the parameter names, each followed by a comma.
    ''' The string then goes through FixEnd with that comma before the closing parenthesis is added,
    ''' and a member with no parameters gets no parentheses at all.
    ''' </summary>
    Friend Function CopyText() As String Implements Support.IObjectBrowserItem.CopyText
        Dim retval As String
        Dim Parameter As ParameterItem

        retval = MemberOf & "." & Name
        If CommonProperties.ParameterItems.Count > 0 Then
            retval &= "("
            For Each Parameter In CommonProperties.ParameterItems
                retval &= Parameter.Name & ","
            Next
            retval = Support.SharedFunctions.FixEnd(retval, ",")
            retval &= ")"
        End If

        CopyText = retval

    End Function

    ''' <summary>
    ''' These setters write straight into CommonProperties, building it first if needed. They do not
    ''' clear mMemberTextCache, so they have to be called before the short text is first read.
    ''' </summary>
    Friend Sub SetMemberItemType(ByVal value As MemberProperties.MemberItemType)
        CommonProperties.MemberItem = value
    End Sub
    Friend Sub SetShadowedType(ByVal value As MemberProperties.ShadowedType)
        CommonProperties.Shadowed = value
    End Sub
    Friend Sub SetIsWithEvents(ByVal value As Boolean)
        CommonProperties.IsWithEvents = value
    End Sub
    Friend Sub SetProcedureModifier(ByVal value As MemberProperties.ProcedureModifierType)
        CommonProperties.ProcedureModifier = value
    End Sub
    Friend Sub SetShadows(ByVal value As MemberProperties.ShadowingType)
        CommonProperties.Shadowing = value
    End Sub
    Friend Sub SetIsPropertyBackingField(ByVal value As Boolean)
        CommonProperties.IsPropertyBackingField = value
    End Sub

    ''' <summary>
    ''' Members are leaves in the browser tree, so no child items are given.
    ''' </summary>
    Friend Function SubItems() As SortedDictionary(Of String, Support.IObjectBrowserItem) Implements Support.IObjectBrowserItem.SubItems
        Return Nothing
    End Function

    ''' <summary>
    ''' A Safe mark adds Bold and a shadowed or overloaded member adds Italic, so a member that is
    ''' both is shown bold italic.
    ''' </summary>
    Friend Function FontStyle() As System.Drawing.FontStyle Implements Support.IObjectBrowserItem.FontStyle
        Dim retval As System.Drawing.FontStyle

        retval = Drawing.FontStyle.Regular

        If SafetyMark = BrowserAttributes.SafetyMarkType.Safe Then
            retval = retval Or Drawing.FontStyle.Bold
        End If

        If ShadowedType = MemberProperties.ShadowedType.IsShadowedOrOverloaded Then
            retval = retval Or Drawing.FontStyle.Italic
        End If

        Return retval

    End Function

    ''' <summary>
    ''' Unsafe wins over hidden, so an Unsafe member that is also hidden gets the unsafe colour.
    ''' </summary>
    Friend Function FontColor() As System.Drawing.Color Implements Support.IObjectBrowserItem.FontColor
        Dim retval As Color = Support.SharedFunctions.FontColorDefault()

        If SafetyMark = BrowserAttributes.SafetyMarkType.Unsafe Then
            retval = Support.SharedFunctions.FontColorUnsafe()
        ElseIf IsHiding Then
            retval = Support.SharedFunctions.FontColorHidden()
        End If

        Return retval
    End Function

    Private Function AccessModifierText() As String
        ' Drops the first two characters of the enum name and turns underscores into spaces, so a
        ' name such as IsProtected_Friend would show as "Protected Friend".
        Dim retval As String = AccessModifier.ToString.Substring(2)
        retval = retval.Replace("_", " ").Trim
        Return retval
    End Function

    Private Function ProcedureModifierText() As String
        Dim retval As String

        ' IsUnknown gives no text at all, and any other value is trimmed the same way as the
        ' access modifier.
        If ProcedureModifier <> MemberProperties.ProcedureModifierType.IsUnknown Then
            retval = ProcedureModifier.ToString.Substring(2)
            retval = retval.Replace("_", " ").Trim
        Else
            retval = ""
        End If

        Return retval
    End Function

    Private Function IsSharedText() As String
        If IsShared Then
            Return My.Resources.SharedText
        End If
        Return ""
    End Function

    Private Function ShadowsTypeText() As String
        If ShadowsType = MemberProperties.ShadowingType.IsShadows Then
            Return My.Resources.ShadowsText
        ElseIf ShadowsType = MemberProperties.ShadowingType.IsShadowsOrOverloads Then
            Return My.Resources.ShadowsOrOverloadsText
        End If
        Return ""
    End Function

    Private Function ReadWriteText() As String
        Dim retval As String

        ' IsBoth, the normal read-write case, is left out, so only a limited access kind is shown,
        ' by its enum name without the two-character prefix.
        If ReadWrite <> MemberProperties.ReadWriteType.IsBoth Then
            retval = ReadWrite.ToString.Substring(2).Trim
        Else
            retval = ""
        End If

        Return retval
    End Function

    Private Function ConversionTypeText() As String
        Dim retval As String

        ' IsNone gives no text, and any other conversion kind is shown by its enum name without
        ' the two-character prefix.
        If ConversionType <> MemberProperties.ConversionType.IsNone Then
            retval = ConversionType.ToString.Substring(2).Trim
        Else
            retval = ""
        End If

        Return retval
    End Function

    Private Function IsWithEventsText() As String
        Dim retval As String

        If IsWithEvents Then
            retval = My.Resources.WithEventsText
        Else
            retval = ""
        End If

        Return retval
    End Function

    ''' <summary>
    ''' Only a generic method that still has open generic parameters gets a parameter list after its
    ''' name, and every other member, including the placeholder with no MemberInfo, gets an empty
    ''' string.
    ''' </summary>
    Private Function GetGenericParametersForName(ByVal isLongForm As Boolean) As String
        Dim retval As String = ""
        If Not MemberInfo Is Nothing Then
            If MemberInfo.MemberType = Reflection.MemberTypes.Method Then
                Dim typeMethod As Reflection.MethodInfo
                typeMethod = CType(MemberInfo, Reflection.MethodInfo)
                If typeMethod.IsGenericMethod And typeMethod.ContainsGenericParameters Then
                    Dim mGenericParametersList As List(Of GenericParameterItem) = Support.SharedFunctions.GetGenericParametersForMethod(typeMethod)
                    retval = Support.SharedFunctions.GetGenericArguments(typeMethod.GetGenericArguments)
                    Dim methodIndex As Integer = 0
                    retval = Support.SharedFunctions.GetGenericParameters(methodIndex, mGenericParametersList.Count, mGenericParametersList, isLongForm)
                End If
            End If
        End If
        Return retval
    End Function

    Private Function NameText(ByVal isLongForm As Boolean) As String
        Dim retval As String

        retval = Name & GetGenericParametersForName(isLongForm)

        Return retval
    End Function

    ''' <summary>
    ''' Methods and constructors show the Sub text when they return Void and the Function text
    ''' otherwise. Operators and fields get no keyword, and any type not listed falls through to an
    ''' empty string.
    ''' </summary>
    Private Function MemberTypeAsText() As String
        If MemberItemType = MemberProperties.MemberItemType.IsMethod _
                Or MemberItemType = MemberProperties.MemberItemType.IsConstructor Then
            If ReturnType Is GetType(Void) Then
                Return My.Resources.SubText
            Else
                Return My.Resources.FunctionText
            End If
        ElseIf MemberItemType = MemberProperties.MemberItemType.IsProperty Then
            Return My.Resources.PropertyText
        ElseIf MemberItemType = MemberProperties.MemberItemType.IsEvent Then
            Return My.Resources.EventText
        ElseIf MemberItemType = MemberProperties.MemberItemType.IsOperator Then
            Return ""
        ElseIf MemberItemType = MemberProperties.MemberItemType.IsConstant Then
            Return My.Resources.ConstText
        ElseIf MemberItemType = MemberProperties.MemberItemType.IsField Then
            Return ""
        End If

        Return ""
    End Function

    ''' <summary>
    ''' The short form holds only the name, the parameters and the return part, while the long form
    ''' also fills in every modifier, the member keyword and the implements clause.
    ''' </summary>
    Private Function GetText(ByVal isLongForm As Boolean, ByVal propertyParentheses As Boolean) As String
        Dim retval As String = ""
        Dim accessModifierPart As String = ""
        Dim procedureModifierPart As String = ""
        Dim conversionTypePart As String = ""
        Dim isSharedPart As String = ""
        Dim shadowsTypePart As String = ""
        Dim readWritePart As String = ""
        Dim isWithEventsPart As String = ""
        Dim memberTypeText As String = ""
        Dim implementedItemsPart As String = ""
        Dim namePart As String = ""
        Dim parametersPart As String = ""
        Dim returnText As String = ""

        If isLongForm Then
            accessModifierPart = AccessModifierText()
            procedureModifierPart = ProcedureModifierText()
            isSharedPart = IsSharedText()
            shadowsTypePart = ShadowsTypeText()
            conversionTypePart = ConversionTypeText()
            readWritePart = ReadWriteText()
            isWithEventsPart = IsWithEventsText()
            memberTypeText = MemberTypeAsText()
            implementedItemsPart = ImplementedItemsText()
        End If

        namePart = NameText(isLongForm)

        parametersPart = ParametersText(isLongForm, propertyParentheses)

        ' A Void return type leaves returnText empty, so subs show no As part.
        If ReturnType IsNot GetType(Void) Then
            ' In the short form, fields and constants show their type in the bracket format, and
            ' every other member uses the plain As format in the last branch.
            If Not isLongForm AndAlso (MemberItemType = MemberProperties.MemberItemType.IsField _
                    Or MemberItemType = MemberProperties.MemberItemType.IsConstant) Then
                returnText = String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.MemberReturnTypeBrackets, ReturnTypeText)
            ElseIf isLongForm AndAlso MemberItemType = MemberProperties.MemberItemType.IsConstant Then
                Dim FieldInfo As FieldInfo = DirectCast(MemberInfo, FieldInfo)
                If FieldInfo.FieldType.IsEnum Then
                    returnText = String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.MemberReturnTypeAsEquals, ReturnTypeText, [Enum].Format(FieldInfo.FieldType, FieldInfo.GetValue(VariantType.Null), "D"))
                Else
                    returnText = String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.MemberReturnTypeAsEquals, ReturnTypeText, If(FieldInfo.GetValue(VariantType.Null), "Nothing").ToString)
                End If
            Else
                returnText = String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.MemberReturnTypeAs, ReturnTypeText)
            End If
        End If

        ' MemberGetText takes twelve placeholders, 0 to 11, in the order of the arguments here, so
        ' any change to that resource has to keep this order.
        retval = String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.MemberGetText _
                               , accessModifierPart, isSharedPart, shadowsTypePart, conversionTypePart, procedureModifierPart, isWithEventsPart, readWritePart, memberTypeText _
                               , namePart, parametersPart, returnText, implementedItemsPart _
                              )

        ' Empty parts leave spaces next to each other in the formatted string, so the result goes
        ' through RepeatReplace of a double space with a single space and is then trimmed.
        retval = Support.SharedFunctions.RepeatReplace(retval, "  ", " ").Trim

        Return retval
    End Function

    Private Function ReturnTypeText() As String
        Dim retval As String = ""

        retval = Support.SharedFunctions.GetBaseDataType(ReturnType, False)

        Return retval
    End Function

    ''' <summary>
    ''' Each implemented name goes through RemoveGenericMarker and is joined with CommaSpace. FixEnd
    ''' is then called with that separator, and the list is wrapped in the MemberImplements format,
    ''' while no implemented items means an empty string.
    ''' </summary>
    Private Function ImplementedItemsText() As String
        Dim retval As String = ""
        If ImplementedItems.Count > 0 Then
            For Each implementedItem As String In ImplementedItems
                implementedItem = Support.SharedFunctions.RemoveGenericMarker(implementedItem)
                retval &= implementedItem & My.Resources.CommaSpace
            Next
            retval = Support.SharedFunctions.FixEnd(retval, My.Resources.CommaSpace)
            retval = String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.MemberImplements, retval).Trim
        End If
        Return retval
    End Function

    ''' <summary>
    ''' Methods, constructors, events and operators always go through the shared ParametersText. A
    ''' property only does so when it takes index parameters, such as Item(index), or when
    ''' propertyParentheses is asked for, and fields and constants never do.
    ''' </summary>
    Private Function ParametersText(ByVal isLongForm As Boolean, ByVal propertyParentheses As Boolean) As String
        Dim canHaveToWriteParameters As Boolean = (MemberItemType = MemberProperties.MemberItemType.IsMethod _
                                                   Or MemberItemType = MemberProperties.MemberItemType.IsConstructor _
                                                   Or MemberItemType = MemberProperties.MemberItemType.IsEvent _
                                                   Or MemberItemType = MemberProperties.MemberItemType.IsOperator)

        Dim canHaveToWriteParenthesis As Boolean = (MemberItemType = MemberProperties.MemberItemType.IsProperty _
                                                    AndAlso (ParameterItems.Count > 0 _
                                                             Or propertyParentheses))

        If canHaveToWriteParameters _
                    Or canHaveToWriteParenthesis Then
            Return Support.SharedFunctions.ParametersText(ParameterItems, isLongForm)
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Built once and cached. The order is Description, Summary, each parameter line followed by a
    ''' line break, Returns, Remarks, and then the safety mark.
    ''' </summary>
    Private Function CommentsText() As String
        If mCommentsTextCache <> "" Then Return mCommentsTextCache

        Dim retval As String
        Dim line As String
        Dim attribProps As AttributeProperties = AttributeProperties

        retval = ""

        retval += Support.SharedFunctions.CommentText(My.Resources.Description, attribProps.DescriptionText)

        retval += Support.SharedFunctions.CommentText(My.Resources.Summary, attribProps.SummaryText)

        If attribProps.ParametersText.Count > 0 Then
            For Each line In attribProps.ParametersText
                retval &= line & vbCrLf
            Next
        End If

        retval += Support.SharedFunctions.CommentText(My.Resources.Returns, attribProps.ReturnsText)

        retval += Support.SharedFunctions.CommentText(My.Resources.Remarks, attribProps.RemarksText)

        ' Neutral is left out, and any other mark is shown by its enum name, for example Safe or
        ' Unsafe.
        If SafetyMark <> BrowserAttributes.SafetyMarkType.Neutral Then
            retval += Support.SharedFunctions.CommentText(My.Resources.MarkedAs, CommonProperties.AttributeProperties.SafetyMark.ToString)
        End If

        mCommentsTextCache = retval.Trim
        Return mCommentsTextCache
    End Function

End Class

''' <summary>
''' Formats one reflection parameter either as a short signature piece or as a full declaration.
''' </summary>
Friend Class ParameterItem

    ''' <summary>
    ''' The short format leaves out the parameter name: open bracket, prefix, type and close bracket
    ''' are joined with no separators. The long format puts spaces between modifier, prefix and
    ''' name, then As, the type and any default value.
    ''' </summary>
    Private Const ParameterTextShortFormat As String = "{0}{1}{2}{3}"
    Private Const ParameterTextLongFormat As String = "{0} {1} {2} As {3}{4}"

    Private mParameterInfo As System.Reflection.ParameterInfo

    Friend Sub New(ByVal ParameterInfo As System.Reflection.ParameterInfo)
        mParameterInfo = ParameterInfo
    End Sub

    Friend ReadOnly Property Name As String
        Get
            Return mParameterInfo.Name
        End Get
    End Property

    Friend Function ParameterText(ByVal isLongForm As Boolean) As String
        Dim retval As String
        Dim readBrackets As String
        Dim writeBrackets As String
        Dim byRefByValParamArray As String
        Dim formatString As String
        Dim defaultValueText As String
        Dim parameterInfo As ParameterInfo

        parameterInfo = mParameterInfo

        readBrackets = ""
        writeBrackets = ""
        defaultValueText = ""
        formatString = ""

        ' An optional Integer parameter named count with default 0 comes out as the Optional text,
        ' the ByVal text, "count As", the base type name and " = 0".
        If isLongForm Then
            formatString = ParameterTextLongFormat
            If parameterInfo.IsOptional Then
                readBrackets = My.Resources.OptionalText
                ' A Nothing default is written as Nothing, a String default is put in double
                ' quotes, and any other default uses its ToString.
                If mParameterInfo.DefaultValue Is Nothing Then
                    defaultValueText = " = Nothing"
                ElseIf parameterInfo.ParameterType Is GetType(String) Then
                    defaultValueText = " = """ & mParameterInfo.DefaultValue.ToString & """"
                Else
                    defaultValueText = " = " & mParameterInfo.DefaultValue.ToString
                End If
            End If
            retval = String.Format(Globalization.CultureInfo.CurrentCulture, formatString, readBrackets, PrefixText(isLongForm), NameText(isLongForm), Support.SharedFunctions.GetBaseDataType(parameterInfo.ParameterType, isLongForm), defaultValueText)
        Else
            formatString = ParameterTextShortFormat
            ' In the short form an optional parameter is wrapped in square brackets, and a
            ' non-empty prefix gets a trailing space, so an optional ByRef parameter reads "[",
            ' the ByRef text, a space, the type and "]".
            If parameterInfo.IsOptional Then
                readBrackets = "["
                writeBrackets = "]"
            End If
            byRefByValParamArray = PrefixText(isLongForm)
            If byRefByValParamArray.Length > 0 Then
                byRefByValParamArray &= " "
            End If
            retval = String.Format(Globalization.CultureInfo.CurrentCulture, formatString, readBrackets, byRefByValParamArray, Support.SharedFunctions.GetBaseDataType(parameterInfo.ParameterType, isLongForm), writeBrackets)
        End If
        ' When a parameter is not optional, the long format starts with a space, and Trim takes it
        ' off.
        retval = retval.Trim

        parameterInfo = Nothing

        Return retval
    End Function

    ''' <summary>
    ''' Only the long form asks ArrayDepth about the parameter type and adds array marks to the name
    ''' through MakeArray when the depth is above zero.
    ''' </summary>
    Friend Function NameText(ByVal isLongForm As Boolean) As String
        Dim retval As String = Name

        If isLongForm Then
            Dim depth As Integer = Support.SharedFunctions.ArrayDepth(mParameterInfo.ParameterType)
            If depth > 0 Then
                retval = Support.SharedFunctions.MakeArray(retval, depth)
            End If
        End If

        Return retval
    End Function

    ''' <summary>
    ''' ByRef is checked first, so a by-reference array is never shown as ParamArray. ParamArray
    ''' needs both an array type and the attribute, ByVal is only written in the long form, and a
    ''' plain short-form parameter gets no prefix.
    ''' </summary>
    Private Function PrefixText(ByVal isLongForm As Boolean) As String
        Dim retval As String

        Dim parameterInfo = mParameterInfo
        If parameterInfo.ParameterType.IsByRef Then
            retval = My.Resources.ByRefText
        ElseIf parameterInfo.ParameterType.IsArray AndAlso IsParamArray(mParameterInfo) Then
            retval = My.Resources.ParamArrayText
        ElseIf isLongForm Then
            retval = My.Resources.ByValText
        Else
            retval = ""
        End If
        parameterInfo = Nothing

        Return retval

    End Function

    ''' <summary>
    ''' Reads only the attributes declared on the parameter itself, without inherited ones, and
    ''' matches the exact type ParamArrayAttribute, not types derived from it.
    ''' </summary>
    Private Shared Function IsParamArray(ByVal ParameterInfo As ParameterInfo) As Boolean
        Dim customAttributes() As Object

        customAttributes = ParameterInfo.GetCustomAttributes(False)

        If customAttributes.Length > 0 Then
            For Each attrib As Object In customAttributes
                If attrib.GetType Is GetType(ParamArrayAttribute) Then
                    Return True
                End If
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' Gives the short form, which has no parameter name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return ParameterText(False)
    End Function

End Class
