' Static helpers for an object browser built on reflection. They turn Type objects into display
' names (array levels as "()" suffixes, generic arity markers replaced by parameter text, nested
' "+" turned into "."), rank members into VisibilityType buckets, map enum-member names to legend
' resource text, and show error and message boxes. Object names flow from GetGenericObjectName
' through GetGenericParametersForObject and ReplaceGenericParametersForObject into
' GetGenericParameters, which share one running index into the parameter list. GetBaseDataType and
' GetGenericArguments call each other to render nested generic arguments. Every dialog path goes
' through MessageBox2, which resets the cursor first.
Option Compare Binary
Option Explicit On
Option Strict On

Imports System.Reflection
Namespace Support

    ''' <summary>
    ''' Only a private constructor is declared, so the class cannot be instantiated and is used
    ''' through its Shared members and nested types.
    ''' </summary>
    Friend Class SharedFunctions

        ' Description - used to store parameter information - used by ReplaceGenericParametersForObject
        Friend Structure ParamSlot
            ''' <summary>
            ''' Index of the first arity digit, one past the backtick, in the name being scanned.
            ''' </summary>
            Friend StartPos As Integer
            Friend EndPos As Integer

            ''' <summary>
            ''' Generic arity parsed from the digits after the backtick; it is how many list items
            ''' this slot consumes.
            ''' </summary>
            Friend Count As Integer
            ''' <summary>
            ''' The backtick plus its digits, such as "`2", which is the exact substring that is
            ''' later replaced.
            ''' </summary>
            Friend Text As String

        End Structure

        Friend Const FontStyleDefault As FontStyle = FontStyle.Regular
        Friend Const FontStyleSafe As FontStyle = FontStyle.Bold
        Friend Const FontStyleShadowedOrOverloaded As FontStyle = FontStyle.Italic

        ''' <summary>
        ''' Private so that no instances are created; every member is Shared.
        ''' </summary>
        Private Sub New()
        End Sub

#Region " Enums for Members and Objects "

        Friend Enum AccessModifierType
            IsPublic
            IsProtected_Friend
            IsProtected
            IsFriend
            IsPrivate
            IsUnknown

        End Enum

        '********************************************************************************************************************
#End Region


        ''' <summary>
        ''' Buckets returned by MemberHiddenType; which one applies depends on the order of checks
        ''' there, not on the order of these values.
        ''' </summary>
        Friend Enum VisibilityType
            Safe
            Neutral
            Hidden
            TopSecret

        End Enum


        '********************************************************************************************************************
#Region " File "

        ''' <summary>
        ''' Returns the last write time in the current culture, the FileNotFound resource when the
        ''' file is absent, or the FileDateTimeError resource if any exception is raised while
        ''' reading it, so callers always get displayable text.
        ''' </summary>
        Friend Shared Function FileModified(ByVal filename As String) As String
            Try
                If My.Computer.FileSystem.FileExists(filename) Then
                    FileModified = My.Computer.FileSystem.GetFileInfo(filename).LastWriteTime.ToString(Globalization.CultureInfo.CurrentCulture)
                Else
                    FileModified = My.Resources.FileNotFound
                End If
            Catch ex As Exception
                FileModified = My.Resources.FileDateTimeError
            End Try
        End Function


        '********************************************************************************************************************
#End Region
#Region " Members "

        ''' <summary>
        ''' The checks are ordered and the first match wins. Being in the script overrides
        ''' everything and gives Safe. Next come special names, out-of-range members and property
        ''' backing fields, which give TopSecret. Then unbrowsable, shadowed, overloaded or
        ''' Unsafe-marked members give Hidden. Only after that does a Safe mark give Safe. For
        ''' example, a member marked Safe that is also overloaded returns Hidden, because the Hidden
        ''' test runs first.
        ''' </summary>
        Friend Shared Function MemberHiddenType(
                            ByVal isSpecialName As Boolean,
                            ByVal isOutOfRange As Boolean,
                            ByVal isPropertyBackingField As Boolean,
                            ByVal IsBrowsable As Boolean,
                            ByVal shadowedType As MemberProperties.ShadowedType,
                            ByVal SafetyMark As BrowserAttributes.SafetyMarkType,
                            ByVal IsInScript As Boolean) As VisibilityType

            If IsInScript Then
                Return VisibilityType.Safe
            ElseIf isSpecialName Or isOutOfRange Or isPropertyBackingField Then
                Return VisibilityType.TopSecret
            ElseIf (Not IsBrowsable) OrElse shadowedType = MemberProperties.ShadowedType.IsShadowed OrElse
                shadowedType = MemberProperties.ShadowedType.IsOverloaded OrElse
                SafetyMark = BrowserAttributes.SafetyMarkType.Unsafe Then

                Return VisibilityType.Hidden
            ElseIf SafetyMark = BrowserAttributes.SafetyMarkType.Safe Then
                Return VisibilityType.Safe
            Else
                Return VisibilityType.Neutral
            End If
        End Function

        ''' <summary>
        ''' The input is matched against enum member names as text, such as "IsMethod". Option
        ''' Compare Binary makes the match case-sensitive, so "ismethod" falls through to
        ''' DetailsNotFound.
        ''' </summary>
        Friend Shared Function LegendMemberDetails(ByVal MemberTypeName As String) As String

            Select Case MemberTypeName
                Case MemberProperties.MemberItemType.IsConstant.ToString
                    Return My.Resources.ConstantDetails
                Case MemberProperties.MemberItemType.IsConstructor.ToString
                    Return My.Resources.ConstructorDetails
                Case MemberProperties.MemberItemType.IsEvent.ToString
                    Return My.Resources.EventDetails
                Case MemberProperties.MemberItemType.IsField.ToString
                    Return My.Resources.FieldDetails
                Case MemberProperties.MemberItemType.IsMethod.ToString
                    Return My.Resources.MethodDetails
                Case MemberProperties.MemberItemType.IsOperator.ToString
                    Return My.Resources.OperatorDetails
                Case MemberProperties.MemberItemType.IsProperty.ToString
                    Return My.Resources.PropertyDetails
                Case MemberProperties.MemberItemType.IsSpecialProperty.ToString
                    Return My.Resources.SpecialPropertyDetails
                Case MemberProperties.MemberItemType.IsUnknownMember.ToString
                    Return My.Resources.UnknownMemberDetails
                Case Else
                    Return My.Resources.DetailsNotFound
            End Select
        End Function

        '********************************************************************************************************************
#End Region
#Region " Objects "

        ''' <summary>
        ''' Matches against names from two enums, NETObjectItemType and OtherObjectTypes. The first
        ''' matching Case wins, and an unrecognised or differently cased name yields
        ''' DetailsNotFound.
        ''' </summary>
        Friend Shared Function LegendObjectDetails(ByVal ObjectTypeName As String) As String
            Select Case ObjectTypeName
                Case ObjectItem.NETObjectItemType.IsClass.ToString
                    Return My.Resources.ClassDetails
                Case ObjectItem.NETObjectItemType.IsDelegate.ToString
                    Return My.Resources.DelegateDetails
                Case ObjectItem.NETObjectItemType.IsEnum.ToString
                    Return My.Resources.EnumDetails
                Case ObjectItem.NETObjectItemType.IsInterface.ToString
                    Return My.Resources.InterfaceDetails
                Case ObjectItem.NETObjectItemType.IsModule.ToString
                    Return My.Resources.ModuleDetails
                Case ObjectItem.NETObjectItemType.IsStructure.ToString
                    Return My.Resources.StructureDetails
                Case ObjectItem.NETObjectItemType.IsUnknownObject.ToString
                    Return My.Resources.UnknownObjectDetails
                Case OtherObjectTypes.IsAssembly.ToString
                    Return My.Resources.AssemblyDetails
                Case OtherObjectTypes.IsScript.ToString
                    Return My.Resources.ScriptDetails
                Case OtherObjectTypes.IsNamespace.ToString
                    Return My.Resources.NamespaceDetails
                Case Else
                    Return My.Resources.DetailsNotFound
            End Select
        End Function

        '********************************************************************************************************************
#End Region
#Region " Member and Object "

        ''' <summary>
        ''' These are functions rather than constants because Color cannot be Const; SystemColors
        ''' also follows the user's current theme.
        ''' </summary>
        Friend Shared Function FontColorDefault() As Color
            Return SystemColors.WindowText
        End Function
        Friend Shared Function FontColorHidden() As Color
            Return SystemColors.GrayText
        End Function
        Friend Shared Function FontColorUnsafe() As Color
            Return SystemColors.HotTrack
        End Function


        '********************************************************************************************************************
#End Region
#Region " String "

        ' Description - repeatedly calls .Replace until no changes are made
        Friend Shared Function RepeatReplace(ByVal text As String,
                                            ByVal oldValue As String,
                                            ByVal newValue As String) As String

            Dim newText As String
            Dim previousText As String

            newText = text
            ' The seed differs from text, so the loop body runs at least once.
            previousText = text & "1"
            ' The loop continues until a pass changes nothing. For example, replacing two spaces
            ' with one in "a   b" (three spaces) gives "a  b" on the first pass and "a b" on the
            ' second, and the third pass stops the loop.
            Do Until newText = previousText
                previousText = newText
                newText = newText.Replace(oldValue, newValue)
            Loop
            Return newText

        End Function

        '********************************************************************************************************************
#End Region
#Region " Strings and Objects "

        ''' <summary>
        ''' The directory is always removed, and the extension is removed only when dropExtension is
        ''' True; "C:\x\report.txt" becomes "report".
        ''' </summary>
        Friend Shared Function GetFileTitle(ByVal fileName As String, ByVal dropExtension As Boolean) As String
            Dim title As String, Extension As String
            title = IO.Path.GetFileName(fileName)
            Extension = ""
            If dropExtension Then
                Extension = GetExtension(title)
                If Extension <> "" Then
                    title = Left(title, title.Length - Extension.Length)
                End If
            End If
            Return title
        End Function

        ''' <summary>
        ''' The returned extension includes its leading dot, such as ".txt", and is an empty string
        ''' when there is none.
        ''' </summary>
        Friend Shared Function GetExtension(ByVal filePath As String) As String
            If IO.Path.HasExtension(filePath) Then
                Return IO.Path.GetExtension(filePath)
            End If
            Return ""
        End Function

        ''' <summary>
        ''' Reflection writes nested types as "Outer+Inner"; this converts them to the dotted form
        ''' "Outer.Inner".
        ''' </summary>
        Friend Shared Function PlusToDot(ByVal value As String) As String
            Dim result As String = value.Replace("+", ".")
            Return result
        End Function

        ''' <summary>
        ''' Removes one trailing copy of endText, ignoring case, and leaves value unchanged
        ''' otherwise; "A, B, " with ", " gives "A, B". Used to trim the separator after the last
        ''' joined item.
        ''' </summary>
        Friend Shared Function FixEnd(ByVal value As String, ByVal endText As String) As String
            FixEnd = If(value.EndsWith(endText, StringComparison.OrdinalIgnoreCase),
                        value.Remove(value.Length - endText.Length),
                        value)
        End Function

        ''' <summary>
        ''' Appends a period unless value already ends with one.
        ''' </summary>
        Friend Shared Function FixPeriod(ByVal value As String) As String
            Return If(value.EndsWith(".", StringComparison.OrdinalIgnoreCase), value, value & ".")
        End Function

        '********************************************************************************************************************
#End Region
#Region " Comments "

        ''' <summary>
        ''' Returns an empty string for empty text, so callers can concatenate the result
        ''' unconditionally; otherwise it returns "header: text" followed by CRLF. text must not be
        ''' Nothing, because its Length is read.
        ''' </summary>
        Friend Shared Function CommentText(ByVal header As String, ByVal text As String) As String
            Dim result As String = ""
            If text.Length > 0 Then
                result = String.Concat(result, header, ": ", text, vbCrLf)
            End If
            Return result
        End Function

#End Region
#Region " Data Types "

        ''' <summary>
        ''' The choice between FullName and Name tests the original type, not the element type. A
        ''' generic parameter such as T has no FullName, so its Name is used, also inside a T() that
        ''' has a FullName.
        ''' </summary>
        Friend Shared Function GetBaseDataType(ByVal type As Type, ByVal isLongForm As Boolean) As String
            Dim DataType As String = ""
            ' Strips array and ByRef wrappers so that naming, generic handling and base-type
            ' mapping work on the innermost element type.
            Dim BaseType As Type = GetBaseType(type)

            If type.FullName IsNot Nothing AndAlso type.FullName <> "" Then
                ' Even when the outer type has a FullName, the element may not, so the element's
                ' Name is the fallback.
                DataType = If(BaseType.FullName, BaseType.Name)
            Else
                DataType = BaseType.Name
            End If
            ' May swap the whole name for an entry in BrowserManager.BaseDataTypes, keyed by its
            ' last dotted segment.
            DataType = GetSimpleName(DataType)

            If BaseType.IsGenericType Then
                ' Cuts the arity marker before the generic arguments are appended;
                ' "System.Collections.Generic.List`1" keeps "System.Collections.Generic.List".
                If DataType.Contains("`") Then
                    DataType = Left(DataType, DataType.IndexOf("`", StringComparison.OrdinalIgnoreCase))
                End If
                DataType &= GetGenericArguments(BaseType.GetGenericArguments)
            End If

            Dim depth As Integer = ArrayDepth(type)
            ' Only the short form appends "()" per array level; a String[][] has depth 2 and gets
            ' two pairs. The long form leaves the name without them.
            If depth > 0 AndAlso Not isLongForm Then
                DataType = MakeArray(DataType, depth)
            End If

            Return PlusToDot(DataType)
        End Function

        ''' <summary>
        ''' Recurses through arrays of arrays and ByRef wrappers down to the first type that is
        ''' neither. Pointer types, which also have an element type, are returned unchanged.
        ''' </summary>
        Private Shared Function GetBaseType(ByVal type As Type) As Type
            If (type.IsArray Or type.IsByRef) AndAlso type.HasElementType Then
                type = GetBaseType(type.GetElementType())
            End If
            Return type
        End Function

        Private Shared Function GetSimpleName(ByVal typeName As String) As String
            Dim SplitNames() As String = typeName.Split("."c)
            ' The last dotted segment, upper-cased with the invariant culture, is the lookup key;
            ' "System.Int32" gives "INT32". Without a match the full name is returned unchanged.
            Dim LastElement As String = SplitNames.Last.ToUpperInvariant
            If BrowserManager.BaseDataTypes.Keys.Contains(LastElement) Then
                typeName = BrowserManager.BaseDataTypes(LastElement)
            End If
            Return typeName
        End Function

        ''' <summary>
        ''' Counts array levels anywhere along the element chain, including below a ByRef wrapper;
        ''' Int32[]&amp; has an element type Int32[], so the result is 1. A multidimensional array
        ''' counts as one level.
        ''' </summary>
        Friend Shared Function ArrayDepth(ByVal type As Type) As Integer
            Dim retVal As Integer = 0
            If type.IsArray Then
                retVal += 1
            End If
            While type.HasElementType
                type = type.GetElementType()
                If type.IsArray Then
                    retVal += 1
                End If
            End While
            Return retVal
        End Function

        ''' <summary>
        ''' Appends one "()" per level; a depth of zero or less returns text unchanged.
        ''' </summary>
        Friend Shared Function MakeArray(ByVal text As String, ByVal ArrayDepth As Integer) As String
            Dim Depth As Integer
            For Depth = 0 To ArrayDepth - 1
                text &= "()"
            Next
            Return text
        End Function

#End Region
#Region "GenericArguments"

        ''' <summary>
        ''' Each argument is rendered through GetBaseDataType in short form, so nested generics and
        ''' arrays recurse. The items are joined after the OfSpace resource with CommaSpace, the
        ''' trailing CommaSpace is trimmed by FixEnd, and the result is placed into the Parentheses
        ''' format.
        ''' </summary>
        Friend Shared Function GetGenericArguments(ByVal GenericArguments() As Type) As String
            Dim Result As String = ""

            If GenericArguments.Count > 0 Then
                Result = My.Resources.OfSpace
                For Each DataItem As Type In GenericArguments
                    Result &= GetBaseDataType(DataItem, False) & My.Resources.CommaSpace
                Next
                Result = FixEnd(Result, My.Resources.CommaSpace)
            End If

            Return String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.Parentheses, Result)
        End Function

#End Region
#Region " Operators "

        Friend Shared Function GetOperatorName(ByVal name As String) As String
            ' Lookup is case-insensitive through invariant upper-casing, so "op_Addition" is
            ' looked up as "OP_ADDITION"; unknown names are inserted into the OperatorName format
            ' as given.
            Dim Key As String = name.ToUpperInvariant

            If BrowserManager.OperatorNames.ContainsKey(Key) Then
                Return String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.OperatorName, BrowserManager.OperatorNames.Item(Key))
            Else
                Return String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.OperatorName, name)
            End If

        End Function

#End Region
#Region "Objects"

        Friend Shared Function GetGenericObjectName(ByVal ObjectType As System.Type,
                                             ByVal isLongForm As Boolean) As String
            Dim GenericParameters As List(Of GenericParameterItem) = GetGenericParametersForObject(ObjectType)
            Dim objectName As String = ""

            ' FullName can be Nothing for a type built from unbound generic parameters, and Name
            ' is used then.
            If ObjectType.FullName IsNot Nothing Then
                ' "+" must become "." before the replacement step, because that step ends each
                ' arity marker at the next dot.
                objectName = PlusToDot(ObjectType.FullName)
            Else
                objectName = PlusToDot(ObjectType.Name)
            End If

            ' For a nested generic such as Outer(Of T).Inner(Of U), the name is "Outer`1.Inner`1"
            ' but Inner has two generic arguments, T and U. Slots are filled left to right from
            ' the same list: T for Outer and U for Inner.
            objectName = ReplaceGenericParametersForObject(objectName, isLongForm, GenericParameters)

            Return objectName
        End Function

#End Region
#Region "Generic Parameters "

        Friend Shared Function GetGenericParametersForObject(ByVal ObjectType As Type) As List(Of GenericParameterItem)
            Dim Result As New List(Of GenericParameterItem)

            ' Closed or non-generic types give an empty list, which makes
            ' ReplaceGenericParametersForObject return the name unchanged.
            If ObjectType IsNot Nothing AndAlso ObjectType.IsGenericType AndAlso ObjectType.ContainsGenericParameters Then
                For Each Parameter As Type In ObjectType.GetGenericArguments
                    If Parameter.IsGenericParameter Then
                        Result.Add(New GenericParameterItem(Parameter))
                    Else
                        Result.Add(New GenericParameterItem)
                    End If
                Next
            End If
            Return Result
        End Function

        Friend Shared Function GetGenericParametersForMethod(ByVal MethodInfo As Reflection.MethodInfo) As List(Of GenericParameterItem)
            Dim Result As New List(Of GenericParameterItem)

            If MethodInfo IsNot Nothing AndAlso MethodInfo.IsGenericMethod AndAlso MethodInfo.ContainsGenericParameters Then
                For Each Parameter As Type In MethodInfo.GetGenericArguments
                    ' Unlike the object version, every argument is wrapped with the Type
                    ' constructor, whether or not it is an open parameter.
                    Result.Add(New GenericParameterItem(Parameter))
                Next
            End If
            Return Result
        End Function


        Private Shared Function ReplaceGenericParametersForObject(ByVal name As String,
                                                            ByVal isLongForm As Boolean,
                                                            ByVal GenericParameters As List(Of GenericParameterItem)) As String
            Dim Parameters() As ParamSlot
            Dim Parameter As String
            Dim counter As Integer = 0
            Dim start As Integer = 0

            ' With no parameter list the name is returned as given, arity markers included.
            If GenericParameters IsNot Nothing AndAlso GenericParameters.Count > 0 Then

                Do
                    ' Scans for each backtick in turn. Tracing "Outer`1.Inner`2": the backtick at
                    ' 5 gives StartPos 6 and a dot at 7, so the slot is "`1". The search resumes
                    ' at 8, and the backtick at 13 gives "`2", which runs to the end.
                    start = name.IndexOf("`", start, StringComparison.OrdinalIgnoreCase)
                    If start >= 0 Then
                        ReDim Preserve Parameters(counter)
                        With Parameters(counter)
                            .StartPos = start + 1
                            ' Skips the backtick and the first digit before looking for the dot
                            ' that ends a multi-digit arity.
                            start += 2
                            start = name.IndexOf(".", start, StringComparison.OrdinalIgnoreCase)
                            ' With no later dot, IndexOf returns -1 and the digits run to the end
                            ' of the name.
                            If start > 0 AndAlso start <= name.Length Then
                                Parameter = name.Substring(.StartPos, start - .StartPos)
                            Else
                                Parameter = name.Substring(.StartPos)
                            End If
                            .Text = "`" & Parameter
                            ' The text between the backtick and the dot must be an integer, or
                            ' CInt throws.
                            .Count = CInt(Parameter)
                        End With
                        ' After the final slot start is -1, so it becomes 0 here and the loop
                        ' condition ends the scan; otherwise scanning resumes past the dot.
                        start += 1
                        counter += 1
                    End If
                Loop While start > 0


                ' Replace name with generic parameters
                Dim firstParameter As Integer = 0
                ' firstParameter is passed ByRef and advanced by each slot's Count, so "`1" then
                ' "`2" consume list items 0, then 1 and 2.
                For I As Integer = 0 To counter - 1
                    Parameter = GetGenericParameters(firstParameter, Parameters(I).Count, GenericParameters, isLongForm)
                    ' Only the first occurrence is replaced, which consumes markers left to right,
                    ' so two identical "`1" markers each receive their own parameters.
                    name = Replace(name, Parameters(I).Text, Parameter, , 1, CompareMethod.Text)
                Next

                Return name
            End If
            Return name
        End Function

        ''' <summary>
        ''' x is ByRef, and on return it points just past the items used, for the next slot. The
        ''' list must hold at least x + ParamSlotCount items, or indexing throws.
        ''' </summary>
        Friend Shared Function GetGenericParameters(ByRef x As Integer,
                                    ByVal ParamSlotCount As Integer,
                                    ByVal GenericParameters As List(Of GenericParameterItem),
                                    ByVal isLongForm As Boolean) As String

            Dim Result As String = ""
            For count As Integer = 0 To ParamSlotCount - 1
                Result &= GenericParameters(x).GenericParameterText(isLongForm) & My.Resources.CommaSpace
                x += 1
            Next
            Result = FixEnd(Result, My.Resources.CommaSpace)

            Return String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.GenericParameters, Result)
        End Function

#End Region
#Region "Parameters"

        ''' <summary>
        ''' Produces one ParameterItem per ParameterInfo in declaration order; an empty array gives
        ''' an empty list.
        ''' </summary>
        Friend Shared Function GetParameterItems(ByVal ParameterInfos As ParameterInfo()) As List(Of ParameterItem)
            Dim result As New List(Of ParameterItem)
            Dim ParameterItem As ParameterItem

            For Each Parameter As System.Reflection.ParameterInfo In ParameterInfos
                ParameterItem = New ParameterItem(Parameter)
                result.Add(ParameterItem)
            Next
            Return result

        End Function

        ''' <summary>
        ''' Uses the same join-and-trim pattern as GetGenericArguments; an empty list still yields
        ''' the Parentheses format around an empty string.
        ''' </summary>
        Friend Shared Function ParametersText(ByVal ParameterItems As List(Of ParameterItem),
                                         ByVal isLongForm As Boolean) As String
            Dim result As String = ""

            For Each Parameter As ParameterItem In ParameterItems
                result &= Parameter.ParameterText(isLongForm) & My.Resources.CommaSpace
            Next
            result = FixEnd(result, My.Resources.CommaSpace)

            Return String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.Parentheses, result)
        End Function


#End Region
#Region "Methods"

        ''' <summary>
        ''' Looks up a public method named Invoke first, falls back to DynamicInvoke, and returns
        ''' Nothing if neither is found.
        ''' </summary>
        Friend Shared Function GetMethodViaInvoke(ByVal value As Type) As Reflection.MethodInfo
            Dim result = value.GetMethod("Invoke")
            If result Is Nothing Then
                result = value.GetMethod("DynamicInvoke")

            End If

            Return result

        End Function

        '********************************************************************************************************************
#End Region

        ''' <summary>
        ''' Deletes the first backtick marker through to the next dot or the end of the string;
        ''' "List`1" has start 4 and length 2, so "`1" is removed. Replace removes every copy of
        ''' that same text, so "A`1.B`1" gives "A.B" while "A`1.B`2" gives "A.B`2". A backtick at
        ''' index 0 leaves value untouched.
        ''' </summary>
        Friend Shared Function RemoveGenericMarker(ByVal value As String) As String
            Dim start As Integer = value.IndexOf("`"c)
            Dim length As Integer
            If start >= 0 Then
                length = value.IndexOf(".", start, StringComparison.OrdinalIgnoreCase)
                If length = -1 Then length = value.Length
                length -= start
            End If
            If start > 0 Then
                Return value.Replace(Mid(value, start + 1, length), "")
            End If
            Return value
        End Function


#Region "Error Handling"

        ''' <summary>
        ''' Shorthand for the full overload with no trailing text and a non-critical, exclamation
        ''' icon.
        ''' </summary>
        Friend Shared Sub ErrorBox(ByVal title As String,
                                   ByVal ex As Exception,
                                   ByVal currentMethod As MethodBase)
            ErrorBox(title, ex, currentMethod, "", False)
        End Sub

        ''' <summary>
        ''' The formatted error message is passed as MessageBox2's preText with an empty prompt, so
        ''' it is shown first, followed by postText; criticalError only changes the icon to Error.
        ''' </summary>
        Friend Shared Sub ErrorBox(ByVal title As String,
                                   ByVal ex As Exception,
                                   ByVal currentMethod As MethodBase,
                                   ByVal postText As String,
                                   ByVal criticalError As Boolean)

            ' A missing exception is replaced by an ArgumentNullException, so message formatting
            ' below never reads Nothing.
            If ex Is Nothing Then
                ex = New ArgumentNullException("ex")
            End If

            Dim errorMessage As String = GetErrorMessage(ex)
            Dim PreText As String = ""
            Dim ErrorIcon As MessageBoxIcon = MessageBoxIcon.Exclamation
            If criticalError Then
                ErrorIcon = MessageBoxIcon.Error
            End If
            SharedFunctions.CursorDefault()
            SharedFunctions.MessageBox2(title, PreText, MessageBoxButtons.OK, ErrorIcon, errorMessage, postText)

        End Sub


        ''' <summary>
        ''' The message is trimmed, falls back to ErrorUnknown when empty, and gets a period unless
        ''' it already ends in "." or "!". An OverflowException then gets two spaces and
        ''' ErrorOverflow appended, and the whole text is placed into the ErrorMessage format.
        ''' </summary>
        Private Shared Function GetErrorMessage(ByVal ex As Exception) As String
            Dim result As String
            result = ex.Message.Trim
            If result.Length = 0 Then
                result = My.Resources.ErrorUnknown
            End If
            If Not result.EndsWith(".", StringComparison.OrdinalIgnoreCase) AndAlso
                Not result.EndsWith("!", StringComparison.OrdinalIgnoreCase) Then
                result &= "."
            End If

            If TypeOf (ex) Is OverflowException Then
                result &= "  " & My.Resources.ErrorOverflow
            End If

            Return String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.ErrorMessage, result)
        End Function

        ''' <summary>
        ''' Names the throwing method as DeclaringType.FullName plus the method name, falling back
        ''' to Source when no target site exists. It names currentMethod the same way, so
        ''' currentMethod must not be Nothing.
        ''' </summary>
        Private Shared Function GetErrorDetails(ByVal ex As Exception,
                                        ByVal currentMethod As Reflection.MethodBase) As String
            Dim exceptionMethod As String = ""
            Dim ourMethod As String

            If ex.TargetSite Is Nothing Then
                exceptionMethod = ex.Source
            Else
                If ex.TargetSite.DeclaringType IsNot Nothing Then
                    exceptionMethod = ex.TargetSite.DeclaringType.FullName & "."
                Else
                    exceptionMethod = ex.Source & " -> "
                End If
                If ex.TargetSite.Name <> "" Then
                    exceptionMethod &= ex.TargetSite.Name
                Else
                    exceptionMethod &= My.Resources.UnknownMethod
                End If
            End If

            ourMethod = currentMethod.Name
            If currentMethod.DeclaringType IsNot Nothing Then
                ourMethod = currentMethod.DeclaringType.FullName & "." & ourMethod
            End If

            Return String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.ErrorDetails, exceptionMethod, ourMethod)
        End Function

#End Region
#Region "Message Boxes"


        ''' <summary>
        ''' Simplest form: an OK button, an Information icon and the first button as default, with
        ''' no extra text.
        ''' </summary>
        Public Shared Function MessageBox2(ByVal title As String,
                                           ByVal prompt As String) As DialogResult
            Return MessageBox2(title, prompt, MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, MessageBoxIcon.Information, "", "")
        End Function

        Public Shared Function MessageBox2(ByVal title As String,
                                           ByVal prompt As String,
                                           ByVal buttons As MessageBoxButtons,
                                           ByVal icon As MessageBoxIcon,
                                           ByVal preText As String,
                                           ByVal postText As String) As DialogResult
            Return MessageBox2(title, prompt, buttons, MessageBoxDefaultButton.Button1, icon, preText, postText)
        End Function

        ''' <summary>
        ''' preText and postText are each joined to the prompt with a blank line and skipped when
        ''' empty. The cursor is reset before the modal dialog so a wait cursor is not left showing,
        ''' and the button the user pressed is returned.
        ''' </summary>
        Public Shared Function MessageBox2(ByVal title As String, ByVal prompt As String,
                                           ByVal buttons As MessageBoxButtons,
                                           ByVal defaultButton As MessageBoxDefaultButton,
                                           ByVal icon As MessageBoxIcon,
                                           ByVal preText As String,
                                           ByVal postText As String) As DialogResult
            Dim result As DialogResult
            Dim text As String
            text = prompt
            If preText <> "" Then
                text = preText & vbCrLf & vbCrLf & text
            End If
            If postText <> "" Then
                text &= vbCrLf & vbCrLf & postText
            End If
            CursorDefault()
            result = MessageBox.Show(text, title, buttons, icon, defaultButton)
            Return result
        End Function

#End Region
#Region "Mouse Cursors"

        ''' <summary>
        ''' Sets the application cursor to the wait cursor; CursorDefault restores it, and
        ''' MessageBox2 calls CursorDefault before every dialog.
        ''' </summary>
        Friend Shared Sub CursorWait()
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
        End Sub

        Friend Shared Sub CursorDefault()
            Windows.Forms.Cursor.Current = Cursors.Default
        End Sub

#End Region

    End Class ' SharedFunctions

End Namespace
