' Modal dialog that edits one SheetModel.ValidationRule: ShowMe loads the rule into the controls
' through Setup, shows the form, and reports whether OK completed. Nearly every control event
' funnels into UpdateButtons, which re-filters the dependent combo boxes (value type, then entry
' type, then criteria), shows or hides the value inputs, copies the current choices into the rule
' and redraws the generated error text and the live evaluation of the rule against its cell. The
' flags mInSetup and mInUpdateButtons stop that handler from running during loading or from
' re-entering itself when it changes the combos. On OK, ValidateMe checks the range order,
' UpdateObjects writes the final values into the rule, and mStopClose keeps the form open when
' validation fails.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System
Imports System.Math
Imports System.Xml
Imports TelreTro.QVBOB
Imports System.Globalization

<TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.SafeWithCaution)> _
Public Class ValidationRuleEditor

#Region " Windows look and feel code"

    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Blocks in ShowDialog until the form closes, then answers with OkPressed, which only DoOK
    ''' sets after ValidateMe and UpdateObjects have run. While the dialog is open the rule is
    ''' worked on through mValidationRule, since UpdateErrorText writes the control values into it
    ''' on each update; asNew only picks the window title in Setup.
    ''' </summary>
    Public Function ShowMe(ByVal validationRule As SheetModel.ValidationRule, ByVal asNew As Boolean) As Boolean
        mValidationRule = validationRule
        Setup(asNew)
        ShowDialog()
        If OkPressed Then
            validationRule = mValidationRule
            Return True
        Else
            validationRule = Nothing
            Return False
        End If
    End Function

#End Region


#Region " Code "

    ''' <summary>
    ''' Stays False when the form is closed any way other than through DoOK, so ShowMe returns False
    ''' for Cancel or the window's close box.
    ''' </summary>
    Private OkPressed As Boolean = False
    ''' <summary>
    ''' Set by DoOK when validation fails; the next FormClosing event reads it, cancels that one
    ''' close and clears it.
    ''' </summary>
    Private mStopClose As Boolean = False
    ''' <summary>
    ''' The rule under edit; Setup reads it, UpdateErrorText and UpdateObjects write into it, and
    ''' UpdateEvaluation calls its Validate to show the result.
    ''' </summary>
    Dim mValidationRule As SheetModel.ValidationRule

    ''' <summary>
    ''' True while Setup fills the controls, so the change events it triggers do not run
    ''' UpdateButtons against half-loaded combos; Setup calls UpdateButtons once itself when done.
    ''' </summary>
    Private mInSetup As Boolean = False
    ''' <summary>
    ''' Re-entrancy guard: UpdateButtons refills combos and rewrites txtErrorText, which raise
    ''' events that call UpdateButtons again; this flag makes those nested calls return at once.
    ''' </summary>
    Private mInUpdateButtons As Boolean = False

#Region "Properties"
    '''''''''''''''''''''''''''''''''''''''''''''mCustomErrorText
    Private mCustomErrorText As String = ""

#End Region

    ''' <summary>
    ''' Each combo is first filled with the full enum list so that assigning .Text can select the
    ''' rule's stored value; UpdateButtons then narrows those lists to the choices valid for the
    ''' loaded value type.
    ''' </summary>
    Private Sub Setup(ByVal AsNew As Boolean)
        mInSetup = True
        If (AsNew) Then
            Me.Text = My.Resources.NewValidationRule
        Else
            Me.Text = My.Resources.EditValidationRule
        End If

        With mValidationRule
            txtCellLocation.Text = .CellLocation
            ' OrderKey is shown one-based, so a stored 0 appears as 1; invariant culture formats
            ' it the same on every machine.
            txtOrderKey.Text = (.OrderKey + 1).ToString(CultureInfo.InvariantCulture)
            cmbValidationType.Items.Clear()
            cmbValidationType.Items.Add(SheetModel.ValidationEntryType.WholeNumber.ToString)
            cmbValidationType.Items.Add(SheetModel.ValidationEntryType.DecimalNumber.ToString)
            cmbValidationType.Items.Add(SheetModel.ValidationEntryType.BooleanValue.ToString)
            cmbValidationType.Items.Add(SheetModel.ValidationEntryType.DateTime.ToString)
            cmbValidationType.Items.Add(SheetModel.ValidationEntryType.Date.ToString)
            cmbValidationType.Items.Add(SheetModel.ValidationEntryType.Time.ToString)
            cmbValidationType.Items.Add(SheetModel.ValidationEntryType.Text.ToString)
            cmbValidationType.Items.Add(SheetModel.ValidationEntryType.TextLength.ToString)
            cmbValidationType.Text = .ValidationEntry.ToString

            cmbValueType.Items.Clear()
            cmbValueType.Items.Add(SheetModel.ValidationValueType.BooleanValue.ToString)
            cmbValueType.Items.Add(SheetModel.ValidationValueType.CurrentUnitsValue.ToString)
            cmbValueType.Items.Add(SheetModel.ValidationValueType.DateTimeValue.ToString)
            cmbValueType.Items.Add(SheetModel.ValidationValueType.MetricValue.ToString)
            cmbValueType.Items.Add(SheetModel.ValidationValueType.NumericValue.ToString)
            cmbValueType.Items.Add(SheetModel.ValidationValueType.Text.ToString)
            cmbValueType.Items.Add(SheetModel.ValidationValueType.USEnglishValue.ToString)
            cmbValueType.Text = .ValidationValue.ToString

            cmbCriteria.Items.Clear()
            cmbCriteria.Items.Add(SheetModel.CriteriaType.MustBe.ToString)
            cmbCriteria.Items.Add(SheetModel.CriteriaType.MustNotBe.ToString)
            cmbCriteria.Items.Add(SheetModel.CriteriaType.Between.ToString)
            cmbCriteria.Items.Add(SheetModel.CriteriaType.NotBetween.ToString)
            cmbCriteria.Items.Add(SheetModel.CriteriaType.EqualTo.ToString)
            cmbCriteria.Items.Add(SheetModel.CriteriaType.NotEqualTo.ToString)
            cmbCriteria.Items.Add(SheetModel.CriteriaType.GreaterThan.ToString)
            cmbCriteria.Items.Add(SheetModel.CriteriaType.LessThan.ToString)
            cmbCriteria.Text = .Criteria.ToString

            cmbStopType.Items.Clear()
            cmbStopType.Items.Add(SheetModel.StopOnType.OnFalse.ToString)
            cmbStopType.Items.Add(SheetModel.StopOnType.OnTrue.ToString)
            cmbStopType.Text = .StopOn.ToString

            txtValue1.Text = .Value1
            txtValue2.Text = .Value2
            chkInclusive1.Checked = .Value1Inclusive
            chkInclusive2.Checked = .Value2Inclusive

            ' Kept in the field rather than the text box; if setting chkCustomError next turns the
            ' box on, its CheckedChanged handler copies this text into txtErrorText.
            mCustomErrorText = .CustomErrorText
            chkCustomError.Checked = .CustomError

            ' Seeds the evaluation box with the raw cell text; the UpdateButtons call below
            ' normally replaces it with the full evaluation.
            txtEvaluation.Text = mValidationRule.MyCell.Text

        End With
        mInSetup = False

        ' mInSetup is cleared first so this call actually runs and applies filtering, visibility
        ' and the OK state to the loaded values.
        UpdateButtons()

    End Sub

    ''' <summary>
    ''' Central refresh run after every edit. Order matters: the value type is read first because it
    ''' limits the entry types, and entry type plus value type limit the criteria, so each combo is
    ''' refilled before the next is parsed. It then shows only the inputs the criteria needs and
    ''' enables OK only when every visible value box and, if chosen, the custom error text are
    ''' non-blank.
    ''' </summary>
    Private Sub UpdateButtons()
        Dim showValue1 As Boolean = True
        Dim showValue2 As Boolean = True
        Dim canOK As Boolean = True

        If mInSetup Then
            Return
        End If
        If mInUpdateButtons Then
            Return
        End If
        mInUpdateButtons = True

        'Get values of current selected validation value type
        Dim valueType As SheetModel.ValidationValueType _
            = CommonFunctions.ParseEnum(Of SheetModel.ValidationValueType)(cmbValueType.Text)

        ' May change cmbValidationType.Text when the old entry type is not allowed for this value
        ' type, which is why the entry type is parsed only after this call.
        UpdateValidationTypeCombo(valueType)

        'Get values of current selected validation type
        Dim validationType As SheetModel.ValidationEntryType _
            = CommonFunctions.ParseEnum(Of SheetModel.ValidationEntryType)(cmbValidationType.Text)

        UpdateCriteriaCombo(valueType, validationType)

        'Get values of current selected criteria and stop-type
        Dim validationCriteria As SheetModel.CriteriaType _
            = CommonFunctions.ParseEnum(Of SheetModel.CriteriaType)(cmbCriteria.Text)
        Dim stopType As SheetModel.StopOnType _
            = CommonFunctions.ParseEnum(Of SheetModel.StopOnType)(cmbStopType.Text)

        'Set labels and default options
        lblValue1.Text = SheetModel.ValidationRule.Value1LabelName(validationCriteria)
        chkInclusive1.Text = SheetModel.ValidationRule.Value1CheckName(validationType, validationCriteria)

        ' Criteria decide how many values are needed: MustBe and MustNotBe need none, GreaterThan
        ' and LessThan need one, Between and NotBetween need two, and any other criterion, such as
        ' EqualTo or NotEqualTo, needs one.
        Select Case validationCriteria
            Case SheetModel.CriteriaType.MustBe, _
                 SheetModel.CriteriaType.MustNotBe
                showValue1 = False
                showValue2 = False
            Case SheetModel.CriteriaType.GreaterThan, SheetModel.CriteriaType.LessThan
                showValue2 = False
            Case SheetModel.CriteriaType.Between, SheetModel.CriteriaType.NotBetween
                'No changes
            Case Else
                showValue2 = False
        End Select

        lblValue1.Visible = showValue1
        txtValue1.Visible = showValue1
        ' The first inclusive box is hidden for EqualTo and NotEqualTo unless the entry type is
        ' Text; for example EqualTo on WholeNumber shows txtValue1 but no check box.
        If (validationCriteria = SheetModel.CriteriaType.EqualTo _
        Or validationCriteria = SheetModel.CriteriaType.NotEqualTo) _
        And validationType <> SheetModel.ValidationEntryType.Text Then
            chkInclusive1.Visible = False
        Else
            chkInclusive1.Visible = showValue1
        End If
        lblValue2.Visible = showValue2
        txtValue2.Visible = showValue2
        chkInclusive2.Visible = showValue2

        'Update control properties
        If txtValue1.Visible And txtValue1.Text.Trim = "" Then canOK = False
        If txtValue2.Visible And txtValue2.Text.Trim = "" Then canOK = False

        ' UpdateErrorText must run first: it copies the current choices into mValidationRule, and
        ' UpdateEvaluation then calls Validate on that updated rule.
        UpdateErrorText(validationType, valueType, validationCriteria, stopType)
        UpdateEvaluation(validationType, valueType)

        If chkCustomError.Checked And txtErrorText.Text.Trim = "" Then canOK = False

        cmdOK.Enabled = canOK
        mInUpdateButtons = False
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''UpdateValidationTypeCombo
    Private Sub UpdateValidationTypeCombo( _
        ByVal valueType As SheetModel.ValidationValueType)

        ' Rebuilds the entry-type list from GetValidationChoices for the value type, keeps the
        ' previous choice when still listed, otherwise picks DefaultValidationType when listed,
        ' otherwise the first item. Example: switching value type so that WholeNumber is no longer
        ' offered selects that type's default instead.
        Dim textA As String
        With cmbValidationType
            ' Read before Items.Clear, which can wipe the shown selection.
            textA = .Text.Trim

            'Insert valid validation entries
            .Items.Clear()
            For Each m As SheetModel.ValidationEntryType In SheetModel.ValidationRule.GetValidationChoices(valueType)
                .Items.Add(m.ToString)
            Next
            If .Items.Contains(textA) Then
                .Text = textA
            ElseIf .Items.Contains(SheetModel.ValidationRule.DefaultValidationType(valueType).ToString) Then
                .Text = SheetModel.ValidationRule.DefaultValidationType(valueType).ToString
            Else
                ' Changing the selection raises SelectedIndexChanged, whose UpdateButtons call
                ' returns at once because mInUpdateButtons is set.
                .SelectedIndex = 0
            End If
        End With
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''UpdateCriteriaCombo
    Private Sub UpdateCriteriaCombo( _
        ByVal valueType As SheetModel.ValidationValueType, _
        ByVal validationType As SheetModel.ValidationEntryType)

        ' Same keep-or-fallback scheme for criteria drawn from GetCriteriaChoices, but with no
        ' default step: a criterion no longer allowed is replaced by the first listed one.
        Dim textA As String
        With cmbCriteria
            textA = .Text.Trim

            'Insert valid validation criteria
            .Items.Clear()
            For Each m As SheetModel.CriteriaType In SheetModel.ValidationRule.GetCriteriaChoices(valueType, validationType)
                .Items.Add(m.ToString)
            Next
            If .Items.Contains(textA) Then
                .Text = textA
            Else
                .SelectedIndex = 0
            End If
        End With
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''UpdateErrorText
    Private Sub UpdateErrorText( _
        ByVal validationType As SheetModel.ValidationEntryType, _
        ByVal valueType As SheetModel.ValidationValueType, _
        ByVal validationCriteria As SheetModel.CriteriaType, _
        ByVal StopType As SheetModel.StopOnType)

        ' Besides the error text, this copies every current control value into the rule, trimmed,
        ' so the generated message and the evaluation reflect unsaved edits. With custom error off
        ' the box is locked and shows GetErrorText; its TextChanged handler then leaves
        ' mCustomErrorText alone because the check box is unchecked.
        With mValidationRule
            .ValidationEntry = validationType
            .ValidationValue = valueType
            .Criteria = validationCriteria
            .StopOn = StopType
            .Value1 = txtValue1.Text.Trim
            .Value1Inclusive = chkInclusive1.Checked
            .Value2 = txtValue2.Text.Trim
            .Value2Inclusive = chkInclusive2.Checked
            .CustomError = chkCustomError.Checked
            If chkCustomError.Checked = True Then
                txtErrorText.ReadOnly = False
            Else
                txtErrorText.ReadOnly = True
                txtErrorText.Text = .GetErrorText()
            End If
        End With
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''UpdateEvaluation
    Private Sub UpdateEvaluation( _
        ByVal validationType As SheetModel.ValidationEntryType, _
        ByVal valueType As SheetModel.ValidationValueType)

        ' Builds the live preview: ValueA is the cell's value as read and ValueB that value
        ' converted to the entry type, filled by GetTextValues for text-valued rules and by
        ' GetNonTextValues otherwise. Four resource templates form the lines; the entry-type line
        ' is added only when that type is not the default for the value type.
        Dim ValueA As String = ""
        Dim ValueB As String = ""
        Try

            With mValidationRule

                If valueType = SheetModel.ValidationValueType.Text Then
                    GetTextValues(validationType, ValueA, ValueB)
                Else
                    GetNonTextValues(validationType, valueType, ValueA, ValueB)
                End If

                ' vbNewLine is passed as a format argument so each template can end its own line;
                ' the Trim below removes the trailing break.
                Dim retValue As String = String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.ValidationText1, .MyCell.Location, valueType.ToString, ValueA, vbNewLine)
                If Not SheetModel.ValidationRule.IsDefaultValidationType(valueType, validationType) Then
                    retValue &= String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.ValidationText2, validationType.ToString, ValueB, vbNewLine)
                End If
                retValue &= String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.ValidationText3, .Validate().ToString, vbNewLine)

                ' SOT carries the negation marker when the result does not match the stop setting:
                ' OnTrue with Validate False, or OnFalse with Validate True; for example StopOn
                ' OnFalse with Validate True gives the marker text.
                Dim SOT As String = ""
                If (.StopOn = SheetModel.StopOnType.OnTrue And .Validate() = False) _
                OrElse (.StopOn = SheetModel.StopOnType.OnFalse And .Validate() = True) Then
                    SOT = My.Resources.ValidationTextNot
                End If

                retValue &= String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.ValidationText4, .StopOn.ToString, SOT)
                retValue = retValue.Trim
                txtEvaluation.Text = retValue
            End With
        Catch ex As Exception
            ' Errors go to a message box instead of propagating, because this runs from change
            ' events on every keystroke.
            CommonFunctions.ErrorBox(Me.Text, ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Tries to parse the cell text as the entry type and formats a parsed value through
    ''' ValueFormattedText. A fresh GUID string marks ValueB as not yet set, so a failed parse ends
    ''' as "Not a" plus the type name; for example cell text abc with WholeNumber fails
    ''' Double.TryParse and gives Not a WholeNumber.
    ''' </summary>
    Private Sub GetTextValues( _
        ByVal validationType As SheetModel.ValidationEntryType, _
        ByRef ValueA As String, _
        ByRef ValueB As String)
        'Parse text value to evaluated type and compare result to default
        Dim identifier As String = (Guid.NewGuid()).ToString
        With mValidationRule
            ValueA = CommonFunctions.ReduceText(.MyCell.Text, 25)
            ValueB = identifier
            Select Case validationType
                Case SheetModel.ValidationEntryType.BooleanValue
                    Dim boolValue As Boolean
                    If Boolean.TryParse(.MyCell.Text, boolValue) Then
                        ValueB = .ValueFormattedText(Of Boolean)(boolValue)
                    End If
                Case SheetModel.ValidationEntryType.DateTime, SheetModel.ValidationEntryType.Date, SheetModel.ValidationEntryType.Time
                    Dim dateValue As DateTime
                    ' NoCurrentDateDefault gives a time-only string the default date instead of
                    ' today's, and the current culture decides day and month order. Date and Time
                    ' then also require date-only or time-only text, while DateTime accepts
                    ' either.
                    If DateTime.TryParse( _
                    .MyCell.Text, _
                    System.Globalization.CultureInfo.CurrentCulture, _
                    System.Globalization.DateTimeStyles.NoCurrentDateDefault, _
                    dateValue) Then
                        Select Case validationType
                            Case SheetModel.ValidationEntryType.Date
                                If CommonFunctions.IsDateOnly(.MyCell.Text) Then
                                    ValueB = .ValueFormattedText(Of DateTime)(dateValue)
                                End If
                            Case SheetModel.ValidationEntryType.Time
                                If CommonFunctions.IsTimeOnly(.MyCell.Text) Then
                                    ValueB = .ValueFormattedText(Of DateTime)(dateValue)
                                End If
                            Case Else
                                ValueB = .ValueFormattedText(Of DateTime)(dateValue)
                        End Select
                    End If
                Case SheetModel.ValidationEntryType.WholeNumber, SheetModel.ValidationEntryType.DecimalNumber
                    Dim numberValue As Double
                    ' WholeNumber is parsed as Double as well, so text such as 2.5 still counts as
                    ' parsed here in a culture using the point as decimal separator.
                    If Double.TryParse(.MyCell.Text, numberValue) Then
                        ValueB = .ValueFormattedText(Of Double)(numberValue)
                    End If
                Case SheetModel.ValidationEntryType.TextLength
                    Dim cellText As String = .MyCell.Text
                    ' Text length always yields a count, so this case never reports a failed
                    ' parse.
                    ValueB = cellText.Length.ToString(System.Globalization.CultureInfo.CurrentCulture)
                Case Else
                    'SheetModel.ValidationEntryType.Text
                    Dim cellText As String = .MyCell.Text
                    ' Plain Text shows the quoted cell text and sets ValueB to empty, so the
                    ' sentinel check below cannot match.
                    ValueA = """" + CommonFunctions.ReduceText(cellText, 25) + """"
                    ValueB = ""
            End Select
            If ValueB = identifier Then
                ValueB = "Not a " + validationType.ToString
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reads the cell's already-typed values instead of parsing its text, so there is no failure
    ''' marker here; ValueA is the typed value in the current culture and ValueB the rule's
    ''' formatted version of it.
    ''' </summary>
    Private Sub GetNonTextValues( _
        ByVal validationType As SheetModel.ValidationEntryType, _
        ByVal valueType As SheetModel.ValidationValueType, _
        ByRef ValueA As String, _
        ByRef ValueB As String)
        'Get current value and compare result to default
        With mValidationRule
            Select Case validationType
                Case SheetModel.ValidationEntryType.BooleanValue
                    Dim boolValue As Boolean = .MyCell.BooleanValue
                    ValueA = boolValue.ToString
                    ValueB = .ValueFormattedText(Of Boolean)(boolValue)
                Case SheetModel.ValidationEntryType.DateTime, SheetModel.ValidationEntryType.Date, SheetModel.ValidationEntryType.Time
                    Dim dateValue As DateTime = .MyCell.DateTimeValue
                    ValueA = dateValue.ToString(System.Globalization.CultureInfo.CurrentCulture)
                    ValueB = .ValueFormattedText(Of DateTime)(dateValue)
                Case SheetModel.ValidationEntryType.WholeNumber, SheetModel.ValidationEntryType.DecimalNumber
                    Dim numberValue As Double
                    ' The number comes from the cell property matching the value type, so one cell
                    ' can give different figures for current, metric or US English units;
                    ' NumericValue and any other value type read NumericValue.
                    Select Case valueType
                        Case SheetModel.ValidationValueType.CurrentUnitsValue
                            numberValue = .MyCell.CurrentUnitsValue
                        Case SheetModel.ValidationValueType.MetricValue
                            numberValue = .MyCell.MetricValue
                        Case SheetModel.ValidationValueType.USEnglishValue
                            numberValue = .MyCell.USEnglishValue
                        Case Else
                            'SheetModel.ValidationValueType.NumericValue
                            numberValue = .MyCell.NumericValue
                    End Select
                    ValueA = numberValue.ToString(System.Globalization.CultureInfo.CurrentCulture)
                    ValueB = .ValueFormattedText(Of Double)(numberValue)
                Case SheetModel.ValidationEntryType.TextLength
                    Dim cellText As String = .MyCell.Text
                    ValueA = CommonFunctions.ReduceText(cellText, 25)
                    ValueB = cellText.Length.ToString(System.Globalization.CultureInfo.CurrentCulture)
                Case Else
                    'SheetModel.ValidationEntryType.Text
                    Dim cellText As String = .MyCell.Text
                    ValueA = CommonFunctions.ReduceText(cellText, 25)
                    ValueB = ""
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Refreshes the rule from the controls through UpdateButtons, then, for Between and NotBetween
    ''' only, checks that the first value lies below the second. A first value equal to or above the
    ''' second asks the user; Cancel throws, and any exception, including one from reading the
    ''' values, returns False so the dialog stays open.
    ''' </summary>
    Private Function ValidateMe() As Boolean
        Try
            UpdateButtons()

            'Test for min and max values out of range
            'We only worry about this when the criteria is between or not between
            With mValidationRule
                Select Case .Criteria
                    Case SheetModel.CriteriaType.Between, SheetModel.CriteriaType.NotBetween
                        Select Case .ValidationValue
                            Case SheetModel.ValidationValueType.DateTimeValue
                                ' Equal values also prompt, since Compare returns 0; for example
                                ' the same date in both boxes triggers the warning.
                                If DateTime.Compare(.Value1DateTimeValue, .Value2DateTimeValue) >= 0 Then
                                    If Not Value2LooksLess() Then
                                        Throw New QVBException(My.Resources.ErrorValidationCanceled)
                                    End If
                                End If
                            Case SheetModel.ValidationValueType.CurrentUnitsValue, _
                            SheetModel.ValidationValueType.MetricValue, _
                            SheetModel.ValidationValueType.NumericValue, _
                            SheetModel.ValidationValueType.USEnglishValue
                                If .Value1NumericValue >= .Value2NumericValue Then
                                    If Not Value2LooksLess() Then
                                        Throw New QVBException(My.Resources.ErrorValidationCanceled)
                                    End If
                                End If
                            ' Text rules only have an order to check when measuring length, where
                            ' both values are lengths.
                            Case SheetModel.ValidationValueType.Text
                                If .ValidationEntry = SheetModel.ValidationEntryType.TextLength Then
                                    If .Value1NumericValue >= .Value2NumericValue Then
                                        If Not Value2LooksLess() Then
                                            Throw New QVBException(My.Resources.ErrorValidationCanceled)
                                        End If
                                    End If
                                End If
                        End Select
                    Case Else
                        'Do nothing
                End Select

            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Warns that the minimum is not below the maximum and returns True only when the user picks OK
    ''' to keep the rule as it is; Cancel or any other answer returns False.
    ''' </summary>
    Private Function Value2LooksLess() As Boolean
        Dim msg As String = "The setting for Minimum value appeares to be greater than or equal to the setting for Maximum value.  Your validation may not work correctly"
        Dim ans = CommonFunctions.MessageBox2(Me.Text, msg, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, "", "Continue?")
        If ans = System.Windows.Forms.DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Final write of the controls into the rule on OK. Values whose boxes are hidden are stored as
    ''' empty strings with Inclusive forced True, so leftovers from an earlier criterion are not
    ''' saved; the custom error text is saved trimmed even when custom error is off.
    ''' </summary>
    Private Sub UpdateObjects()
        'Get values of current selected criteria and stop-type
        With mValidationRule
            Dim validationType As SheetModel.ValidationEntryType _
                = CommonFunctions.ParseEnum(Of SheetModel.ValidationEntryType)(cmbValidationType.Text)
            .ValidationEntry = validationType

            Dim valueType As SheetModel.ValidationValueType _
                = CommonFunctions.ParseEnum(Of SheetModel.ValidationValueType)(cmbValueType.Text)
            .ValidationValue = valueType

            Dim validationCriteria As SheetModel.CriteriaType _
                = CommonFunctions.ParseEnum(Of SheetModel.CriteriaType)(cmbCriteria.Text)
            .Criteria = validationCriteria

            Dim stopTypeEnum As SheetModel.StopOnType _
                = CommonFunctions.ParseEnum(Of SheetModel.StopOnType)(cmbStopType.Text)
            .StopOn = stopTypeEnum

            If txtValue1.Visible Then
                .Value1 = txtValue1.Text.Trim
                ' When the check box is hidden, as for EqualTo or NotEqualTo on a non-Text type,
                ' the first value is stored as inclusive.
                If chkInclusive1.Visible Then
                    .Value1Inclusive = chkInclusive1.Checked
                Else
                    .Value1Inclusive = True
                End If
            Else
                .Value1 = ""
                .Value1Inclusive = True
            End If


            If txtValue2.Visible Then
                .Value2 = txtValue2.Text.Trim
                .Value2Inclusive = chkInclusive2.Checked
            Else
                .Value2 = ""
                .Value2Inclusive = True
            End If


            .CustomError = chkCustomError.Checked
            .CustomErrorText = mCustomErrorText.Trim
        End With
    End Sub

    ''' <summary>
    ''' OkPressed is set only after validation and the final write succeed; otherwise mStopClose
    ''' tells FormClosing to cancel a close that may follow the click.
    ''' </summary>
    Private Sub DoOK()
        If ValidateMe() Then
            'Update values
            UpdateObjects()
            OkPressed = True
            Me.Close()

        Else
            mStopClose = True
        End If
    End Sub

#Region "UI"

    Private Sub GroupBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles gbValidation.Enter

    End Sub

    ''' <summary>
    ''' Every input change handler below reruns UpdateButtons to refresh filtering, visibility, the
    ''' preview and the OK state.
    ''' </summary>
    Private Sub txtCellLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCellLocation.TextChanged
        UpdateButtons()
    End Sub

    Private Sub cmbValidationType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbValidationType.SelectedIndexChanged
        UpdateButtons()
    End Sub

    Private Sub cmbStopType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStopType.SelectedIndexChanged
        UpdateButtons()
    End Sub

    Private Sub cmbValidationCriteria_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCriteria.SelectedIndexChanged
        UpdateButtons()
    End Sub

    Private Sub txtValue1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtValue1.TextChanged
        UpdateButtons()
    End Sub

    Private Sub chkInclusive1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInclusive1.CheckedChanged
        UpdateButtons()
    End Sub

    Private Sub txtValue2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtValue2.TextChanged
        UpdateButtons()
    End Sub

    Private Sub chkInclusive2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInclusive2.CheckedChanged
        UpdateButtons()
    End Sub

    ''' <summary>
    ''' Only text entered while custom error is on is stored; while the box is locked it holds
    ''' generated text, which must not overwrite the saved custom message.
    ''' </summary>
    Private Sub txtErrorText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtErrorText.TextChanged
        If chkCustomError.Checked Then
            mCustomErrorText = txtErrorText.Text
        End If
        UpdateButtons()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        DoOK()
    End Sub


    ''' <summary>
    ''' Checking the box restores the saved custom text before UpdateButtons unlocks it; unchecking
    ''' leaves the box to UpdateButtons, which fills it with the generated message.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomError.CheckedChanged
        If chkCustomError.Checked Then
            txtErrorText.Text = mCustomErrorText
        End If
        UpdateButtons()
    End Sub

    Private Sub cmbValueType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbValueType.SelectedIndexChanged
        UpdateButtons()
    End Sub

    ''' <summary>
    ''' Cancels exactly one close after a failed OK and resets the flag, so a later Cancel or close
    ''' box still closes the form.
    ''' </summary>
    Private Sub frmValidationRuleEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mStopClose Then
            mStopClose = False
            e.Cancel = True
        End If
    End Sub

#End Region

#End Region

End Class
