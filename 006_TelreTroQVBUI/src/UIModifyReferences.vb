Imports TelreTro.QVB.Common.CommonTypes

''' <summary>
''' Modal dialog for adding or editing references. ShowMe gives back the edited UIReferences, or
''' Nothing if the user did not confirm.
''' </summary>
Friend Class UIModifyReferences

    ' Commonly-used variables
    Private OKPressed As Boolean = False
    ''' <summary>
    ''' The caller's UIReferences. It is written only by UpdateObjects when OK is accepted.
    ''' </summary>
    Private mUIReferences As UIReferences
    Private mModifyType As UIOptions.ModifyType
    Private mFilename As String

    ' Reference to the parent UI manager
    Private mParent As UIManager


    ''' <summary>
    ''' Initialize Me and display it
    ''' </summary>
    Friend Function ShowMe(ByVal parent As UIManager, ByVal UIReferences As UIReferences, ByVal Filename As String, _
      ByVal ModifyType As UIOptions.ModifyType) As UIReferences

        ' Save parent reference
        mParent = parent

        ' Save our UIReferences object
        mUIReferences = UIReferences

        ' Save type of modification
        mModifyType = ModifyType
        mFilename = Filename

        ' Configure the UI
        Setup(Filename)

        ' Display Me modally and wait for a response
        Me.ShowDialog()

        ' If the Ok button was pressed, return the UIReferences object.
        ' If the Cancel button was pressed, return a nothing.
        ' When UIReferences is returned with content, it should be saved and replace the caller's original version.
        If OKPressed Then
            ' This is returned only after ValidateMe passed and UpdateObjects rewrote the object.
            Return mUIReferences
        Else
            ' Cancel, Escape and the title-bar close all leave OKPressed False.
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Set up the UI
    ''' </summary>
    Friend Sub Setup(ByVal Filename As String)

        Dim NewItem As Integer
        Dim ReferenceEntry As Common.ReferenceEntry


        ' Set the icon
        Me.Icon = mParent.UI.Icon

        ' Set Filename
        txtFilename.Text = Filename

        ' Load the list of common references
        With lstCommonReferences
            .BeginUpdate()

            ' Clear the list box
            .Items.Clear()

            ' Add all references not in the existing collection
            If mModifyType = UIOptions.ModifyType.AddCommon Then
                ' Only references missing from CurrentReferences are offered, so a tick cannot add
                ' a duplicate key.
                For Each ReferenceEntry In mUIReferences.CommonReferences.Values
                    ' Add references that aren't already in the file; they will be added unchecked
                    If Not mUIReferences.CurrentReferences.ContainsKey(ReferenceEntry.KeyName) Then
                        NewItem = .Items.Add(ReferenceEntry)
                        ' New items always start unticked, so OK stays disabled until the user
                        ' ticks one.
                        .SetItemChecked(NewItem, False)
                    End If
                Next
            End If

            ' Set the selection point to the first item
            If .Items.Count > 0 Then .SelectedIndex = 0

            ' This pairs with BeginUpdate above, so the list repaints once after filling.
            .EndUpdate()

        End With

        ' Load the list of ReferencePaths
        With lstReferencePaths
            .BeginUpdate()

            ' Clear the list box
            .Items.Clear()

            Dim Path As Common.ReferencePathEntry
            For Each Path In mParent.QVBManager.ReferencePaths.Values
                ' Hidden paths are never listed, so they cannot be opened from here.
                If Not Path.Hidden Then
                    Dim NewListViewItem As ListViewItem = .Items.Add(Path.Name)
                    ' Column 1 holds PathText. UpdateDisplay and OpenFolder read SubItems(1), so
                    ' keep the column order.
                    NewListViewItem.SubItems.Add(Path.PathText)
                End If
            Next


            ' Size the type column
            .AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

            ' Set the selection point to the first item
            If .Items.Count > 0 Then .Items(0).Selected = True

            ' This pairs with BeginUpdate above. The columns are sized inside the update block.
            .EndUpdate()

        End With

        'Show only the controls for the selected window

        ' Show only the single reference control if that's all we need
        If mModifyType <> UIOptions.ModifyType.AddCommon Then
            ' Remove the rest of the tab pages
            tabReferences.TabPages.Remove(tabCommonReferences)
            ' Edit and AddSingle share the single-reference tab and differ only in the title.
            If mModifyType = UIOptions.ModifyType.AddSingle Then
                Me.Text = My.Resources.AddReference
            Else
                Me.Text = My.Resources.EditReference
            End If

            ' Show only the CommonReferences control if that's all we need
        Else
            ' Remove the rest of the tab pages
            tabReferences.TabPages.Remove(tabSingleReference)
            ' The paths tab stays in every mode, and only one of the other two tabs is removed.
            Me.Text = My.Resources.AddCommonReferences
        End If

        ' This sets the initial button states for the pre-filled file name and the tab shown
        ' first.
        UpdateDisplay(0)

    End Sub

    ''' <summary>
    ''' Update the UI display state
    ''' </summary>
    Private Sub UpdateDisplay(ByVal CheckedAdder As Integer)

        ' See if the command should be enabled
        Dim cmdEnable As Boolean = False
        Dim cmdDisplayDetailsEnabled As Boolean = False
        ' This applies only on the paths tab. Leaving that tab disables both Open Folder controls.
        Dim cmdOpenFolderEnabled As Boolean = False
        Dim Entry As Common.ReferenceEntry

        ' Validate the Filename
        If txtFilename.Text.Trim <> "" Then
            ' Check to see if they entered a path rather than a file title
            Entry = New Common.ReferenceEntry(txtFilename.Text, ReferenceRequirement.Required)
            ' If so, unfortunately we can't store it
            If Entry.FilePath <> "" Then
                ' A non-empty FilePath means the user typed a folder as well as a file title. Only
                ' the title can be kept, so a warning icon goes beside the label.
                errFilename.SetIconAlignment(lblFilename, ErrorIconAlignment.MiddleRight)
                errFilename.SetError(lblFilename, My.Resources.UseFileTitleForReferenceMessage)
            Else
                ' A file title with no folder part clears the warning. The warning never disables
                ' OK.
                errFilename.Clear()
            End If

        End If

        ' Determine whether to enable the properties command; it depends on which tab is selected
        If tabReferences.SelectedTab Is tabSingleReference Then
            ' Single reference: enable the control based on the filename field
            cmdDisplayDetailsEnabled = txtFilename.Text.Trim <> ""
        ElseIf tabReferences.SelectedTab Is tabCommonReferences Then
            ' Common reference: enable the control based on a selection being made
            cmdDisplayDetailsEnabled = lstCommonReferences.SelectedIndex >= 0
        ElseIf tabReferences.SelectedTab Is tabReferencePaths Then
            ' Reference path: enable if there are items and the selection isn't the messages "No file loaded" or "System.*"
            cmdOpenFolderEnabled = lstReferencePaths.SelectedItems.Count > 0 AndAlso _
                lstReferencePaths.SelectedItems(0).SubItems(1).Text <> Common.ReferencePathEntry.NoFileLoaded AndAlso _
                lstReferencePaths.SelectedItems(0).SubItems(1).Text <> Common.ReferencePathEntry.DotNETSystem
        End If

        ' Check the Filename field; if it's been set, we don't need to make other checks, turn on the command
        If txtFilename.Text.Trim <> "" Then cmdEnable = True

        ' Check for at least one common reference checked
        If lstCommonReferences.CheckedItems.Count + CheckedAdder > 0 Then cmdEnable = True

        ' Update the various commands
        cmdProperties.Enabled = cmdDisplayDetailsEnabled
        cmdOpenFolder.Enabled = cmdOpenFolderEnabled
        mnuReferencePathsOpenFolder.Enabled = cmdOpenFolderEnabled
        ' OK needs either a file name or at least one ticked common reference.
        cmdOK.Enabled = cmdEnable


    End Sub

    ''' <summary>
    ''' Check the values entered in the boxes and return False if there's a problem
    ''' </summary>
    Private Function ValidateMe() As Boolean

        ' This stays False on the early exit, so the dialog remains open.
        ValidateMe = False

        ' If in single mode, disallow duplicates based on title
        If mModifyType = UIOptions.ModifyType.AddSingle Or mModifyType = UIOptions.ModifyType.Edit Then

            ' Check the reference file
            Dim filename As String = txtFilename.Text.Trim
            Dim filetitle As String = Common.CommonFunctions.GetFileTitle(filename, False)
            Dim filetitleUpperCase As String = filetitle.ToUpperInvariant

            If mUIReferences.CurrentReferences.ContainsKey(filetitleUpperCase) Then
                ' Return false if we're adding a single file, or it's edit and the name has been changed
                If mModifyType = UIOptions.ModifyType.AddSingle OrElse _
                    mModifyType = UIOptions.ModifyType.Edit AndAlso filetitleUpperCase <> Common.CommonFunctions.GetFileTitle(mFilename, False).ToUpperInvariant Then
                    Common.CommonFunctions.MessageBox2(mParent.AppTitle, _
                        String.Format(System.Globalization.CultureInfo.CurrentCulture, _
                            My.Resources.ReferenceAlreadyExists, vbCrLf & vbCrLf & mUIReferences.CurrentReferences.Item(filetitleUpperCase).FileName))
                    ' The dialog stays open so the user can change the name.
                    Exit Function
                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Save the contents of the user-entered items.  It's assumed the arguments are valid;
    ''' if necessary, call ValidateMe first.
    ''' </summary>
    Private Sub UpdateObjects()

        ' Save the Single Reference
        If txtFilename.Text.Trim <> "" Then
            ' The full text is stored, including any folder part that the warning flagged.
            mUIReferences.SingleReference = New Common.ReferenceEntry(txtFilename.Text, ReferenceRequirement.Required)
        Else
            ' A blank field stores Nothing, not an empty entry.
            mUIReferences.SingleReference = Nothing
        End If

        ' Save the Common References
        mUIReferences.CurrentReferences.Clear()

        Dim i As Integer
        Dim NewReferenceEntry As Common.ReferenceEntry
        For i = 0 To lstCommonReferences.Items.Count - 1
            If lstCommonReferences.GetItemChecked(i) Then
                ' Add to the common references collection
                NewReferenceEntry = New Common.ReferenceEntry(lstCommonReferences.Items(i).ToString, ReferenceRequirement.Required)
                mUIReferences.CurrentReferences.Add(NewReferenceEntry.KeyName, NewReferenceEntry)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Get a file from the user and display it
    ''' </summary>
    Private Sub GetReferenceFile()

        ' Allow the user to select a references file
        Try
            ' An empty FileName means the user cancelled, and the field keeps its text.
            Dim fileRet As Common.CommonTypes.FileDialogResult = _
              Common.CommonFunctions.GetOpenFileName(My.Resources.SelectReference, "", "", "", My.Resources.FileTypeFilterReference)

            ' Take the result and post it back to the reference control
            If fileRet.FileName <> "" Then txtFilename.Text = fileRet.FileName

        Catch ex As Exception
            ' Provide an error message if anything goes wrong
            Common.CommonFunctions.ErrorBox(mParent.AppTitle, ex, Reflection.MethodBase.GetCurrentMethod)
        End Try


    End Sub

    ''' <summary>
    ''' Change the display and save the state of a common reference.  
    ''' </summary>
    ''' <param name="Checked">The new checked state of the item.</param>
    ''' <remarks>Note: right now we don't track checked state; we use the list box's control instead</remarks>
    Private Sub CommonReferenceChecked(ByVal Checked As CheckState)
        Dim ItemCheckedValueAdjust As Integer = 0

        Try
            ' Adjust the CheckedItems count
            If Checked = CheckState.Checked Then
                ItemCheckedValueAdjust = 1
            ElseIf Checked = CheckState.Unchecked Then
                ItemCheckedValueAdjust = -1
            Else
                ' An indeterminate state leaves the count unchanged.
                ItemCheckedValueAdjust = 0
            End If

        Catch ex As Exception
            ' Provide an error message if anything goes wrong
            Common.CommonFunctions.ErrorBox(mParent.AppTitle, ex, Reflection.MethodBase.GetCurrentMethod)
        Finally
            ' Adjust the commands that are enabled
            UpdateDisplay(ItemCheckedValueAdjust)
        End Try
    End Sub

    ''' <summary>
    ''' Display the proper properties for the selected common or custom reference
    ''' </summary>
    Private Sub ShowProperties()
        Try
            Dim selectedItem As Common.ReferenceEntry
            If tabReferences.SelectedTab Is tabSingleReference Then
                ' The single tab builds a temporary entry from the trimmed text. The Properties
                ' button is disabled on the paths tab, so that tab never reaches here.
                selectedItem = New Common.ReferenceEntry(txtFilename.Text.Trim, ReferenceRequirement.Required)
            Else
                ' This is reached only with a selection, because the button is enabled only when
                ' SelectedIndex >= 0.
                selectedItem = CType(lstCommonReferences.SelectedItem, Common.ReferenceEntry)
            End If

            mParent.ShowReferenceProperties(selectedItem, mParent.QVBManager.ReferencePaths)

        Catch ex As Exception
            ' Provide an error message if anything goes wrong
            Common.CommonFunctions.ErrorBox(mParent.AppTitle, ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking OK locks in the references entered by the user, 
    '''   as long as there aren't duplicates in the custom, common, 
    '''   or references being added from the file.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' Check entries for duplicates
        If ValidateMe() Then
            ' If all okay, save the entered values
            UpdateObjects()
            ' This must be set before Close, because ShowMe reads it once ShowDialog returns.
            OKPressed = True

            ' Close the UI and let the user select references
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Allow the user to select a references file.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click

        GetReferenceFile()

    End Sub

    ''' <summary>
    ''' Text changing in txtFilename enables or disables cmdOK
    ''' </summary>
    Private Sub txtFilename_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilename.TextChanged

        UpdateDisplay(0)


    End Sub

    ''' <summary>
    ''' Let them know if the item is going to be checked before the user checks it; if we return False in the check event, 
    '''   we can prevent the state change
    ''' </summary>
    Private Sub lstCommonReferences_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstCommonReferences.ItemCheck

        ' Save the new check state
        CommonReferenceChecked(e.NewValue)

    End Sub

    ''' <summary>
    ''' Display the selected item's properties
    ''' </summary>
    Private Sub cmdProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProperties.Click

        ShowProperties()

    End Sub

    ''' <summary>
    ''' Update the UI
    ''' </summary>
    Private Sub lstCommonReferences_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCommonReferences.SelectedIndexChanged

        UpdateDisplay(0)

    End Sub

    ''' <summary>
    ''' Update the UI
    ''' </summary>
    Private Sub tabReferences_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabReferences.SelectedIndexChanged

        ' Switching tabs changes which commands apply, so the buttons are recalculated.
        UpdateDisplay(0)

    End Sub

    ''' <summary>
    ''' Update the UI
    ''' </summary>
    Private Sub tabReferences_TabIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabReferences.TabIndexChanged

        UpdateDisplay(0)

    End Sub

    ''' <summary>
    ''' Open the folder we clicked on
    ''' </summary>
    Private Sub lstReferencePaths_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstReferencePaths.DoubleClick

        ' This follows the button state, so a double-click on a placeholder row does nothing.
        If cmdOpenFolder.Enabled Then OpenFolder()

    End Sub

    ''' <summary>
    ''' Update the UI
    ''' </summary>
    Private Sub lstReferencePaths_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstReferencePaths.SelectedIndexChanged

        ' A new path selection may be a placeholder row, so Open Folder is re-evaluated.
        UpdateDisplay(0)

    End Sub

    ''' <summary>
    ''' Open the folder we clicked on
    ''' </summary>
    Private Sub cmdOpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenFolder.Click

        OpenFolder()

    End Sub

    ''' <summary>
    ''' Pop the chosen command
    ''' </summary>
    Private Sub OpenFolder()
        ' This needs a selected row. Every caller reaches it only while cmdOpenFolder is enabled,
        ' which requires a selection.
        Dim PathText As String = lstReferencePaths.SelectedItems(0).SubItems(1).Text

        Try
            ' Exit if the path is invalid
            If PathText = Common.ReferencePathEntry.NoFileLoaded Then
                Common.CommonFunctions.MessageBox2(mParent.AppTitle, My.Resources.NoFileLoaded)
                Exit Sub
            ElseIf PathText = Common.ReferencePathEntry.DotNETSystem Then
                Common.CommonFunctions.MessageBox2(mParent.AppTitle, My.Resources.DotNETSystem)
                Exit Sub
            End If

            ' Surround the full path with quotes as a file may not be specified, and add to the command
            PathText = """" & PathText & """"

            ' Pop the command with quotes added at the beginning and end of the command line
            Common.CommonFunctions.Shell(PathText, False)

        Catch ex As Exception
            ' Provide an error message if anything goes wrong
            Common.CommonFunctions.ErrorBox(mParent.AppTitle, ex, Reflection.MethodBase.GetCurrentMethod, PathText, False)
        End Try

    End Sub

    ''' <summary>
    ''' Call the same code as when the button is clicked
    ''' </summary>
    Private Sub mnuReferencePathsOpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReferencePathsOpenFolder.Click

        ' The menu item uses the same guard as the double-click.
        If cmdOpenFolder.Enabled Then OpenFolder()

    End Sub


End Class
