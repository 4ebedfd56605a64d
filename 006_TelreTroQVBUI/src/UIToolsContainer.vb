' Shows one modal dialog that acts as a message box, a text or numeric prompt, a single- or
' multi-choice checklist, or a text editor or viewer, chosen by the ToolsType of the UIToolsBase
' it is given. ShowMe stores that settings object, and Setup shows only the matching panel and
' moves the buttons into place. While the dialog is open, the text-change and item-check events
' call UpdateButtons so OK is enabled only when there is something to accept. OK runs Accept,
' which validates input types through ValidateMe and writes the answer into mResult before
' closing; Cancel and No write fixed words instead. ShowMe returns mResult once the dialog closes,
' so that string is the dialog's only output.
Imports TelreTro.QVB.Common
Imports System.Globalization
Imports System.Reflection
Imports TelreTro.QVB.UI.UIToolsBase
Imports System.Windows.Forms

Friend Class UIToolsContainer

    '----------------------------------------------------------------------------------------------------------------
    ' - The magic as it may is on the UIToolsBase

    Private mResult As String = "CANCEL"
    ''' <summary>
    ''' ShowMe sets this, and Setup, UpdateButtons, ValidateMe and Accept all read it, so ShowMe
    ''' must run before any of them.
    ''' </summary>
    Private mUIToolsBase As UIToolsBase

    Friend Function ShowMe(ByVal uiToolsBase As UIToolsBase) As String
        mUIToolsBase = uiToolsBase
        Icon = mUIToolsBase.TitleIcon

        ' Setup the display
        Setup()

        ' ShowDialog blocks until a handler calls Close or the window is closed, so mResult is
        ' settled by the time it is returned below.
        ShowDialog()

        ' Return the mResult string if OK is pushed
        Return mResult

    End Function

    Private Sub Setup()

        With mUIToolsBase
            ' The designer positions of the three buttons are captured before anything moves, so
            ' each case can put buttons into each other's places. For a warning, for example,
            ' Cancel takes OK's spot and OK takes Cancel's.
            Dim posA As Point = New Point(cmdAccept.Left, cmdAccept.Top)
            Dim posC As Point = New Point(cmdCancel.Left, cmdCancel.Top)
            Dim posN As Point = New Point(cmdNo.Left, cmdNo.Top)

            ' Make sure we only display whats necessary
            Select Case .ToolsType
                Case UIToolsBase.UIToolsType.ErrorMessage, UIToolsBase.UIToolsType.InfoMessage, _
                     UIToolsBase.UIToolsType.WarningMessage, UIToolsBase.UIToolsType.ConfirmationMessage
                    RemovePanels("pnlMessage")
                    ' The icon is looked up in imgList by the IconName key.
                    lblMessageIcon.Image = imgList.Images.Item(.IconName)

                    If .ToolsType = UIToolsBase.UIToolsType.WarningMessage Then
                        Text = My.Resources.Resources.WarningMessage
                        cmdCancel.Visible = True
                        cmdCancel.Location = posA
                        cmdAccept.Text = My.Resources.Resources.Ok
                        cmdAccept.Location = posC
                    ElseIf .ToolsType = UIToolsBase.UIToolsType.ConfirmationMessage Then
                        Text = My.Resources.Resources.ConfirmationMessage
                        cmdCancel.Visible = True
                        cmdCancel.Location = posA
                        cmdNo.Visible = True
                        ' For a confirmation the three buttons rotate: Cancel goes to OK's spot,
                        ' No to Cancel's and Yes (cmdAccept) to No's.
                        cmdNo.Location = posC
                        cmdAccept.Text = My.Resources.Resources.Yes
                        cmdAccept.Location = posN
                    ElseIf .ToolsType = UIToolsBase.UIToolsType.ErrorMessage Then
                        Text = My.Resources.Resources.ErrorMessage1
                        cmdAccept.Text = My.Resources.Resources.Ok
                    Else
                        Text = My.Resources.Resources.InformationMessage
                        cmdAccept.Text = My.Resources.Resources.Ok
                    End If
                    txtMessageText.BackColor = SystemColors.Control
                    txtMessageText.Text = .Text1

                Case UIToolsBase.UIToolsType.TextInput, UIToolsBase.UIToolsType.NumericInput
                    RemovePanels("pnlInput")

                    ' Setup the box
                    cmdCancel.Visible = True
                    cmdCancel.Location = posA
                    cmdAccept.Text = My.Resources.Resources.Ok
                    cmdAccept.Location = posC

                    txtInputText.Text = .Text1
                    txtInputValue.Text = .Text2
                    ' MaxLength is passed straight to the text box; the note appears only when it
                    ' is nonzero. For example, a value of 50 formats 50 into the maximum-length
                    ' notice.
                    txtInputValue.MaxLength = .MaxLength
                    If .MaxLength <> 0 Then
                        lblInputNote.Text = String.Format(CultureInfo.CurrentCulture, My.Resources.UIToolsMaximumTextLength, _
                                                          .MaxLength.ToString(CultureInfo.CurrentCulture))
                        lblInputNote.Visible = True
                    End If

                    If .ToolsType = UIToolsBase.UIToolsType.NumericInput Then
                        Text = My.Resources.Resources.NumericInput
                        If .IntegerOnly Then
                            lblInput.Text = My.Resources.Resources.EnterAnIntegerValue
                        Else
                            lblInput.Text = My.Resources.Resources.EnterANumericValue
                        End If
                    Else
                        Text = My.Resources.Resources.TextInput
                        lblInput.Text = My.Resources.Resources.EnterATextValue
                    End If

                    ' The check for numbers will be in the ValidateMe function
                    If .UseMinMax Then
                        ' This overwrites the maximum-length note when both apply, so only the
                        ' range text is shown.
                        lblInputNote.Text = GetMinMaxText(.Min, .MinInclusive, .Max, .MaxInclusive, .IntegerOnly)
                        lblInputNote.Visible = True
                    End If

                Case UIToolsBase.UIToolsType.OptionList, UIToolsBase.UIToolsType.MultiList
                    RemovePanels("pnlList")

                    ' Setup the box
                    cmdCancel.Visible = True
                    cmdCancel.Location = posA
                    cmdAccept.Text = My.Resources.Resources.Ok
                    cmdAccept.Location = posC

                    txtListMessage.Text = .Text1
                    ' The Delimiter is turned into a one-element string array to use the
                    ' String.Split overload that takes StringSplitOptions.
                    Dim delim() As String = {CStr(.Delimiter)}
                    ' Trim each line
                    Dim items As String() = CommonFunctions.TrimArray(.Text2.Split(delim, StringSplitOptions.RemoveEmptyEntries))
                    Dim item As String
                    For Each item In items
                        ' Items are trimmed as they are added, so the comparisons with Text3 below
                        ' run against trimmed text.
                        lstChecked.Items.Add(item.Trim)
                    Next

                    Dim i As Integer
                    ' Check the check(s)
                    If .ToolsType = UIToolsBase.UIToolsType.MultiList Then
                        Text = My.Resources.Resources.MultiList
                        lblList.Text = My.Resources.Resources.SelectOneOrMoreItems
                        ' Trim each line
                        Dim checks As String() = CommonFunctions.TrimArray(.Text3.Split(delim, StringSplitOptions.RemoveEmptyEntries))
                        For i = 0 To (lstChecked.Items.Count - 1)
                            ' Matching is exact and case-sensitive. Names in Text3 that match no
                            ' item are ignored.
                            If checks.Contains(lstChecked.Items.Item(i).ToString) Then lstChecked.SetItemChecked(i, True)
                        Next
                    Else
                        Text = My.Resources.Resources.OptionList
                        lblList.Text = My.Resources.Resources.SelectOneItem
                        For i = 0 To (lstChecked.Items.Count - 1)
                            If .Text3.Trim = lstChecked.Items.Item(i).ToString() Then
                                ' SetItemChecked raises ItemCheck, which runs UpdateButtons; for
                                ' OptionList that clears earlier checks, so if several items equal
                                ' Text3 only the last stays checked.
                                lstChecked.SetItemChecked(i, True)
                            End If
                        Next
                    End If

                Case UIToolsBase.UIToolsType.TextEditor, UIToolsBase.UIToolsType.TextViewer
                    RemovePanels("pnlText")

                    txtText.MaxLength = .MaxLength
                    txtText.Text = .Text1

                    If .ToolsType = UIToolsBase.UIToolsType.TextEditor Then
                        Text = My.Resources.Resources.TextEditor
                        cmdCancel.Visible = True
                        cmdCancel.Location = posA
                        cmdAccept.Text = My.Resources.Resources.Ok
                        cmdAccept.Location = posC
                        txtText.ReadOnly = False
                    Else
                        Text = My.Resources.Resources.TextViewer
                        txtText.ReadOnly = True
                        cmdAccept.Text = My.Resources.Resources.Ok
                    End If
            End Select
            ' Setup the Size, etc. after the buttons are shown: Mono does not anchor hidden controls.
            Width = .Size.Width
            Height = .Size.Height
        End With

        ' Sets the starting OK state; for example, a TextInput with an empty Text2 opens with OK
        ' disabled.
        UpdateButtons(CheckState.Indeterminate)
    End Sub

    ''' <summary>
    ''' Builds the range note from the bounds. For example, min 0 inclusive and max 10 exclusive
    ''' give "0", "&gt;=", "10" and "&lt;" for the notice format, with the type word chosen by
    ''' IntegerOnly.
    ''' </summary>
    Private Shared Function GetMinMaxText(ByVal min As Double, ByVal minInclusive As Boolean, ByVal max As Double, _
                                          ByVal maxInclusive As Boolean, ByVal IntegerOnly As Boolean) As String
        Dim minVal As String = min.ToString(CultureInfo.CurrentCulture)

        Dim maxVal As String = max.ToString(CultureInfo.CurrentCulture)

        Dim gThan As String = ""
        If minInclusive Then
            gThan = ">="
        Else
            gThan = ">"
        End If

        Dim lThan As String = ""
        If maxInclusive Then
            lThan = "<="
        Else
            lThan = "<"
        End If

        ' Do the number Integer/Numeric for ** lthan ** gthan **
        If IntegerOnly Then
            ' The format receives five arguments in this order: min, lower operator, type word,
            ' upper operator, max.
            Return String.Format(CultureInfo.CurrentCulture, My.Resources.UIToolsNumericNotice, minVal, gThan, My.Resources.Resources.Integer1, lThan, maxVal)
        End If
        Return String.Format(CultureInfo.CurrentCulture, My.Resources.UIToolsNumericNotice, minVal, gThan, My.Resources.Resources.Number, lThan, maxVal)
    End Function

    ''' <summary>
    ''' The loop variable is typed Panel, so every child of pnlUITool must be a Panel or the cast
    ''' throws. Names are compared case-insensitively; the matching panel is shown and fills the
    ''' area, and all the others are hidden.
    ''' </summary>
    Private Sub RemovePanels(ByVal TabToKeep As String)
        Dim thread As Panel
        For Each thread In pnlUITool.Controls
            If Not thread.Name.ToUpperInvariant = TabToKeep.ToUpperInvariant Then
                thread.Visible = False
            Else
                thread.Visible = True
                thread.Dock = DockStyle.Fill
            End If
        Next
    End Sub

    ''' <summary>
    ''' newValue is the pending check state passed from ItemCheck. Other callers pass Indeterminate,
    ''' which adds nothing to the count below.
    ''' </summary>
    Private Sub UpdateButtons(ByVal newValue As CheckState)
        Dim enabled As Boolean = True

        Select Case mUIToolsBase.ToolsType
            Case UIToolsType.TextInput, UIToolsType.NumericInput
                If txtInputValue.Text.Trim = "" Then
                    enabled = False
                End If
            Case UIToolsType.OptionList, UIToolsType.MultiList
                If mUIToolsBase.ToolsType = UIToolsType.OptionList And newValue = CheckState.Checked Then
                    ' Remove all other checks
                    For Each i As Integer In lstChecked.CheckedIndices.Cast(Of Integer).ToList()
                        lstChecked.SetItemChecked(i, False)
                    Next
                End If
                ' Remember newValue isn't counted in lstChecked.CheckedItems.Count unless it's the current item
                ' So just add the counter here.
                Dim counter As Integer = lstChecked.CheckedItems.Count
                ' For example, two items are checked and one is being unchecked: 2 - 1 = 1, so OK
                ' stays enabled. If the only checked item is being unchecked, 1 - 1 = 0 and OK is
                ' disabled.
                If newValue = CheckState.Checked Then counter += 1
                If newValue = CheckState.Unchecked Then counter -= 1
                If counter <= 0 Then enabled = False
            Case UIToolsType.TextEditor
                If Not mUIToolsBase.AllowEmpty Then
                    If txtText.Text.Trim = "" Then
                        enabled = False
                    End If
                End If
            ' Message and viewer types leave OK enabled.
            Case UIToolsType.ConfirmationMessage, UIToolsType.ErrorMessage, UIToolsType.InfoMessage, _
                UIToolsType.TextViewer, UIToolsType.WarningMessage
                ' Not Needed so do nothing
        End Select

        cmdAccept.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Repeats the checks when OK is pressed and adds the numeric rules. On failure it shows the
    ''' message in an error box and returns False.
    ''' </summary>
    Private Function ValidateMe() As Boolean
        Try
            Dim temp As String
            Select Case mUIToolsBase.ToolsType
                Case UIToolsType.TextInput
                    temp = txtInputValue.Text.Trim
                    If temp = "" Then Throw New QVBException(My.Resources.Resources.YouMustEnterATextValue)
                Case UIToolsType.NumericInput
                    temp = txtInputValue.Text.Trim
                    ' Empty and non-numeric text are rejected here, so the CDbl below only sees
                    ' text that IsNumeric accepted.
                    If temp = "" Or Not IsNumeric(temp) Then Throw New QVBException(My.Resources.Resources.YouMustEnterANumber)
                    If mUIToolsBase.IntegerOnly Then
                        Dim tempInt As Integer
                        ' Text such as "12.5" passes IsNumeric but fails Integer.TryParse, so it
                        ' gets the integer message.
                        If Not Integer.TryParse(temp, tempInt) Then Throw New _
                            QVBException(My.Resources.Resources.YouMustEnterAnIntegerValue)
                    End If
                    If mUIToolsBase.UseMinMax Then
                        Dim tempD As Double = CDbl(temp)
                        ' For example, with Min 0: if MinInclusive is False, entering 0 fails
                        ' because 0 <= 0; if it is True, 0 passes. The Max checks mirror this.
                        If mUIToolsBase.MinInclusive And tempD < mUIToolsBase.Min Then _
                            Throw New QVBException(String.Format(CultureInfo.CurrentCulture, My.Resources.MustBeGreaterThanOrEqualTo, mUIToolsBase.Min))
                        If Not mUIToolsBase.MinInclusive And tempD <= mUIToolsBase.Min Then _
                            Throw New QVBException(String.Format(CultureInfo.CurrentCulture, My.Resources.MustBeGreaterThan, mUIToolsBase.Min))
                        If mUIToolsBase.MaxInclusive And tempD > mUIToolsBase.Max Then _
                            Throw New QVBException(String.Format(CultureInfo.CurrentCulture, My.Resources.MustBeLessThanOrEqualTo, mUIToolsBase.Max))
                        If Not mUIToolsBase.MaxInclusive And tempD >= mUIToolsBase.Max Then _
                            Throw New QVBException(String.Format(CultureInfo.CurrentCulture, My.Resources.MustBeLessThan, mUIToolsBase.Max))
                    End If
                Case UIToolsType.MultiList, UIToolsType.OptionList
                    ' An OptionList must end with exactly one checked item, and a MultiList with
                    ' at least one.
                    If lstChecked.CheckedItems.Count <= 0 Then Throw New QVBException(My.Resources.MustSelectAtLeastOneItem)
                    If lstChecked.CheckedItems.Count > 1 AndAlso mUIToolsBase.ToolsType = UIToolsType.OptionList Then _
                        Throw New QVBException(My.Resources.MustSelectOnlyOneItem)
                Case UIToolsType.TextEditor
                    temp = txtText.Text.Trim
                    If temp = "" AndAlso Not mUIToolsBase.AllowEmpty Then Throw New QVBException(My.Resources.MustEnterSomeText)
                Case UIToolsType.TextViewer
                    ' Do Nothing - no validation
                Case UIToolsType.ConfirmationMessage, UIToolsType.ErrorMessage, UIToolsType.InfoMessage, UIToolsType.WarningMessage
                    ' Do nothing
                    Return True
            End Select

            Return True
        Catch ex As Exception
            ' Every exception raised above, including the QVBException messages, ends here and
            ' makes the method return False.
            CommonFunctions.ErrorBox(My.Resources.ValidationError, ex, MethodBase.GetCurrentMethod())
            Return False
        End Try
    End Function

    Private Sub Accept()
        Try
            With mUIToolsBase
                Select Case .ToolsType
                    Case UIToolsType.TextEditor, UIToolsType.TextInput, UIToolsType.MultiList, _
                         UIToolsType.NumericInput, UIToolsType.OptionList
                        ' When validation fails, mResult is left unchanged and the dialog stays
                        ' open so the entry can be corrected.
                        If ValidateMe() Then
                            If .ToolsType = UIToolsType.TextInput Or .ToolsType = UIToolsType.NumericInput Then
                                ' The result is the trimmed text, so a numeric answer is still
                                ' returned as a string.
                                mResult = txtInputValue.Text.Trim
                            ElseIf .ToolsType = UIToolsType.TextEditor Then
                                mResult = txtText.Text.Trim
                            Else
                                ' A crude join
                                Dim temp As String = ""
                                Dim item As Object
                                For Each item In lstChecked.CheckedItems
                                    ' For example, with Red and Blue checked and ";" as the
                                    ' Delimiter, this builds "Red;Blue;" before it is passed to
                                    ' FixEnd.
                                    temp &= item.ToString & CStr(.Delimiter)
                                Next
                                mResult = CommonFunctions.FixEnd(temp, CStr(.Delimiter))
                            End If
                            Close()
                        End If

                    Case Else
                        ' Message types and TextViewer return ACCEPT; for a confirmation this is
                        ' the Yes answer.
                        mResult = "ACCEPT".ToUpperInvariant
                        Close()
                End Select
            End With
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub cmdAccept_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAccept.Click
        Accept()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        mResult = "CANCEL".ToUpperInvariant
        Close()
    End Sub

    Private Sub cmdNo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNo.Click
        mResult = "NO".ToUpperInvariant
        Close()
    End Sub

    Private Sub txtInputValue_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtInputValue.TextChanged
        UpdateButtons(CheckState.Indeterminate)
    End Sub

    Private Sub txtText_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtText.TextChanged
        UpdateButtons(CheckState.Indeterminate)
    End Sub

    Private Sub lstChecked_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles lstChecked.ItemCheck
        ' ItemCheck fires before the state changes, so the pending state is passed on for
        ' UpdateButtons to count.
        UpdateButtons(e.NewValue)
    End Sub

    Private Sub lstChecked_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstChecked.SelectedIndexChanged
        UpdateButtons(CheckState.Indeterminate)
    End Sub

    Private Sub frmUITools_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A blank result is turned into CANCEL before the form closes.
        If mResult.Trim = "" Then mResult = "CANCEL"
    End Sub
End Class
