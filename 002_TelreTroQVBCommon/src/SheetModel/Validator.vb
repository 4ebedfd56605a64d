' Checks a cell value against one validation criterion. Validate picks the check. The range checks
' branch on the value's runtime type, convert every operand to Double, Int32 or DateTime with the
' current culture, and compare. Between and NotBetween are built from two one-sided comparisons.
' MustBe and MustNotBe instead ask whether the value's text parses as the type named by the entry
' type. Every method is Shared and keeps no state, so calls need no order. ValidationState
' separately builds a label suffix from two enable flags.
Namespace SheetModel

    Friend Class Validator

        ''' <summary>
        ''' Picks the direction of a one-sided comparison. The GTLT helpers treat any value other
        ''' than GreaterThan as LessThan.
        ''' </summary>
        Private Enum GTLTType
            GreaterThan = 0
            LessThan = 1
        End Enum

        ''' <summary>
        ''' Picks inside or outside of a two-bound range. The BNB helpers treat any value other than
        ''' Between as NotBetween.
        ''' </summary>
        Private Enum BNBType
            Between = 0
            NotBetween = 1
        End Enum

        ''' <summary>
        ''' Private and empty, so the class cannot be instantiated and every method is called
        ''' through the type.
        ''' </summary>
        Private Sub New()

        End Sub

        ''' <summary>
        ''' value1 is the only operand for the equality and one-sided checks. value2 and its flag
        ''' are read only by Between and NotBetween, and validationType only by MustBe and
        ''' MustNotBe. For those two, value becomes text through ToString, so a Double is formatted
        ''' in the current culture before being parsed back. Any other criterion throws
        ''' QVBException.
        ''' </summary>
        Friend Shared Function Validate(Of T)(ByVal validationType As ValidationEntryType, _
            ByVal criteriaType As CriteriaType, ByVal value As T, ByVal value1 As T, ByVal value1Inclusive As Boolean, _
            ByVal value2 As T, ByVal value2Inclusive As Boolean) As Boolean

            Select Case criteriaType
                Case Common.SheetModel.CriteriaType.EqualTo
                    Return EqualTo(Of T)(value, value1)
                Case Common.SheetModel.CriteriaType.NotEqualTo
                    Return NotEqualTo(Of T)(value, value1)
                Case Common.SheetModel.CriteriaType.GreaterThan
                    Return GreaterThan(Of T)(value, value1, value1Inclusive)
                Case Common.SheetModel.CriteriaType.LessThan
                    Return LessThan(Of T)(value, value1, value1Inclusive)
                Case Common.SheetModel.CriteriaType.Between
                    Return Between(Of T)(value, value1, value1Inclusive, value2, value2Inclusive)
                Case Common.SheetModel.CriteriaType.NotBetween
                    Return NotBetween(Of T)(value, value1, value1Inclusive, value2, value2Inclusive)
                Case Common.SheetModel.CriteriaType.MustBe
                    Return MustBe(value.ToString, validationType)
                Case Common.SheetModel.CriteriaType.MustNotBe
                    Return MustNotBe(value.ToString, validationType)
                Case Else
                    Throw New QVBException(My.Resources.ErrorUnknown)
            End Select

        End Function

        ''' <summary>
        ''' Relies on the Equals override of value's runtime type, so a Nothing value raises
        ''' NullReferenceException here.
        ''' </summary>
        Friend Shared Function EqualTo(Of T)(ByVal value As T, ByVal value1 As T) As Boolean

            If value.Equals(value1) Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Exact negation of EqualTo, with the same reliance on value.Equals.
        ''' </summary>
        Friend Shared Function NotEqualTo(Of T)(ByVal value As T, ByVal value1 As T) As Boolean

            If value.Equals(value1) Then
                Return False
            Else
                Return True
            End If

        End Function

        ''' <summary>
        ''' True when value exceeds value1, or equals it when value1Inclusive is set. The operand
        ''' type is resolved at run time in GTLT.
        ''' </summary>
        Friend Shared Function GreaterThan(Of T)(ByVal value As T, ByVal value1 As T, ByVal value1Inclusive As Boolean) As Boolean
            Return GTLT(Of T)(GTLTType.GreaterThan, value, value1, value1Inclusive)
        End Function

        Friend Shared Function LessThan(Of T)(ByVal value As T, ByVal value1 As T, ByVal value1Inclusive As Boolean) As Boolean
            Return GTLT(Of T)(GTLTType.LessThan, value, value1, value1Inclusive)
        End Function

        ''' <summary>
        ''' True when value lies above value1 and below value2, each bound counting as inside when
        ''' its flag is set. With value 5, bound 1 inclusive and bound 5 exclusive, 5 &gt;= 1 holds
        ''' but 5 &lt; 5 fails, so the result is False. Bounds given in reverse order, such as 10
        ''' and 1, can never both hold, so the result is False for every value.
        ''' </summary>
        Friend Shared Function Between(Of T)(ByVal value As T, ByVal value1 As T, ByVal Value1Inclusive As Boolean, ByVal value2 As T, ByVal Value2Inclsuive As Boolean) As Boolean
            Return BNB(Of T)(BNBType.Between, value, value1, Value1Inclusive, value2, Value2Inclsuive)
        End Function

        ''' <summary>
        ''' True when value lies below value1 or above value2. Here a set flag makes the bound
        ''' itself count as outside, so value 1 with value1 = 1 inclusive returns True. With
        ''' reversed bounds (10 and 1) one side always holds, so the result is True for every value.
        ''' </summary>
        Friend Shared Function NotBetween(Of T)(ByVal value As T, ByVal value1 As T, ByVal Value1Inclusive As Boolean, ByVal value2 As T, ByVal Value2Inclsuive As Boolean) As Boolean
            Return BNB(Of T)(BNBType.NotBetween, value, value1, Value1Inclusive, value2, Value2Inclsuive)
        End Function

        ''' <summary>
        ''' True when the text parses as the type named by validationType. Entry types that MBMNB
        ''' has no parser for always pass.
        ''' </summary>
        Friend Shared Function MustBe(ByVal value As String, ByVal validationType As ValidationEntryType) As Boolean
            Return MBMNB(value, validationType)
        End Function

        ''' <summary>
        ''' Negation of MBMNB, so an entry type with no parser always yields False here.
        ''' </summary>
        Friend Shared Function MustNotBe(ByVal value As String, ByVal validationType As ValidationEntryType) As Boolean
            Return Not MBMNB(value, validationType)
        End Function

        ''' <summary>
        ''' Branches on the runtime type of value, not on T, so a T of Object holding a boxed Double
        ''' still takes the Double branch. value1 and value2 are converted to that same type through
        ''' Convert with the current culture. Types other than Double, Int32 and DateTime throw
        ''' QVBException.
        ''' </summary>
        Private Shared Function BNB(Of T)(ByVal BNBType As BNBType, ByVal value As T, ByVal value1 As T, ByVal Value1Inclusive As Boolean, ByVal value2 As T, ByVal Value2Inclsuive As Boolean) As Boolean
            Dim valueType As Type = value.GetType
            If valueType Is GetType(System.Double) Then
                Dim number As Double = Convert.ToDouble(CType(value, Object), System.Globalization.CultureInfo.CurrentCulture)
                Dim number1 As Double = Convert.ToDouble(CType(value1, Object), System.Globalization.CultureInfo.CurrentCulture)
                Dim number2 As Double = Convert.ToDouble(CType(value2, Object), System.Globalization.CultureInfo.CurrentCulture)
                Return BNBDouble(BNBType, number, number1, Value1Inclusive, number2, Value2Inclsuive)
            ElseIf valueType Is GetType(System.Int32) Then
                Dim intValue As Integer = Convert.ToInt32(CType(value, Object), System.Globalization.CultureInfo.CurrentCulture)
                Dim integer1 As Integer = Convert.ToInt32(CType(value1, Object), System.Globalization.CultureInfo.CurrentCulture)
                Dim integer2 As Integer = Convert.ToInt32(CType(value2, Object), System.Globalization.CultureInfo.CurrentCulture)
                Return BNBInteger(BNBType, intValue, integer1, Value1Inclusive, integer2, Value2Inclsuive)
            ElseIf valueType Is GetType(System.DateTime) Then
                Dim dateValue As Date = Convert.ToDateTime(CType(value, Object), System.Globalization.CultureInfo.CurrentCulture)
                Dim dateTime1 As Date = Convert.ToDateTime(CType(value1, Object), System.Globalization.CultureInfo.CurrentCulture)
                Dim dateTime2 As Date = Convert.ToDateTime(CType(value2, Object), System.Globalization.CultureInfo.CurrentCulture)
                Return BNBDateTime(BNBType, dateValue, dateTime1, Value1Inclusive, dateTime2, Value2Inclsuive)
            Else
                Throw New QVBException(My.Resources.ErrorUnknown)
            End If
        End Function

        ''' <summary>
        ''' Between ANDs a lower-bound check with an upper-bound check. NotBetween reverses both
        ''' directions and joins them with OR, so it is the exact complement of Between only when
        ''' both inclusive flags are flipped. And and Or do not short-circuit, so both comparisons
        ''' always run.
        ''' </summary>
        Private Shared Function BNBDouble(ByVal BNBType As BNBType, ByVal value As Double, ByVal value1 As Double, ByVal value1Inclusive As Boolean, ByVal value2 As Double, ByVal value2Inclsuive As Boolean) As Boolean
            Select Case BNBType
                Case BNBType.Between
                    Return (GTLTDouble(GTLTType.GreaterThan, value, value1, value1Inclusive) And GTLTDouble(GTLTType.LessThan, value, value2, value2Inclsuive))
                Case Else
                    Return (GTLTDouble(GTLTType.LessThan, value, value1, value1Inclusive) Or GTLTDouble(GTLTType.GreaterThan, value, value2, value2Inclsuive))
            End Select
        End Function

        ''' <summary>
        ''' Same combination as BNBDouble, on Int32 operands.
        ''' </summary>
        Private Shared Function BNBInteger(ByVal BNBType As BNBType, ByVal value As Integer, ByVal value1 As Integer, ByVal value1Inclusive As Boolean, ByVal value2 As Integer, ByVal value2Inclsuive As Boolean) As Boolean
            Select Case BNBType
                Case BNBType.Between
                    Return (GTLTInteger(GTLTType.GreaterThan, value, value1, value1Inclusive) And GTLTInteger(GTLTType.LessThan, value, value2, value2Inclsuive))
                Case Else
                    Return (GTLTInteger(GTLTType.LessThan, value, value1, value1Inclusive) Or GTLTInteger(GTLTType.GreaterThan, value, value2, value2Inclsuive))
            End Select
        End Function

        ''' <summary>
        ''' Same combination as BNBDouble, with the one-sided checks done by DateTime.Compare.
        ''' </summary>
        Private Shared Function BNBDateTime(ByVal BNBType As BNBType, ByVal value As Date, ByVal value1 As Date, ByVal value1Inclusive As Boolean, ByVal value2 As Date, ByVal value2Inclsuive As Boolean) As Boolean
            Select Case BNBType
                Case BNBType.Between
                    Return (GTLTDateTime(GTLTType.GreaterThan, value, value1, value1Inclusive) And GTLTDateTime(GTLTType.LessThan, value, value2, value2Inclsuive))
                Case Else
                    Return (GTLTDateTime(GTLTType.LessThan, value, value1, value1Inclusive) Or GTLTDateTime(GTLTType.GreaterThan, value, value2, value2Inclsuive))
            End Select
        End Function

        ''' <summary>
        ''' Single-bound form of the runtime-type switch in BNB. It accepts the same three types and
        ''' throws the same QVBException otherwise, so the two switches must change together.
        ''' </summary>
        Private Shared Function GTLT(Of T)(ByVal GTLTType As GTLTType, ByVal value As T, ByVal value1 As T, ByVal value1Inclusive As Boolean) As Boolean
            Dim p1Type As Type = value.GetType()
            If p1Type Is GetType(System.Double) Then
                Dim number As Double = Convert.ToDouble(CType(value, Object), System.Globalization.CultureInfo.CurrentCulture)
                Dim number1 As Double = Convert.ToDouble(CType(value1, Object), System.Globalization.CultureInfo.CurrentCulture)
                Return GTLTDouble(GTLTType, number, number1, value1Inclusive)
            ElseIf p1Type Is GetType(System.Int32) Then
                Dim intValue As Integer = Convert.ToInt32(CType(value, Object), System.Globalization.CultureInfo.CurrentCulture)
                Dim integer1 As Integer = Convert.ToInt32(CType(value1, Object), System.Globalization.CultureInfo.CurrentCulture)
                Return GTLTInteger(GTLTType, intValue, integer1, value1Inclusive)
            ElseIf p1Type Is GetType(System.DateTime) Then
                Dim dateValue As DateTime = Convert.ToDateTime(CType(value, Object), System.Globalization.CultureInfo.CurrentCulture)
                Dim dateTime1 As DateTime = Convert.ToDateTime(CType(value1, Object), System.Globalization.CultureInfo.CurrentCulture)
                Return GTLTDateTime(GTLTType, dateValue, dateTime1, value1Inclusive)
            Else
                Throw New QVBException(My.Resources.ErrorUnknown)
            End If
        End Function

        ''' <summary>
        ''' The inclusive flag turns the strict comparison into its or-equal form. With value 3 and
        ''' value1 3, GreaterThan returns True only when value1Inclusive is set.
        ''' </summary>
        Private Shared Function GTLTDouble(ByVal GTLTType As GTLTType, ByVal value As Double, ByVal value1 As Double, ByVal value1Inclusive As Boolean) As Boolean
            Select Case GTLTType
                Case GTLTType.GreaterThan
                    If value1Inclusive Then
                        Return value >= value1
                    Else
                        Return value > value1
                    End If
                Case Else
                    If value1Inclusive Then
                        Return value <= value1
                    Else
                        Return value < value1
                    End If
            End Select
        End Function

        Private Shared Function GTLTInteger(ByVal GTLTType As GTLTType, ByVal value As Integer, ByVal value1 As Integer, ByVal value1Inclusive As Boolean) As Boolean
            Select Case GTLTType
                Case GTLTType.GreaterThan
                    If value1Inclusive Then
                        Return value >= value1
                    Else
                        Return value > value1
                    End If
                Case Else
                    If value1Inclusive Then
                        Return value <= value1
                    Else
                        Return value < value1
                    End If
            End Select
        End Function

        ''' <summary>
        ''' DateTime.Compare orders by Ticks alone, so two values that differ only in Kind compare
        ''' as equal.
        ''' </summary>
        Private Shared Function GTLTDateTime(ByVal GTLTType As GTLTType, ByVal value As Date, ByVal value1 As Date, ByVal value1Inclusive As Boolean) As Boolean
            Select Case GTLTType
                Case GTLTType.GreaterThan
                    If value1Inclusive Then
                        Return DateTime.Compare(value, value1) >= 0
                    Else
                        Return DateTime.Compare(value, value1) > 0
                    End If
                Case Else
                    If value1Inclusive Then
                        Return DateTime.Compare(value, value1) <= 0
                    Else
                        Return DateTime.Compare(value, value1) < 0
                    End If
            End Select
        End Function

        ''' <summary>
        ''' Reports only whether the text parses; the parsed output is discarded. The TryParse calls
        ''' pass no provider, so number and date parsing reads the current culture. Date, DateTime
        ''' and Time share one DateTime parse, so a time-only string also satisfies Date. For
        ''' example, "3.5" fails WholeNumber but passes DecimalNumber.
        ''' </summary>
        Private Shared Function MBMNB(ByVal text As String, ByVal validationType As ValidationEntryType) As Boolean
            Dim outBool As Boolean
            Dim outDouble As Double
            Dim outDate As DateTime
            Dim outInt As Integer
            Dim leftOver As Boolean

            Select Case validationType
                Case ValidationEntryType.BooleanValue
                    leftOver = Boolean.TryParse(text, outBool)
                Case ValidationEntryType.Date, ValidationEntryType.DateTime, ValidationEntryType.Time
                    leftOver = DateTime.TryParse(text, outDate)
                Case ValidationEntryType.DecimalNumber
                    leftOver = Double.TryParse(text, outDouble)
                Case ValidationEntryType.WholeNumber
                    leftOver = Integer.TryParse(text, outInt)
                Case Else
                    leftOver = True
            End Select

            Return leftOver
        End Function

        ''' <summary>
        ''' Builds a suffix naming which of the cell and sheet validation switches are off. When
        ''' both are on, it returns an empty string.
        ''' </summary>
        Friend Shared Function ValidationState(ByVal cellValidation As Boolean, ByVal sheetValidation As Boolean) As String
            If Not cellValidation And Not sheetValidation Then
                Return " (Sheet & Cell Disabled)"
            ElseIf Not cellValidation And sheetValidation Then
                Return " (Cell Disabled)"
            ElseIf cellValidation And Not sheetValidation Then
                Return " (Sheet Disabled)"
            Else
                Return ""
            End If
        End Function

    End Class

End Namespace
