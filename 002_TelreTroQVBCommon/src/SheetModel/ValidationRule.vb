' Holds one validation rule for a spreadsheet cell. It records which reading of the cell to test
' (text, boolean, numeric in some unit, or date/time), how to interpret that reading, a comparison
' criteria and up to two bounds. From these it produces both a pass/fail result and a readable
' error sentence. Each bound is stored as trimmed text; when that text is a bracketed reference
' such as "[B12]" to an existing cell of the same sheet, the location is cached and the typed
' readers (Text, Numeric, DateTime, Boolean) pull the referenced cell's value instead of the
' literal. Validate reads the cell by ValidationValue, normalizes it and the bounds the same way,
' and hands them to Validator.Validate, while DefaultErrorText assembles the message from small
' private text builders. Nearly everything reaches the sheet through Parent, so SetParent must run
' before bracket-shaped bounds are assigned and before validating or formatting.
Imports System.Globalization

Namespace SheetModel
<Serializable()> Public Class ValidationRule

    Private Const CURRENT_WORKSHEET As String = "Current Worksheet"
    Private Const CURRENT_CELL As String = "Current Cell"
    Private Const STOPTYPE_NONE As String = "Continue"
    Private Const STOPTYPE_STOPIFTRUE As String = "Stop If True"
    Private Const STOPTYPE_STOPIFFALSE As String = "Stop If False"
    Private Const TXT_TOSTRING As String = "{0} {1}:{2}"

#Region "Private Fields"

    ''' <summary>
    ''' Owning collection; it stays Nothing after construction until SetParent runs, and MyCell,
    ''' CellLocation, reference lookups and all message text go through it.
    ''' </summary>
    Private mParent As ValidationRules = Nothing
    Private mOrderKey As Integer
    ''' <summary>
    ''' Chooses how values are interpreted: it drives rounding in the numeric readers, truncation in
    ''' the date readers, the ValueFormattedText style and the wording of ValidationTypeText.
    ''' </summary>
    Private mValidationEntry As ValidationEntryType
    ''' <summary>
    ''' Chooses which reading of the cell Validate tests; only the Case Else kind, which covers
    ''' Text, looks at ValidationEntry in Validate, to choose between a text check and a text-length
    ''' check.
    ''' </summary>
    Private mValidationValue As ValidationValueType = ValidationValueType.Text
    Private mCriteria As CriteriaType = CriteriaType.MustBe
    Private mStopOnType As StopOnType = StopOnType.OnFalse
    Private mValue1 As String = ""
    Private mValue2 As String = ""
    ''' <summary>
    ''' For Text entries ValidateText reuses this flag as the ignore-case switch; for numeric, date
    ''' and length checks it is passed to Validator.Validate and decides whether
    ''' CriteriaTypeTextPart1 adds "=".
    ''' </summary>
    Private mValue1Inclusive As Boolean = True
    Private mValue2Inclusive As Boolean = True
    Private mCustomError As Boolean = False
    Private mCustomErrorText As String = ""
    ''' <summary>
    ''' Cached GetLocation result for mValue1, refreshed only by the Value1 setter: a cell id when
    ''' Value1 is a bracketed reference to an existing cell, otherwise empty or Nothing, both read
    ''' by Value1IsCell as no reference.
    ''' </summary>
    Private mValue1Location As String = ""
    Private mValue2Location As String = ""

#End Region '************************************************************************

#Region "Constructors"

    ''' <summary>
    ''' Only the order key is set; with no parent yet, MyCell, bracket-shaped Value1/Value2
    ''' assignments and all validation and message members would dereference a Nothing parent until
    ''' SetParent is called.
    ''' </summary>
    Public Sub New(orderKey As Integer)
        mOrderKey = orderKey
    End Sub

#End Region '************************************************************************

#Region "Public Properties"

    Public Property Parent() As ValidationRules
        Get
            Return mParent
        End Get
        Private Set(value As ValidationRules)
            mParent = value
        End Set
    End Property

    ''' <summary>
    ''' Same object as Parent under a second name; MyCell and so every sheet lookup go through it.
    ''' </summary>
    Public ReadOnly Property MyValidationManager() As ValidationRules
        Get
            Return mParent
        End Get
    End Property

    Public ReadOnly Property MyCell() As Cell
        Get
            Return MyValidationManager.MyCell
        End Get
    End Property

    Friend Property OrderKey() As Integer
        Get
            Return mOrderKey
        End Get
        Set(value As Integer)
            mOrderKey = value
        End Set
    End Property

    Public ReadOnly Property CellLocation() As String
        Get
            Return MyCell.Location
        End Get
    End Property

    Public Property ValidationEntry As ValidationEntryType
        Get
            Return mValidationEntry
        End Get
        Set
            mValidationEntry = Value
        End Set
    End Property
    Public Property ValidationValue As ValidationValueType
        Get
            Return mValidationValue
        End Get
        Set
            mValidationValue = Value
        End Set
    End Property
    Public Property Criteria As CriteriaType
        Get
            Return mCriteria
        End Get
        Set
            mCriteria = Value
        End Set
    End Property
    Public Property StopOn As StopOnType
        Get
            Return mStopOnType
        End Get
        Set
            mStopOnType = Value
        End Set
    End Property
    Public Property Value1 As String
        Get
            Return mValue1
        End Get
        Set
            ' Nothing is rejected; other text is stored trimmed and re-parsed at once, so the
            ' cached location always matches the current Value1, e.g. " [b3] " stores "[b3]" and
            ' caches "B3" if the sheet has that cell.
            If Value Is Nothing Then Throw New ArgumentNullException("value")
            mValue1 = Value.Trim
            mValue1Location = GetLocation(mValue1)
        End Set
    End Property
    Public Property Value2 As String
        Get
            Return mValue2
        End Get
        Set
            ' Mirrors the Value1 setter: rejects Nothing, trims, and refreshes the cached location
            ' from GetLocation.
            If Value Is Nothing Then Throw New ArgumentNullException("value")
            mValue2 = Value.Trim
            mValue2Location = GetLocation(mValue2)
        End Set
    End Property
    Public Property CustomError As Boolean
        Get
            Return mCustomError
        End Get
        Set
            mCustomError = Value
        End Set
    End Property
    Public Property CustomErrorText As String
        Get
            Return mCustomErrorText
        End Get
        Set
            ' Used by GetErrorText only while CustomError is True; it then replaces
            ' DefaultErrorText but still receives the validation-state suffix.
            mCustomErrorText = Value
        End Set
    End Property
    Public Property Value1Inclusive As Boolean
        Get
            Return mValue1Inclusive
        End Get
        Set
            mValue1Inclusive = Value
        End Set
    End Property
    Public Property Value2Inclusive As Boolean
        Get
            Return mValue2Inclusive
        End Get
        Set
            mValue2Inclusive = Value
        End Set
    End Property

    '------------------------------

    Public ReadOnly Property Value1AsCell As Cell
        Get
            ' Resolved from the sheet by the cached id on every read, so it reflects the
            ' referenced cell's current contents rather than a value captured at assignment.
            If Value1IsCell Then
                Return Me.MyCell.Sheet.Cell(Value1Location)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property Value1IsCell As Boolean
        Get
            ' GetLocation can leave Nothing or an empty string; VB string "=" treats Nothing as
            ' equal to "", so both count as no reference.
            If Value1Location = "" Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property Value1Location As String
        Get
            Return mValue1Location
        End Get
    End Property

    Public ReadOnly Property Value1Text As String
        Get
            If Value1IsCell = True Then
                Return Value1AsCell.Text
            Else
                Return Value1
            End If
        End Get
    End Property

    Public ReadOnly Property Value1NumericValue As Double
        Get
            Dim result As Double
            ' A referenced cell is read in the unit family named by ValidationValue, so a
            ' MetricValue rule compares metric against metric; a literal is parsed by GetDouble
            ' and carries no unit.
            If Value1IsCell = True Then
                Select Case ValidationValue
                    Case ValidationValueType.CurrentUnitsValue
                        result = Value1AsCell.CurrentUnitsValue
                    Case ValidationValueType.MetricValue
                        result = Value1AsCell.MetricValue
                    Case ValidationValueType.USEnglishValue
                        result = Value1AsCell.USEnglishValue
                    Case Else
                        result = Value1AsCell.NumericValue
                End Select
            Else
                result = GetDouble(Value1)
            End If
            ' Whole-number rules round with CInt, which rounds halves to even (2.5 becomes 2, 3.5
            ' becomes 4) and throws OverflowException outside the Int32 range; the result stays a
            ' Double.
            If ValidationEntry = ValidationEntryType.WholeNumber Then
                result = CInt(result)
            End If
            Return result
        End Get
    End Property

    Public ReadOnly Property Value1DateTimeValue As DateTime
        Get
            Dim result As DateTime
            If Value1IsCell = True Then
                result = Value1AsCell.DateTimeValue
            Else
                result = GetDate(Value1)
            End If
            ' Date rules drop the time part and Time rules keep only GetTimeOnly's result, the
            ' same normalization ValidateDateTime applies to the cell value.
            If ValidationEntry = ValidationEntryType.Date Then
                result = result.Date
            ElseIf ValidationEntry = ValidationEntryType.Time Then
                result = GetTimeOnly(result)
            End If
            Return result
        End Get
    End Property

    Public ReadOnly Property Value1BooleanValue As Boolean
        Get
            If Value1IsCell = True Then
                Return Value1AsCell.BooleanValue
            Else
                Return GetBoolean(Value1)
            End If
        End Get
    End Property

    Public ReadOnly Property Value1FormattedText As String
        Get
            ' Formats the bound according to how the rule compares it; TextLength passes an
            ' Integer, so ValueFormattedText falls to its ToString branch and prints "5" rather
            ' than a grouped number.
            Select Case ValidationEntry
                Case ValidationEntryType.Date, ValidationEntryType.DateTime, ValidationEntryType.Time
                    Return ValueFormattedText(Value1DateTimeValue, Value1Location, ValidationValue)
                Case ValidationEntryType.BooleanValue
                    Return ValueFormattedText(Value1BooleanValue, Value1Location, ValidationValue)
                Case ValidationEntryType.DecimalNumber, ValidationEntryType.WholeNumber
                    Return ValueFormattedText(Value1NumericValue, Value1Location, ValidationValue)
                Case ValidationEntryType.TextLength
                    Return ValueFormattedText(CInt(Value1NumericValue), Value1Location, ValidationValue)
                Case Else
                    ' Text and any other entry fall back to quoted text shortened by ReduceText
                    ' with a limit of 25, e.g. abc becomes "abc".
                    Dim result As String = Value1Text
                    result = """" & ReduceText(result, 25) & """"
                    Return ValueFormattedText(result, Value1Location, ValidationValue)
            End Select
        End Get
    End Property

    '-------------------------

    Public ReadOnly Property Value2AsCell As Cell
        Get
            ' Same lookup as Value1AsCell, using the location cached by the Value2 setter.
            If Value2IsCell Then
                Return Me.MyCell.Sheet.Cell(Value2Location)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property Value2IsCell As Boolean
        Get
            If Value2Location = "" Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property Value2Location As String
        Get
            Return mValue2Location
        End Get
    End Property

    Public ReadOnly Property Value2Text As String
        Get
            If Value2IsCell = True Then
                Return Value2AsCell.Text
            Else
                Return Value2
            End If
        End Get
    End Property

    ''' <summary>
    ''' Mirrors Value1NumericValue; ValidateDecimal and ValidateTextLength read it only for Between
    ''' and NotBetween.
    ''' </summary>
    Public ReadOnly Property Value2NumericValue As Double
        Get
            Dim result As Double
            If Value2IsCell = True Then
                Select Case ValidationValue
                    Case ValidationValueType.CurrentUnitsValue
                        result = Value2AsCell.CurrentUnitsValue
                    Case ValidationValueType.MetricValue
                        result = Value2AsCell.MetricValue
                    Case ValidationValueType.USEnglishValue
                        result = Value2AsCell.USEnglishValue
                    Case Else
                        result = Value2AsCell.NumericValue
                End Select
            Else
                result = GetDouble(Value2)
            End If
            If ValidationEntry = ValidationEntryType.WholeNumber Then
                result = CInt(result)
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Mirrors Value1DateTimeValue, with the same Date and Time truncation.
    ''' </summary>
    Public ReadOnly Property Value2DateTimeValue As DateTime
        Get
            Dim result As DateTime
            If Value2IsCell = True Then
                result = Value2AsCell.DateTimeValue
            Else
                result = GetDate(Value2)
            End If
            If ValidationEntry = ValidationEntryType.Date Then
                result = result.Date
            ElseIf ValidationEntry = ValidationEntryType.Time Then
                result = GetTimeOnly(result)
            End If
            Return result
        End Get
    End Property

    Public ReadOnly Property Value2BooleanValue As Boolean
        Get
            If Value2IsCell = True Then
                Return Value2AsCell.BooleanValue
            Else
                Return GetBoolean(Value2)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Mirrors Value1FormattedText; DefaultErrorText asks for it only when the criteria is Between
    ''' or NotBetween.
    ''' </summary>
    Public ReadOnly Property Value2FormattedText As String
        Get
            Select Case ValidationEntry
                Case ValidationEntryType.Date, ValidationEntryType.DateTime, ValidationEntryType.Time
                    Return ValueFormattedText(Value2DateTimeValue, Value2Location, ValidationValue)
                Case ValidationEntryType.BooleanValue
                    Return ValueFormattedText(Value2BooleanValue, Value2Location, ValidationValue)
                Case ValidationEntryType.DecimalNumber, ValidationEntryType.WholeNumber
                    Return ValueFormattedText(Value2NumericValue, Value2Location, ValidationValue)
                Case ValidationEntryType.TextLength
                    Return ValueFormattedText(CInt(Value2NumericValue), Value2Location, ValidationValue)
                Case Else
                    Dim result As String = Value2Text
                    result = """" & ReduceText(result, 25) & """"
                    Return ValueFormattedText(result, Value2Location, ValidationValue)
            End Select
        End Get
    End Property

#End Region '************************************************************************


#Region "Public Methods"

    ''' <summary>
    ''' Formats a value with no cell location, so no "Cell ..." prefix is added and the BooleanValue
    ''' argument is never looked at.
    ''' </summary>
    Friend Function ValueFormattedText(Of T)(value As T) As String
        Return ValueFormattedText(value, "", ValidationValueType.BooleanValue)
    End Function

    Private Function ValueFormattedText(Of T)(value As T, cellLocation As String, valueType As ValidationValueType) As String
        Dim result As String = ""
        Dim DateTime_val As Date
        ' Branches on the type argument T, not the runtime value: DateTime, Boolean and Double get
        ' rule-aware formatting, and any other type, Integer included, uses ToString.
        Select Case GetType(T)
            Case GetType(DateTime)
                DateTime_val = Convert.ToDateTime(value, CultureInfo.CurrentCulture)
                ' Date entries show the short date, Time entries the short time, and anything else
                ' the full current-culture date and time.
                If ValidationEntry = ValidationEntryType.Date Then
                    result = DateTime_val.ToShortDateString
                ElseIf ValidationEntry = ValidationEntryType.Time Then
                    result = DateTime_val.ToShortTimeString
                Else
                    result = DateTime_val.ToString(CultureInfo.CurrentCulture)
                End If
            Case GetType(Boolean)
                result = Convert.ToBoolean(value, CultureInfo.CurrentCulture).ToString
            Case GetType(Double)
                ' DecimalNumber uses general format; any other Double goes through
                ' Convert.ToInt64, which rounds halves to even, and "N0", so 1234 prints as
                ' "1,234" under an en-US culture.
                If ValidationEntry = ValidationEntryType.DecimalNumber Then
                    result = String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0:g}", Convert.ToDouble(value, CultureInfo.CurrentCulture))
                Else
                    result = String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0:N0}", Convert.ToInt64(value, CultureInfo.CurrentCulture))
                End If
            Case Else
                result = value.ToString
        End Select
        ' A referenced bound is wrapped with its source, e.g. "Cell B3 MetricValue (12.5)"; a
        ' text-length rule on a Text value labels the reference NumericValue because it compares a
        ' length.
        If cellLocation <> "" Then
            If valueType = ValidationValueType.Text And ValidationEntry = ValidationEntryType.TextLength Then
                result = "Cell " & cellLocation & " " & ValidationValueType.NumericValue.ToString & " (" & result & ")"
            Else
                result = "Cell " & cellLocation & " " & valueType.ToString & " (" & result & ")"
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Lists the entry kinds offered for a value kind: booleans only as boolean, plain and unit
    ''' numbers as decimal or whole, date values as date, date-time or time, and the fallback kind
    ''' (Text included) gets every entry type.
    ''' </summary>
    Friend Shared Function GetValidationChoices(ByVal valueType As ValidationValueType) As List(Of ValidationEntryType)
        Dim result As New List(Of ValidationEntryType)
        With result
            Select Case valueType
                Case ValidationValueType.BooleanValue
                    .Add(ValidationEntryType.BooleanValue)
                Case ValidationValueType.NumericValue,
                     ValidationValueType.USEnglishValue,
                     ValidationValueType.MetricValue,
                     ValidationValueType.CurrentUnitsValue
                    .Add(ValidationEntryType.DecimalNumber)
                    .Add(ValidationEntryType.WholeNumber)
                Case ValidationValueType.DateTimeValue
                    .Add(ValidationEntryType.Date)
                    .Add(ValidationEntryType.DateTime)
                    .Add(ValidationEntryType.Time)
                Case Else
                    .Add(ValidationEntryType.BooleanValue)
                    .Add(ValidationEntryType.DecimalNumber)
                    .Add(ValidationEntryType.WholeNumber)
                    .Add(ValidationEntryType.Date)
                    .Add(ValidationEntryType.DateTime)
                    .Add(ValidationEntryType.Time)
                    .Add(ValidationEntryType.Text)
                    .Add(ValidationEntryType.TextLength)
            End Select
        End With
        Return result
    End Function

    ''' <summary>
    ''' Lists the criteria offered for a value/entry pair; a pair outside its value kind's entries,
    ''' e.g. NumericValue with Date, yields an empty list, and under the fallback kind, entries
    ''' other than Text and TextLength get only MustBe and MustNotBe.
    ''' </summary>
    Friend Shared Function GetCriteriaChoices(ByVal valueType As ValidationValueType, validationType As ValidationEntryType) As List(Of CriteriaType)
        Dim result As New List(Of CriteriaType)

        With result
            Select Case valueType
                Case ValidationValueType.BooleanValue
                    If validationType = ValidationEntryType.BooleanValue Then
                        .Add(CriteriaType.EqualTo)
                        .Add(CriteriaType.NotEqualTo)
                    End If
                Case ValidationValueType.NumericValue,
                     ValidationValueType.USEnglishValue,
                     ValidationValueType.MetricValue,
                     ValidationValueType.CurrentUnitsValue
                    If validationType = ValidationEntryType.DecimalNumber Or
                       validationType = ValidationEntryType.WholeNumber Then
                        .Add(CriteriaType.Between)
                        .Add(CriteriaType.NotBetween)
                        .Add(CriteriaType.EqualTo)
                        .Add(CriteriaType.NotEqualTo)
                        .Add(CriteriaType.GreaterThan)
                        .Add(CriteriaType.LessThan)
                    End If
                Case ValidationValueType.DateTimeValue
                    If validationType = ValidationEntryType.Date Or
                       validationType = ValidationEntryType.DateTime Or
                       validationType = ValidationEntryType.Time Then
                        .Add(CriteriaType.Between)
                        .Add(CriteriaType.NotBetween)
                        .Add(CriteriaType.EqualTo)
                        .Add(CriteriaType.NotEqualTo)
                        .Add(CriteriaType.GreaterThan)
                        .Add(CriteriaType.LessThan)
                    End If
                Case Else
                    If validationType = ValidationEntryType.TextLength Then
                        .Add(CriteriaType.Between)
                        .Add(CriteriaType.NotBetween)
                        .Add(CriteriaType.EqualTo)
                        .Add(CriteriaType.NotEqualTo)
                        .Add(CriteriaType.GreaterThan)
                        .Add(CriteriaType.LessThan)
                    ElseIf validationType = ValidationEntryType.Text Then
                        .Add(CriteriaType.EqualTo)
                        .Add(CriteriaType.NotEqualTo)
                    Else
                        .Add(CriteriaType.MustBe)
                        .Add(CriteriaType.MustNotBe)
                    End If
            End Select
        End With

        Return result
    End Function

    ''' <summary>
    ''' Recognizes a bracketed reference made of one letter and a row from 1 to 99, such as "[b12]";
    ''' after trimming and upper-casing, the length must be 4 or 5, so the row is one or two
    ''' characters.
    ''' </summary>
    Private Function GetLocation(value As String) As String
        value = value.Trim.ToUpperInvariant
        If value.Length < 4 Or value.Length > 5 Then Return Nothing
        ' first character is [ and last character is ]
        If value(0) <> "[" OrElse value(value.Length - 1) <> "]" Then Return Nothing
        Dim c As Char = value(1)
        If c < "A" Or c > "Z" Then Return Nothing
        ' For "[B12]" (length 5) this is Substring(2, 2) = "12"; for "[A1]" it is "1".
        Dim rowText As String = value.Substring(2, value.Length - 3)
        If Not IsNumeric(rowText) Then Return Nothing
        Dim row As Integer = CInt(rowText)
        If row < 1 OrElse row > 99 Then Return Nothing
        ' The id keeps rowText as typed, so "[A01]" looks up "A01".
        Dim locationId As String = c & rowText
        ' A well-formed reference to a cell absent from Cells returns an empty string and the
        ' bound is then treated as literal text; this is the only step needing MyCell, so only
        ' bracket-shaped input requires a parent.
        Return If(MyCell.Sheet.Cells.ContainsKey(locationId), locationId, "")
    End Function

    ''' <summary>
    ''' The default error sentence serves as the string form, so ToString needs a parent just as
    ''' DefaultErrorText does.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return DefaultErrorText
    End Function

    ''' <summary>
    ''' The parent is detached while CommonFunctions.Clone runs and reattached afterwards, and the
    ''' copy is then given the same owner through SetParent; if Clone throws, mParent is left
    ''' Nothing because no Try/Finally restores it.
    ''' </summary>
    Public Function CopyMe() As ValidationRule

        ' save any parent (probably not needed?)
        Dim parentRef As ValidationRules = mParent

        ' clear parent prior to copy (probably not needed?)
        mParent = Nothing

        ' do copy
        Dim result As ValidationRule = CType(CommonFunctions.Clone(Of Object)(Me), ValidationRule)

        ' restore parent to original
        mParent = parentRef

        ' set parent to make workable copy
        result.SetParent(parentRef)

        Return result
    End Function

    ''' <summary>
    ''' Assembly-level way to attach a parent, since the Parent setter is Private.
    ''' </summary>
    Friend Sub SetParent(value As ValidationRules)
        Parent = value
    End Sub

#End Region '************************************************************************

#Region " Public Shared Methods "

    ''' <summary>
    ''' Caption for the first bound's label, saying "Minimum" only for two-bound criteria; "&amp;"
    ''' marks the keyboard access key.
    ''' </summary>
    Public Shared Function Value1LabelName(criteriaType As CriteriaType) As String
        Select Case criteriaType
            Case CriteriaType.Between, CriteriaType.NotBetween
                Return "Minimum &value:"
            Case Else
                Return "&Value:"
        End Select
    End Function

    ''' <summary>
    ''' Caption naming what Value1Inclusive means for the chosen rule: for Text with EqualTo or
    ''' NotEqualTo, ValidateText reads that flag as ignore-case.
    ''' </summary>
    Public Shared Function Value1CheckName(validationType As ValidationEntryType, criteriaType As CriteriaType) As String
        If validationType = ValidationEntryType.Text AndAlso (criteriaType = CriteriaType.EqualTo Or criteriaType = CriteriaType.NotEqualTo) Then
            Return "Ignore Case"
        ElseIf criteriaType = CriteriaType.Between Or criteriaType = CriteriaType.NotBetween Then
            Return "Minimum &Inclusive"
        Else
            Return "&Inclusive"
        End If
    End Function

#End Region '************************************************************************

#Region "Private Methods"

    ''' <summary>
    ''' Builds the noun phrase for the message, e.g. "a decimal number", with "valid " added when
    ''' ValidationValue is Text, giving "a valid date".
    ''' </summary>
    Private Function ValidationTypeText() As String

        Const FORMATSTRING As String = "a {0}{1}"
        Dim invalid As String = ""
        If ValidationValue = ValidationValueType.Text Then
            invalid = "valid "
        End If
        Dim result As String = ""
        Select Case ValidationEntry
            Case ValidationEntryType.BooleanValue
                result = "boolean"
            Case ValidationEntryType.Date
                result = "date"
            Case ValidationEntryType.DateTime
                result = "date and time"
            Case ValidationEntryType.DecimalNumber
                result = "decimal number"
            Case ValidationEntryType.Time
                result = "time"
            Case ValidationEntryType.WholeNumber
                result = "whole number"
            Case ValidationEntryType.TextLength
                result = "have a text length"
            Case ValidationEntryType.Text
                result = "text string"
        End Select

        ' TextLength returns its verb phrase bare, "have a text length", which pairs with
        ' CriteriaTypeTextPrefix leaving out " be" for that entry.
        If ValidationEntry = ValidationEntryType.TextLength Then
            Return result
        End If

        Return String.Format(CultureInfo.CurrentCulture, FORMATSTRING, invalid, result)

    End Function

    ''' <summary>
    ''' Adds the value kind in parentheses, e.g. " (MetricValue)", and nothing for Text.
    ''' </summary>
    private Function ValueTypeText() as string
        If ValidationValue = ValidationValueType.Text Then
            Return ""
        Else
            Return " (" & ValidationValue.ToString & ")"
        End If
    End Function
    
    ''' <summary>
    ''' Yields "must be" or "must not be", or "must"/"must not" for TextLength; only MustNotBe is
    ''' negative, because NotBetween and NotEqualTo carry their negation in the operator.
    ''' </summary>
    Private Function CriteriaTypeTextPrefix() As String

        Dim result As String = "must"
        If Criteria = CriteriaType.MustNotBe Then

            result = "must not"
        End If
        If ValidationEntry <> ValidationEntryType.TextLength Then
            result &= " be"
        End If
        Return result

    End Function

    ''' <summary>
    ''' Operator before the first bound: Between and GreaterThan give "&gt;" and NotBetween and
    ''' LessThan give "&lt;", each with "=" added when Value1Inclusive is set.
    ''' </summary>
    Private Function CriteriaTypeTextPart1() As String

        Dim result As String = ""
        Select Case Criteria
            Case CriteriaType.Between, CriteriaType.GreaterThan
                result = ">"
                If Value1Inclusive Then result &= "="
            Case CriteriaType.NotBetween, CriteriaType.LessThan
                result = "<"
                If Value1Inclusive Then result &= "="
            Case CriteriaType.EqualTo
                result = "="
            Case CriteriaType.NotEqualTo
                result = "<>"
            Case CriteriaType.MustBe, CriteriaType.MustNotBe
                result = ""
        End Select

        Return result

    End Function

    ''' <summary>
    ''' Operator before the second bound, two-bound criteria only, e.g. NotBetween 1 and 10
    ''' inclusive reads "&lt;= 1 or &gt;= 10".
    ''' </summary>
    Private Function CriteriaTypeTextPart2() As String

        Dim result As String = ""
        Select Case Criteria
            Case CriteriaType.Between
                result = "<"
                If Value2Inclusive Then result &= "="
            Case CriteriaType.NotBetween
                result = ">"
                If Value2Inclusive Then result &= "="
        End Select

        Return result

    End Function

#End Region '************************************************************************

#Region "Internal Methods"

    Public Function GetErrorText() As String ' interface

        ' The suffix comes from Validator.ValidationState with the cell's and the sheet's
        ' ValidationEnabled flags and is appended to custom and default text alike.
        Dim append As String = Validator.ValidationState(MyCell.ValidationEnabled, MyCell.Sheet.ValidationEnabled)

        If CustomError Then
            Return CustomErrorText & append
        Else
            Return DefaultErrorText & append
        End If

    End Function

    ''' <summary>
    ''' Example: value kind NumericValue, entry DecimalNumber, Between literals read as 1 and 10,
    ''' both inclusive, gives "Cell &lt;location&gt; (NumericValue) must be a decimal number &gt;= 1
    ''' and &lt;= 10."; Text with TextLength GreaterThan 5 inclusive gives "Cell &lt;location&gt;
    ''' must have a text length &gt;= 5."
    ''' </summary>
    Public ReadOnly Property DefaultErrorText() As String ' interface
        Get
            Const FORMAT_MUSTBE_MUSTNOTBE As String = "Cell {0}{1} {2} {3}."
            Const FORMAT_BETWEEN_NOTBETWEEN As String = "Cell {0}{1} {2} {3} {4} {5}."
            Const FORMAT_VALUE_AND_VALUE As String = "Cell {0}{1} {2} {3} {4} {5} and {6} {7}."
            Const FORMAT_VALUE_OR_VALUE As String = "Cell {0}{1} {2} {3} {4} {5} or {6} {7}."

            Select Case Criteria
                Case CriteriaType.MustBe, CriteriaType.MustNotBe
                    Return String.Format(CultureInfo.CurrentCulture,
                                FORMAT_MUSTBE_MUSTNOTBE,
                                CellLocation,
                                ValueTypeText,
                                CriteriaTypeTextPrefix,
                                ValidationTypeText)
                Case CriteriaType.Between
                    Return String.Format(CultureInfo.CurrentCulture,
                                FORMAT_VALUE_AND_VALUE,
                                CellLocation,
                                ValueTypeText,
                                CriteriaTypeTextPrefix,
                                ValidationTypeText,
                                CriteriaTypeTextPart1,
                                Value1FormattedText,
                                CriteriaTypeTextPart2,
                                Value2FormattedText)
                Case CriteriaType.NotBetween
                    Return String.Format(CultureInfo.CurrentCulture,
                                FORMAT_VALUE_OR_VALUE,
                                CellLocation,
                                ValueTypeText,
                                CriteriaTypeTextPrefix,
                                ValidationTypeText,
                                CriteriaTypeTextPart1,
                                Value1FormattedText,
                                CriteriaTypeTextPart2,
                                Value2FormattedText)
                ' EqualTo, NotEqualTo, GreaterThan and LessThan use one bound, so Value2 is not
                ' formatted here.
                Case Else
                    Return String.Format(CultureInfo.CurrentCulture,
                                FORMAT_BETWEEN_NOTBETWEEN,
                                CellLocation,
                                ValueTypeText,
                                CriteriaTypeTextPrefix,
                                ValidationTypeText,
                                CriteriaTypeTextPart1,
                                Value1FormattedText)
            End Select

        End Get
    End Property

    ''' <summary>
    ''' Entry picked for a value kind; in each case it is one of GetValidationChoices' options for
    ''' that kind.
    ''' </summary>
    Friend Shared Function DefaultValidationType(valueType As ValidationValueType) As ValidationEntryType
        Select Case valueType
            Case ValidationValueType.BooleanValue
                Return ValidationEntryType.BooleanValue
            Case ValidationValueType.NumericValue,
                 ValidationValueType.USEnglishValue,
                 ValidationValueType.MetricValue,
                 ValidationValueType.CurrentUnitsValue
                Return ValidationEntryType.DecimalNumber
            Case ValidationValueType.DateTimeValue
                Return ValidationEntryType.DateTime
            Case Else
                Return ValidationEntryType.Text
        End Select
    End Function

    ''' <summary>
    ''' E.g. (NumericValue, DecimalNumber) is the default pair, (NumericValue, WholeNumber) is not.
    ''' </summary>
    Friend Shared Function IsDefaultValidationType(valueType As ValidationValueType, validationType As ValidationEntryType) As Boolean ' interface
        Return DefaultValidationType(valueType) = validationType
    End Function

    ''' <summary>
    ''' Reads the cell in the form named by ValidationValue; the unit kinds pick the matching
    ''' reading, the same one Value1NumericValue uses for referenced bounds.
    ''' </summary>
    Public Function Validate() As Boolean
        Dim cell_text As String = MyCell.Text
        Select Case ValidationValue
            Case ValidationValueType.BooleanValue
                Return ValidateBoolean(MyCell.BooleanValue)
            Case ValidationValueType.NumericValue
                Return ValidateDecimal(MyCell.NumericValue)
            Case ValidationValueType.CurrentUnitsValue
                Return ValidateDecimal(MyCell.CurrentUnitsValue)
            Case ValidationValueType.MetricValue
                Return ValidateDecimal(MyCell.MetricValue)
            Case ValidationValueType.USEnglishValue
                Return ValidateDecimal(MyCell.USEnglishValue)
            Case ValidationValueType.DateTimeValue
                Return ValidateDateTime(MyCell.DateTimeValue)
            Case Else
                ' Only TextLength changes the path here; every other entry sends the untrimmed
                ' cell text and ValidationEntry to Validator.Validate through ValidateText, and
                ' the length counts spaces too, so " ab " has length 4.
                If ValidationEntry = ValidationEntryType.TextLength Then
                    Return ValidateTextLength(cell_text.Length)
                Else
                    Return ValidateText(cell_text)
                End If
        End Select
    End Function

    Private Function ValidateText(value As String) As Boolean
        ' Only one bound is compared and value2 is always empty; the bound is trimmed but the cell
        ' text is not.
        Dim value1 As String = Value1Text.Trim
        Dim value2 As String = ""
        ' Value1Inclusive acts as ignore-case: both sides are upper-cased with the invariant
        ' culture, so "abc" equals "ABC".
        If Me.Value1Inclusive Then
            value = value.ToUpperInvariant
            value1 = value1.ToUpperInvariant
        End If
        Return Validator.Validate(ValidationEntry,
                                  Criteria,
                                  value,
                                  value1,
                                  Value1Inclusive,
                                  value2,
                                  Value2Inclusive)
    End Function

    Private Function ValidateTextLength(value As Integer) As Boolean
        ' CInt rounds the numeric bound half to even, so a bound read as 4.5 becomes 4; the second
        ' bound is read only for two-bound criteria, otherwise 0 is passed.
        Dim value1 As Integer = CInt(Value1NumericValue)
        Dim value2 As Integer
        If Criteria = CriteriaType.Between Or Criteria = CriteriaType.NotBetween Then
            value2 = CInt(Value2NumericValue)
        Else
            value2 = 0
        End If
        Return Validator.Validate(ValidationEntry,
                                  Criteria,
                                  value,
                                  value1,
                                  Value1Inclusive,
                                  value2,
                                  Value2Inclusive)
    End Function

    Private Function ValidateBoolean(value As Boolean) As Boolean
        Dim value1 As Boolean = Value1BooleanValue
        ' Boolean rules compare one value; the inclusivity flags and the second value are passed
        ' as fixed False.
        Return Validator.Validate(ValidationEntry,
                                  Criteria,
                                  value,
                                  value1,
                                  False,
                                  False,
                                  False)
    End Function

    Private Function ValidateDecimal(value As Double) As Boolean
        Dim value1 As Double = Value1NumericValue
        Dim value2 As Double
        If Criteria = CriteriaType.Between Or Criteria = CriteriaType.NotBetween Then
            value2 = Value2NumericValue
        Else
            ' Nothing assigned to a Double is 0, so single-bound criteria pass 0 as the unused
            ' second value.
            value2 = Nothing
        End If
        ' Rounding all three with CInt puts cell and bounds on the same integer grid, e.g. a cell
        ' of 7.5 against a bound of 8 compares 8 with 8; values outside the Int32 range throw
        ' OverflowException.
        If ValidationEntry = ValidationEntryType.WholeNumber Then
            value = CInt(value)
            value1 = CInt(value1)
            value2 = CInt(value2)
        End If
        Return Validator.Validate(ValidationEntry,
                                  Criteria,
                                  value,
                                  value1,
                                  Value1Inclusive,
                                  value2,
                                  Value2Inclusive)
    End Function

    Private Function ValidateDateTime(value As DateTime) As Boolean
        Dim value1 As DateTime = Value1DateTimeValue
        Dim value2 As DateTime
        If Criteria = CriteriaType.Between Or Criteria = CriteriaType.NotBetween Then
            value2 = Value2DateTimeValue
        Else
            ' Nothing for a DateTime is DateTime.MinValue; it is then truncated like the other two
            ' values.
            value2 = Nothing
        End If
        ' Truncating the cell value and both bounds alike makes a Date rule ignore the time of day
        ' and a Time rule ignore the date, e.g. any day at 14:00 equals a Date bound of that same
        ' day.
        If ValidationEntry = ValidationEntryType.Date Then
            value = value.Date
            value1 = value1.Date
            value2 = value2.Date
        ElseIf ValidationEntry = ValidationEntryType.Time Then
            value = GetTimeOnly(value)
            value1 = GetTimeOnly(value1)
            value2 = GetTimeOnly(value2)
        End If
        Return Validator.Validate(ValidationEntry,
                                  Criteria,
                                  value,
                                  value1,
                                  Value1Inclusive,
                                  value2,
                                  Value2Inclusive)
    End Function

#End Region '************************************************************************

End Class
End Namespace
