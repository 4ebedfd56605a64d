''' <summary>
''' Runs a modal dialog for editing the ordered validation rules of one cell. ShowMe stores the rule
''' set, Setup fills the list, the evaluation preview and the custom-error state, and ShowDialog
''' then hands control to the event handlers. Buttons, menu items and a list double-click all go
''' through MenuHandler, which dispatches on the menu item's Name to the add, edit, delete or move
''' helpers and then refreshes the controls through UpdateButtons. Add, delete, move and reset act
''' directly on the rule set passed in, while rule edits go through a copy in a separate editor.
''' </summary>
<Global.TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMark(Global.TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.UnsafeForScripting)> _
Public Class ValidationRulesManager
    Private Enum DirectionType
        Up
        Down
    End Enum

    ''' <summary>
    ''' Set only by DoOK; ShowMe reads it after ShowDialog returns to decide its result.
    ''' </summary>
    Private OKPressed As Boolean = False

    ''' <summary>
    ''' The rule set handed to ShowMe; every helper reads and writes through this reference.
    ''' </summary>
    Private mValidationRules As SheetModel.ValidationRules

    ''' <summary>
    ''' True while Setup runs so that UpdateButtons ignores the change events Setup itself triggers,
    ''' such as setting chkCustomError.Checked.
    ''' </summary>
    Private mInSetup As Boolean = False

    ''' <summary>
    ''' Holds the user's custom error text apart from txtErrorText, because that box is overwritten
    ''' with generated text while the custom option is off; checking the option again restores this
    ''' value into the box.
    ''' </summary>
    Private mCustomErrorText As String = ""


    ''' <summary>
    ''' Blocks until the form closes and returns True only when DoOK ran and set OKPressed.
    ''' </summary>
    Public Function ShowMe(ByVal validationSet As SheetModel.ValidationRules) As Boolean
        mValidationRules = validationSet
        Setup()
        Me.ShowDialog()
        If OKPressed Then
            validationSet = mValidationRules
            Return True
        Else
            validationSet = Nothing
            Return False
        End If
    End Function


    Private Sub Setup()
        mInSetup = True

        Me.gbValidationSet.Text = String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.ValidationRulesForCell, mValidationRules.MyCell.PrettyName)

        mCustomErrorText = mValidationRules.CustomErrorText

        Me.chkCustomError.Checked = mValidationRules.CustomError

        ' Passing -1 selects no row; the first row is selected later by the Paint handler.
        UpdateList(-1)

        UpdateEvaluation()

        ' With no rules there is nothing to edit, so focus starts on the Add button.
        If lstValidationEntries.Items.Count <= 0 Then
            cmdAdd.Select()
        End If

        mInSetup = False

        ' Runs after mInSetup is cleared; while the flag is set, UpdateButtons would exit at once.
        UpdateButtons()
    End Sub


    ''' <summary>
    ''' Rebuilds the list by probing each possible key from 0 to MaxRuleCount - 1, so rows appear in
    ''' ascending order-key order and absent keys are skipped. Each row shows the key plus one as
    ''' its number and keeps the raw key in Tag for delete and move. selectedIndex is a row
    ''' position: -1 or an empty list selects nothing, and a position past the end selects the last
    ''' row, e.g. passing 2 to a two-row list selects row 1.
    ''' </summary>
    Private Sub UpdateList(ByVal selectedIndex As Integer)
        lstValidationEntries.Items.Clear()

        For index = 0 To SheetModel.ValidationRules.MaxRuleCount - 1
            If mValidationRules.Rules.ContainsKey(index) Then
                Dim rule = mValidationRules.Rules(index)
                Dim item As New ListViewItem
                item.Text = CStr(rule.OrderKey + 1)
                item.SubItems.Add(rule.ToString())
                item.SubItems.Add(rule.StopOn.ToString())
                item.SubItems.Add(YesNo(rule.CustomError))
                item.Tag = rule.OrderKey
                lstValidationEntries.Items.Add(item)
            End If
        Next

        If selectedIndex >= 0 And lstValidationEntries.Items.Count > 0 Then
            If selectedIndex < lstValidationEntries.Items.Count Then
                lstValidationEntries.Items(selectedIndex).Selected = True
            Else
                lstValidationEntries.Items(lstValidationEntries.Items.Count - 1).Selected = True
            End If
        End If

    End Sub


    ''' <summary>
    ''' Runs the set's Validate against the cell and writes a text preview of the outcome. A
    ''' negative ExitRuleOrderKey means no rule ended the evaluation, so the preview names the
    ''' bottom and takes the set's error text; otherwise it names the ending rule, e.g. key 2 is
    ''' shown as rule 3, and uses that rule's error text. The error text appears only when the
    ''' result is False.
    ''' </summary>
    Private Sub UpdateEvaluation()
        With mValidationRules
            Dim evaluation As String = String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.ValidationText5, .MyCell.Location, ReduceText(.MyCell.Text, 25), vbCrLf)
            If .Rules.Count > 0 Then
                Dim vr = .Validate
                Dim ruleNo As String
                Dim errorText As String
                If vr.ExitRuleOrderKey < 0 Then
                    ruleNo = My.Resources.Bottom
                    errorText = .GetErrorText()
                Else
                    ruleNo = String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.Rule, (vr.ExitRuleOrderKey + 1).ToString(System.Globalization.CultureInfo.CurrentCulture))
                    errorText = mValidationRules.Rules(vr.ExitRuleOrderKey).GetErrorText()
                End If

                evaluation &= String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.ValidationText6, ruleNo, vr.Value, vbCrLf)

                If vr.Value Then
                    evaluation &= My.Resources.NoErrorMessageWillBeDisplayed
                Else
                    evaluation &= String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.ValidationErrorMessage, errorText)
                End If
            Else
                evaluation &= My.Resources.NoValidationRulesDefined
            End If

            Me.txtEvaluation.Text = evaluation.Trim
        End With
    End Sub


    ''' <summary>
    ''' Recomputes enabling for the paired menu items and buttons. With 3 rows and row 2 selected,
    ''' Up stays enabled and Down is disabled; with no selection Edit, Delete, Up and Down are all
    ''' off. Add turns off at MaxRuleCount rows, and OK turns off when the custom option is checked
    ''' but its text is blank. It also refreshes the error text and evaluation, so each caller keeps
    ''' the preview current.
    ''' </summary>
    Private Sub UpdateButtons()
        Dim newEnabled As Boolean = True
        Dim index As Integer = -1
        Dim editDeleteEnabled As Boolean = True
        Dim upEnabled As Boolean = True
        Dim downEnabled As Boolean = True
        Dim dialogAcceptable As Boolean = True

        ' The defaults above are never applied during Setup; Setup calls this again once the flag
        ' is cleared.
        If mInSetup Then Exit Sub

        Dim listCount As Integer = lstValidationEntries.Items.Count

        If listCount <= 0 Then
            editDeleteEnabled = False
            upEnabled = False
            downEnabled = False
        ElseIf lstValidationEntries.SelectedItems.Count <= 0 Then
            editDeleteEnabled = False
            upEnabled = False
            downEnabled = False
        Else
            index = lstValidationEntries.SelectedItems(0).Index
            'Take care of up/down
            If index = 0 Then upEnabled = False
            If index = listCount - 1 Then downEnabled = False
        End If

        If listCount >= SheetModel.ValidationRules.MaxRuleCount Then
            newEnabled = False
        End If

        If Me.chkCustomError.Checked AndAlso Me.txtErrorText.Text.Trim() = "" Then
            dialogAcceptable = False
        End If

        UpdateErrorText()
        UpdateEvaluation()

        mnuAdd.Enabled = newEnabled
        mnuEdit.Enabled = editDeleteEnabled
        mnuDelete.Enabled = editDeleteEnabled
        mnuUp.Enabled = upEnabled
        mnuDown.Enabled = downEnabled

        cmdAdd.Enabled = newEnabled
        cmdEdit.Enabled = editDeleteEnabled
        cmdDelete.Enabled = editDeleteEnabled
        cmdUp.Enabled = upEnabled
        cmdDown.Enabled = downEnabled

        cmdOK.Enabled = dialogAcceptable
    End Sub


    ''' <summary>
    ''' Pushes the checkbox state and cached custom text into the rule set first, so GetErrorText
    ''' reflects the current choice. When the option is off the box becomes read-only and shows the
    ''' generated text instead.
    ''' </summary>
    Private Sub UpdateErrorText()
        With mValidationRules
            ' need to do this to force the error text to be evaluated
            .CustomError = Me.chkCustomError.Checked
            .CustomErrorText = mCustomErrorText

            If Me.chkCustomError.Checked Then
                Me.txtErrorText.ReadOnly = False
            Else
                Me.txtErrorText.ReadOnly = True
                Me.txtErrorText.Text = .GetErrorText()
            End If
        End With
    End Sub


    Private Sub AddEditItem(ByVal AsNew As Boolean)
        ' Either adds or edits a rule.  Either way, for the editor to work on
        ' a copy of the rule, there needs to be a copy to work with.  Otherwise
        ' changes are made while the user is in the middle of editing.  That is, with
        ' a copy then the user can cancel the edit and the original remains unchanged.
        ' If it is an edit then a copy of the current rule is needed.  If it is an 
        ' add then a new rule must be created.

        Dim index As Integer = -1
        Dim accepted As Boolean
        Dim rule As SheetModel.ValidationRule
        ' For a new rule the index equals the current row count, so UpdateList afterwards selects
        ' the appended row, or the last row if the new rule sorts elsewhere.
        If AsNew Then
            index = lstValidationEntries.Items.Count
            rule = mValidationRules.CreateRule
        Else
            index = lstValidationEntries.SelectedItems(0).Index
            rule = mValidationRules.Rules(index).CopyMe
        End If

        Using vre = New ValidationRuleEditor
            accepted = vre.ShowMe(rule, AsNew)
        End Using

        ' The rule set changes only when the editor reports acceptance; otherwise the list is left
        ' as it was.
        If accepted Then
            If AsNew Then
                mValidationRules.AddRule(rule)
            Else
                mValidationRules.EditRule(rule)
            End If
            UpdateList(index)
        End If
    End Sub


    ''' <summary>
    ''' Deletes by the order key stored in the selected row's Tag, then reselects the same position,
    ''' so the following row, or the new last row when the bottom one was removed, stays selected.
    ''' Needs a selected row; DoDeleteItem checks this first.
    ''' </summary>
    Private Sub DeleteItem()
        Dim index As Integer = lstValidationEntries.SelectedItems(0).Index
        Dim orderKey As Integer = CType(lstValidationEntries.Items(index).Tag, Integer)

        mValidationRules.DeleteRule(orderKey)

        UpdateList(index)
    End Sub


    ''' <summary>
    ''' Swaps the selected rule's key with its neighbour's key (one less for up, one more for down)
    ''' and shifts the selection index the same way, so the moved rule stays selected; e.g. moving
    ''' key 1 up swaps keys 1 and 0 and selects row 0.
    ''' </summary>
    Private Sub MoveItem(ByVal Direction As DirectionType)
        Dim index As Integer = lstValidationEntries.SelectedItems(0).Index
        Dim orderKey As Integer = CType(lstValidationEntries.Items(index).Tag, Integer)
        Dim swapKey As Integer
        If Direction = DirectionType.Up Then
            swapKey = orderKey - 1
            index = index - 1
        Else
            swapKey = orderKey + 1
            index = index + 1
        End If

        mValidationRules.SwapRules(orderKey, swapKey)

        UpdateList(index)
    End Sub


    Private Sub DoAddItem()
        Try

            ' Refuses to open the editor once the list holds MaxRuleCount rows, and tells the user
            ' the limit.
            If lstValidationEntries.Items.Count >= SheetModel.ValidationRules.MaxRuleCount Then
                MessageBox2(Me.Text, String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.MaximumValidationRulesMessage, SheetModel.ValidationRules.MaxRuleCount))
                Exit Sub
            End If

            AddEditItem(True)

        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub


    Private Sub DoEditItem()
        Try
            AddEditItem(False)

        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub


    Private Sub DoDeleteItem()
        Try
            If lstValidationEntries.SelectedItems.Count <= 0 Then
                MessageBox2(Me.Text, "Nothing selected for delete.")
                Exit Sub
            End If

            DeleteItem()

        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub


    Private Sub DoMoveItem(ByVal Direction As DirectionType)
        Try
            If lstValidationEntries.SelectedItems.Count <= 0 Then
                MessageBox2(Me.Text, "Nothing selected for move.")
            ElseIf (Direction = DirectionType.Up AndAlso lstValidationEntries.SelectedItems(0).Index = 0) Then
                MessageBox2(Me.Text, "This item is already at the top of the order.")
            ElseIf (Direction = DirectionType.Down AndAlso lstValidationEntries.SelectedItems(0).Index = lstValidationEntries.Items.Count - 1) Then
                MessageBox2(Me.Text, "This item is already at the bottom of the order.")
            End If

            MoveItem(Direction)

        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub


    ''' <summary>
    ''' Clears every rule and the custom error setting. Unchecking the box fires CheckedChanged,
    ''' which also calls UpdateButtons; the Finally block refreshes the controls even when a step
    ''' throws.
    ''' </summary>
    Private Sub DoReset()
        Try
            mValidationRules.Rules.Clear()
            UpdateList(-1)
            Me.txtErrorText.Text = ""
            mCustomErrorText = ""
            chkCustomError.Checked = False

        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod())
        Finally
            UpdateButtons()
        End Try
    End Sub


    ''' <summary>
    ''' Copies the custom-error state into the rule set before setting OKPressed and closing, so
    ''' ShowMe sees the final values.
    ''' </summary>
    Private Sub DoOK()
        If ValidateMe() Then
            UpdateObjects()
            OKPressed = True
            Me.Close()
        End If
    End Sub


    Private Shared Function ValidateMe() As Boolean
        Dim ReturnValue As Boolean = False

        ReturnValue = True

        Return ReturnValue
    End Function


    Private Sub UpdateObjects()
        With mValidationRules
            .CustomError = Me.chkCustomError.Checked
            ' Stored trimmed here, whereas UpdateErrorText stores the text as typed.
            .CustomErrorText = mCustomErrorText.Trim()
        End With
    End Sub


    ''' <summary>
    ''' Every add, edit, delete and move request arrives here, from a button or a menu item, and is
    ''' matched by the menu item's Name. The Finally block refreshes enabling and the preview after
    ''' each action, including after an error.
    ''' </summary>
    Private Sub MenuHandler(ByVal Menu As ToolStripMenuItem)
        Try
            Select Case Menu.Name
                Case mnuAdd.Name
                    DoAddItem()
                Case mnuEdit.Name
                    DoEditItem()
                Case mnuDelete.Name
                    DoDeleteItem()
                Case mnuUp.Name
                    DoMoveItem(DirectionType.Up)
                Case mnuDown.Name
                    DoMoveItem(DirectionType.Down)
            End Select
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod())
        Finally
            UpdateButtons()
        End Try
    End Sub


    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        MenuHandler(mnuAdd)
    End Sub


    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        MenuHandler(mnuEdit)
    End Sub


    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        MenuHandler(mnuDelete)
    End Sub


    Private Sub lstValidationEntries_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstValidationEntries.DoubleClick
        ' AddEditItem reads SelectedItems(0), so a double-click on empty space does nothing.
        If Me.lstValidationEntries.SelectedItems.Count > 0 Then
            MenuHandler(mnuEdit)
        End If
    End Sub


    Private Sub lstValidationEntries_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstValidationEntries.SelectedIndexChanged
        UpdateButtons()
    End Sub


    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        MenuHandler(mnuUp)
    End Sub


    Private Sub cmdDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        MenuHandler(mnuDown)
    End Sub


    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        DoOK()
    End Sub


    Private Sub frmValidationRulesManager_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' The Static flag makes this select the first row just once, on the first paint that finds
        ' any rows, since Setup leaves the list unselected.
        Static FirstPaintHandled As Boolean = False
        If Not FirstPaintHandled AndAlso lstValidationEntries.Items.Count > 0 Then
            lstValidationEntries.Items(0).Selected = True
            FirstPaintHandled = True
        End If
    End Sub


    Private Sub txtErrorText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtErrorText.TextChanged
        ' Caches only while the option is checked, so generated text written into the box while
        ' unchecked never replaces the user's custom text.
        If Me.chkCustomError.Checked Then mCustomErrorText = Me.txtErrorText.Text
        UpdateButtons()
    End Sub


    Private Sub chkCustomError_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomError.CheckedChanged
        ' Restores the cached custom text when the option is turned on; turning it off lets
        ' UpdateErrorText show the generated text.
        If Me.chkCustomError.Checked Then Me.txtErrorText.Text = mCustomErrorText
        UpdateButtons()
    End Sub


    Private Sub mnuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        MenuHandler(CType(sender, ToolStripMenuItem))
    End Sub


    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
        MenuHandler(CType(sender, ToolStripMenuItem))
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        MenuHandler(CType(sender, ToolStripMenuItem))
    End Sub


    Private Sub mnuUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUp.Click
        MenuHandler(CType(sender, ToolStripMenuItem))
    End Sub


    Private Sub mnuDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDown.Click
        MenuHandler(CType(sender, ToolStripMenuItem))
    End Sub


    ''' <summary>
    ''' Reset acts at once on the rule set, without asking for confirmation.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        DoReset()
    End Sub
End Class
