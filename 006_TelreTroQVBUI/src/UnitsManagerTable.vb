' A modal dialog for editing the units conversion table held by a UnitsManager, one grid row per
' units item. ShowMe fills the grid from the manager and blocks in ShowDialog. While the user
' edits, UpdateRow checks one row at a time: it sets error text on bad cells and shows a sample
' conversion. UpdateButtons then enables OK only when no cell anywhere has error text. On OK,
' ValidateMe rejects duplicate unit types and UpdateObjects rebuilds the manager's items from the
' grid. The mInSetupGrid and mInAddDelete flags stop row events from validating the grid while
' rows are being rebuilt, added or removed.
Option Explicit On
Option Strict On
Imports System.Collections.Generic

Imports TelreTro.QVB.Common.CommonFunctions
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Common.SheetModel

Friend Class UnitsManagerTable
    'Private const variables
    Private Const TAG_READONLY As String = "ReadOnly"
    Private Const TAG_NORMAL As String = "Normal"
    ''' <summary>
    ''' AddRow refuses a new row once the grid holds exactly this many rows, and that count includes
    ''' the read-only special rows.
    ''' </summary>
    Private Const MAX_UNITSENTRIES As Integer = 25

    'Private member variables
    Private OKPressed As Boolean = False
    ''' <summary>
    ''' True while AddRow or DeleteRow is changing rows, so the RowEnter events raised by the insert
    ''' or removal do not validate a half-made row. Both methods call UpdateRow once themselves in
    ''' their Finally block.
    ''' </summary>
    Private mInAddDelete As Boolean = False
    Private mUnitsManager As UnitsManager
    ''' <summary>
    ''' The number converted in both directions for the sample text. It starts at 1 and only
    ''' ChangeSampleValue changes it.
    ''' </summary>
    Private mSampleNumber As Double = 1
    Private mParent As UIManager
    ''' <summary>
    ''' Suppresses UpdateRow while SetupGrid clears and refills the grid.
    ''' </summary>
    Private mInSetupGrid As Boolean = False
    ''' <summary>
    ''' Set by any edit, add, delete, auto-round change or reset. While it is true and
    ''' save-as-default is unchecked, a warning icon shows next to that checkbox. Only Setup clears
    ''' it.
    ''' </summary>
    Private mDirty As Boolean = False

    'Private member Functions
    Friend Function ShowMe(ByVal parent As UIManager, ByRef UnitsManager As UnitsManager) As Boolean
        Dim ReturnValue As Boolean
        mParent = parent
        mUnitsManager = UnitsManager
        'we start with save settings as false
        mUnitsManager.SaveSettings = False
        Setup()
        ShowDialog()
        ' OKPressed is set only by DoOK after validation and UpdateObjects succeed, so closing the
        ' form any other way counts as cancel.
        If OKPressed Then
            UnitsManager = mUnitsManager
            ReturnValue = True
        Else
            UnitsManager = Nothing
            ReturnValue = False
        End If
        Return ReturnValue
    End Function

    Private Sub Setup()
        Icon = mParent.UI.Icon
        lblMessage.Text = My.Resources.UnitsMessage
        mParent.ProgressUpdate(My.Resources.UnitsManagerOpen, 101)
        SetupGrid()
        chkAutoRound.Checked = mUnitsManager.AutoRound
        UpdateAppUnits()
        ' Assigning chkAutoRound above can raise CheckedChanged, which marks the form dirty.
        ' Clearing the flag here keeps a freshly opened dialog from showing the unsaved warning.
        mDirty = False
        UpdateButtons()
    End Sub

    Private Sub SetupGrid()
        Dim index As Integer
        Dim row As DataGridViewRow
        Dim item As UnitsItem

        ' Normal rows are added and sorted first, then special rows are inserted at index 0 so
        ' they stay on top and out of the sort. Each insert lands above the previous one, so
        ' specials appear in reverse order: specials A then B give B in row 0 and A in row 1.
        mInSetupGrid = True
        dgvUnits.Rows.Clear()
        'we put the special rows at the top
        For Each item In mUnitsManager.UnitsItems.Values
            With item
                If Not .IsSpecial Then
                    index = dgvUnits.Rows.Add(.UnitsType, .EnglishUnits, .MetricUnits, .ConversionFactor, .Intercept)
                    row = dgvUnits.Rows.Item(index)
                    row.Tag = TAG_NORMAL
                End If
            End With
        Next
        dgvUnits.Sort(DirectCast(colUnitsType, DataGridViewColumn), System.ComponentModel.ListSortDirection.Ascending)
        For Each item In mUnitsManager.UnitsItems.Values
            With item
                If .IsSpecial Then
                    dgvUnits.Rows.Insert(0, .UnitsType, .EnglishUnits, .MetricUnits, .ConversionFactor, .Intercept)
                    row = dgvUnits.Rows.Item(0)
                    row.Tag = TAG_READONLY
                    ' Special rows are greyed and locked. Their read-only tag is what UpdateRow,
                    ' DeleteRow and UpdateObjects test.
                    dgvUnits.Rows(0).DefaultCellStyle.BackColor = SystemColors.Control
                    dgvUnits.Rows(0).ReadOnly = True
                End If
            End With
        Next
        mInSetupGrid = False
        ' Selecting cell (0,0) needs at least one row in the grid. After the inserts above, that
        ' row is a special row whenever one exists.
        dgvUnits.Item(0, 0).Selected = True
        dgvUnits.CurrentCell = dgvUnits(0, 0)
    End Sub

    Private Sub UpdateButtons()
        ' The unsaved warning shows while edits are pending and saving as default is unchecked.
        ' Exit For only leaves the cell loop, but once enableOK is false nothing sets it back.
        If mDirty And Not chkSaveSettingsAsDefault.Checked Then
            UpdateError(My.Resources.UnitsManagerSaveDefaultMessage)
        Else
            UpdateError("")
        End If
        Dim enableOK As Boolean = True
        Dim cell As DataGridViewCell
        For Each row As DataGridViewRow In dgvUnits.Rows
            For Each cell In row.Cells
                If cell.ErrorText <> "" Then
                    enableOK = False
                    Exit For
                End If
            Next
        Next
        cmdOK.Enabled = enableOK
    End Sub

    Private Sub UpdateError(ByVal text As String)
        ' Places the icon to the left of the checkbox, 4 pixels away. An empty text clears the
        ' icon.
        errSaveDefault.SetIconAlignment(chkSaveSettingsAsDefault, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        errSaveDefault.SetIconPadding(chkSaveSettingsAsDefault, 4)
        errSaveDefault.SetError(chkSaveSettingsAsDefault, text)
    End Sub

    ''' <summary>
    ''' Every cell's error text in the row is cleared and then recomputed, so errors from earlier
    ''' edits do not linger. The sample label starts as the generic units error text.
    ''' </summary>
    Private Sub UpdateRow(ByVal rowIndex As Integer)
        If mInSetupGrid Then Exit Sub
        If mInAddDelete Then Exit Sub
        Dim sample As String = My.Resources.UnitsError
        Dim deleteEnabled As Boolean
        'First, reset all to blank
        Dim row As DataGridViewRow = dgvUnits.Rows(rowIndex)
        Dim item As UnitsItem
        Dim unitsType As String
        Dim good As Boolean
        Dim goodIntercept As Boolean
        For Each cell As DataGridViewCell In row.Cells
            cell.ErrorText = ""
        Next
        If row IsNot Nothing AndAlso rowIndex >= 0 Then
            'check the units type
            unitsType = CStr(ObjectText(row.Cells(colUnitsType.Index).Value)).Trim
            If unitsType = "" Then row.Cells(colUnitsType.Index).ErrorText = My.Resources.CellTextEmpty
            'check the english units
            Dim englishUnits As String = CStr(ObjectText(row.Cells(colEnglishUnits.Index).Value)).Trim
            If englishUnits = "" Then row.Cells(colEnglishUnits.Index).ErrorText = My.Resources.CellTextEmpty
            'check the metric units
            Dim metricUnits As String = CStr(ObjectText(row.Cells(colMetricUnits.Index).Value)).Trim
            If metricUnits = "" Then row.Cells(colMetricUnits.Index).ErrorText = My.Resources.CellTextEmpty
            'check that the two entries are not the same
            If metricUnits.ToUpperInvariant = englishUnits.ToUpperInvariant And _
                    row.Tag.ToString <> TAG_READONLY Then _
                    row.Cells(colMetricUnits.Index).ErrorText = My.Resources.EnglishAndMetricSame
            'check the conversion value
            Dim conversionFactor As Double
            good = Double.TryParse(CStr(ObjectText(row.Cells(colConversionFactor.Index).Value)).Trim, conversionFactor)
            ' TryParse here and Double.Parse in UpdateObjects both use the current culture, so a
            ' value accepted here parses again on OK. A factor of 0 is rejected, but an intercept
            ' of 0 is allowed.
            If Not good Then
                row.Cells(colConversionFactor.Index).ErrorText = My.Resources.CellNotANumber
            ElseIf good AndAlso conversionFactor = 0 Then
                row.Cells(colConversionFactor.Index).ErrorText = My.Resources.ConversionFactorZero
            End If
            'check the intercept
            Dim intercept As Double
            goodIntercept = Double.TryParse(CStr(ObjectText(row.Cells(colIntercept.Index).Value)).Trim, intercept)
            If Not goodIntercept Then
                row.Cells(colIntercept.Index).ErrorText = My.Resources.CellNotANumber
            End If
            'check if none of them are invalid
            If unitsType = "" Or englishUnits = "" Or metricUnits = "" Or Not good Or Not goodIntercept Then
                sample = My.Resources.RowInputError
            Else
                item = New UnitsItem(unitsType, englishUnits, metricUnits, conversionFactor, intercept)
                sample = GetRowUnitsText(item)
            End If
            deleteEnabled = True
            If row IsNot Nothing Then
                ' Read-only rows show fixed text in place of a sample, and the delete button is
                ' disabled while one is current.
                If row.Tag.ToString = TAG_READONLY Then
                    deleteEnabled = False
                    sample = My.Resources.DefaultUnitsRow
                End If
            End If
            cmdDelete.Enabled = deleteEnabled
        End If
        ' UpdateButtons rescans every row, so fixing this row can re-enable OK only if all the
        ' other rows are free of errors too.
        lblSample.Text = sample
        UpdateButtons()
    End Sub

    ''' <summary>
    ''' The item converts mSampleNumber English to metric and then metric to English, rounding when
    ''' auto-round is checked. Each direction is formatted with Convert1 and both are combined with
    ''' Convert2. Any exception becomes the sample text instead of being raised.
    ''' </summary>
    Private Function GetRowUnitsText(ByVal item As UnitsItem) As String
        Dim text1 As String
        Dim text2 As String
        Dim ReturnValue As String = My.Resources.UnitsError
        Try
            With item
                Dim convertToBase As Double = mSampleNumber
                Dim convertToOther As Double = .Convert(convertToBase, ConvertDirection.EnglishToMetric, chkAutoRound.Checked)
                text1 = String.Format( _
                            System.Globalization.CultureInfo.CurrentCulture, _
                            My.Resources.Convert1, _
                            convertToBase, .EnglishUnits, convertToOther, .MetricUnits)
                convertToOther = .Convert(convertToBase, ConvertDirection.MetricToEnglish, chkAutoRound.Checked)
                text2 = String.Format( _
                            System.Globalization.CultureInfo.CurrentCulture, _
                            My.Resources.Convert1, _
                            convertToBase, .MetricUnits, convertToOther, .EnglishUnits)
                ReturnValue = String.Format( _
                            System.Globalization.CultureInfo.CurrentCulture, _
                            My.Resources.Convert2, _
                            .UnitsType, text1, text2)
            End With
        Catch ex As Exception
            ReturnValue = ex.Message
        End Try
        Return ReturnValue
    End Function

    Private Sub AddRow()
        Dim rowIndex As Integer
        Try
            mInAddDelete = True
            ' The current index is read before the limit check, so when the limit refuses the add,
            ' Finally still refreshes the current row.
            rowIndex = dgvUnits.CurrentRow.Index
            If dgvUnits.RowCount = MAX_UNITSENTRIES Then
                InfoBox(My.Resources.UnitsManager, _
                        String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.MaxUnitsEntries, MAX_UNITSENTRIES))
                Exit Sub
            End If
            ' The new blank row gets empty-cell errors from UpdateRow in Finally, which keeps OK
            ' disabled until the row is filled in.
            rowIndex = dgvUnits.Rows.Add()
            dgvUnits.Rows(rowIndex).Tag = TAG_NORMAL
            dgvUnits.Rows(rowIndex).Selected = True
            dgvUnits.CurrentCell = dgvUnits.Rows(rowIndex).Cells(0)
        Catch ex As Exception
            Throw New QVBException(ex.Message)
        Finally
            ' Finally also runs after the early Exit Sub, so the form is marked dirty even when
            ' the add was refused.
            mDirty = True
            mInAddDelete = False
            UpdateRow(rowIndex)
        End Try
    End Sub

    Private Sub DeleteRow()
        Dim rowIndex As Integer
        Try
            mInAddDelete = True
            rowIndex = dgvUnits.CurrentRow.Index
            ' Special rows cannot be deleted, and neither can the last remaining row.
            If dgvUnits.Rows(rowIndex).Tag.ToString = TAG_READONLY Then
                InfoBox(Me.Text, My.Resources.SpecialUnitsRow)
                Exit Sub
            End If
            If dgvUnits.RowCount <= 1 Then
                InfoBox(Me.Text, My.Resources.MustBeOneUnitsEntry)
                Exit Sub
            End If
            dgvUnits.Rows.RemoveAt(rowIndex)
            ' After removal the selection moves to the row now at the same index, or back one row
            ' if the last row was removed. With 5 rows, deleting index 4 leaves 4 rows and selects
            ' index 3. Deleting index 2 keeps index 2, which now holds the former row 3.
            If rowIndex < dgvUnits.RowCount Then
                rowIndex = rowIndex
            ElseIf rowIndex = dgvUnits.RowCount AndAlso dgvUnits.RowCount > 0 Then
                rowIndex = rowIndex - 1
            Else
                rowIndex = 0
            End If
            dgvUnits.Rows(rowIndex).Selected = True
            dgvUnits.CurrentCell = dgvUnits.Rows(rowIndex).Cells(0)
        Catch ex As Exception
            Throw New QVBException(ex.Message)
        Finally
            ' As in AddRow, the form is marked dirty and the current row is revalidated even when
            ' the delete was refused.
            mDirty = True
            mInAddDelete = False
            UpdateRow(rowIndex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the manager's items with a new dictionary built from the grid. Rows tagged
    ''' read-only are not written back, so only the editable rows go into it. It relies on OK having
    ''' been enabled only for error-free rows and on ValidateMe having passed.
    ''' </summary>
    Private Sub UpdateObjects()
        'no validation checks here it should have been done above
        mUnitsManager.SetUnitsItems(New UnitsItemDictionary)
        Dim english As String
        Dim metric As String
        Dim conversionFactor As Double
        Dim intercept As Double
        Dim item As UnitsItem
        Dim specialItem As Boolean
        Dim unitsType As String
        For Each row As DataGridViewRow In dgvUnits.Rows
            If row.Tag.ToString <> TAG_READONLY Then
                unitsType = row.Cells(colUnitsType.Index).Value.ToString.Trim
                english = row.Cells(colEnglishUnits.Index).Value.ToString.Trim
                metric = row.Cells(colMetricUnits.Index).Value.ToString.Trim
                conversionFactor = Double.Parse(row.Cells(colConversionFactor.Index).Value.ToString.Trim, _
                         System.Globalization.CultureInfo.CurrentCulture)
                intercept = Double.Parse(row.Cells(colIntercept.Index).Value.ToString.Trim, _
                         System.Globalization.CultureInfo.CurrentCulture)
                If row.Tag.ToString = TAG_READONLY Then
                    specialItem = True
                Else
                    specialItem = False
                End If
                item = New UnitsItem(unitsType, english, metric, conversionFactor, intercept, specialItem)
                mUnitsManager.UnitsItems.Add(item.Key, item)
            End If
        Next
        ' The checkbox states are copied after the items, and this is the only place SaveSettings
        ' can become true.
        mUnitsManager.AutoRound = chkAutoRound.Checked
        mUnitsManager.SaveSettings = chkSaveSettingsAsDefault.Checked
    End Sub

    ''' <summary>
    ''' Unit types must be unique across every row, including the read-only ones, ignoring case and
    ''' surrounding spaces: "Length" and " length " collide. The first duplicate is reported and the
    ''' method returns False. An exception is reported through ErrorBox and also returns False.
    ''' </summary>
    Private Function ValidateMe() As Boolean
        Dim ReturnValue As Boolean
        Try
            'check that no duplicate keys exist
            Dim keyList As New List(Of String)
            Dim key As String
            For Each row As DataGridViewRow In dgvUnits.Rows
                key = row.Cells(colUnitsType.Index).Value.ToString.Trim
                If keyList.Contains(key.ToUpperInvariant) Then
                    MessageBox2(mParent.AppTitle, String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.UnitsTypeAlreadyExists, key), _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", "")
                    Return False
                Else
                    keyList.Add(key.ToUpperInvariant)
                End If
            Next

            ReturnValue = True

        Catch ex As Exception
            ErrorBox(My.Resources.UnitsManager, ex, System.Reflection.MethodBase.GetCurrentMethod)
            ReturnValue = False
        End Try
        Return ReturnValue
    End Function

    Private Sub DoOK()
        Try
            ' The form closes only after both steps succeed. An exception leaves OKPressed false
            ' and the dialog open.
            If ValidateMe() Then
                UpdateObjects()
                OKPressed = True
                Me.Close()
            End If
        Catch ex As Exception
            ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ChangeSampleValue()
        Try
            Dim sample As String = InputNumericBox(My.Resources.NewSampleMessage, Text, Icon, My.Resources.NewSamplePropertyName, mSampleNumber)
            ' An empty result is treated as cancel and keeps the old sample. Finally refreshes the
            ' current row's sample either way.
            If sample <> "" Then
                mSampleNumber = Double.Parse(sample, System.Globalization.CultureInfo.CurrentCulture)
            End If
        Catch ex As Exception
            ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            UpdateRow(dgvUnits.CurrentRow.Index)
        End Try
    End Sub

    'Event handlers
    Private Sub dgvUnits_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUnits.CellEndEdit
        ' Validation runs when an edit is committed, not on every value change.
        UpdateRow(e.RowIndex)
    End Sub

    Private Sub dgvUnits_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUnits.RowEnter
        ' Entering a row shows its errors and sample. During SetupGrid, AddRow and DeleteRow this
        ' is suppressed by the flags.
        UpdateRow(e.RowIndex)
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        AddRow()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        DeleteRow()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        DoOK()
    End Sub

    Private Sub lnkChangeSample_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkChangeSample.LinkClicked
        ChangeSampleValue()
    End Sub

    Private Sub lnkSwicthUnits_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSwitchUnits.LinkClicked
        SwitchUnits()
    End Sub

    Private Sub SwitchUnits()
        ' This changes the parent's workspace settings directly, not mUnitsManager, and this form
        ' does not undo it on cancel. Any value other than USEnglish switches to USEnglish.
        With mParent.CommonSettings.WorkspaceSettings
            If .ApplicationUnits = BaseUnits.USEnglish Then
                .ApplicationUnits = BaseUnits.Metric
            Else
                .ApplicationUnits = BaseUnits.USEnglish
            End If
        End With
        UpdateAppUnits()
    End Sub

    Private Sub UpdateAppUnits()
        ' The label text comes from the parent, so after SwitchUnits it reflects the new setting.
        lblAppUnits.Text = String.Format( _
            System.Globalization.CultureInfo.CurrentCulture, _
            My.Resources.ApplicationUnits, _
            mParent.BaseUnitsText)
    End Sub

    ''' <summary>
    ''' The manager's items are replaced by the defaults straight away, before OK, and the grid is
    ''' rebuilt from them. Checking auto-round can raise CheckedChanged, which also revalidates the
    ''' current row.
    ''' </summary>
    Private Sub DoSetDefaults()
        Try
            Dim defaultItems As New UnitsItemArray
            defaultItems.SetDefault()
            mUnitsManager.SetUnitsItems(New UnitsItemDictionary(defaultItems))
            SetupGrid()
            chkAutoRound.Checked = True
            chkSaveSettingsAsDefault.Checked = True
            mDirty = True
        Catch ex As Exception
            ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            UpdateButtons()
        End Try
    End Sub

    Private Sub cmdResetToDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetToDefaults.Click
        DoSetDefaults()
    End Sub

    Private Sub chkSaveSettingsAsDefault_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSaveSettingsAsDefault.CheckedChanged
        UpdateButtons()
    End Sub

    Private Sub dgvUnits_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUnits.CellValueChanged
        ' Only marks the form dirty. Validation waits for CellEndEdit.
        mDirty = True
    End Sub

    Private Sub chkAutoRound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoRound.CheckedChanged
        ' Auto-round changes the sample conversion, so the current row is redrawn. This needs a
        ' current row to exist.
        UpdateRow(dgvUnits.CurrentRow.Index)
        mDirty = True
        UpdateButtons()
    End Sub

End Class
