' A modeless find-and-replace dialog that does its searching through its UIManager parent. ShowMe
' stores the parent, Setup places the form and copies the main find text, and the buttons call the
' parent's find and replace methods for the current page. The page type, read from the parent on
' each call, picks between the workspace-grid methods and the rich-text-editor methods, and rules
' out replacing on Output, Console and DecisionTree pages. UpdateButtons runs again on every text,
' option or tab change. The parent reference is set in ShowMe and released on close.
Imports System.Windows.Forms.Form
Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.UI.My.Resources
Imports System.Globalization

Friend Class UIFind
#Region "Control Events"

    ''' <summary>
    ''' Declared WithEvents so the form receives the parent's LastFindChanged and TabChanged events;
    ''' setting it to Nothing detaches those handlers.
    ''' </summary>
    Private WithEvents mParent As UIManager


    Private Sub frmUIFind_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' FormClosing runs before FormClosed, so the position is saved while mParent is still set,
        ' and Setup reuses it the next time the dialog opens.
        mParent.FindReplaceLocation = Me.Location
    End Sub

    Private Sub frmUIFind_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Releasing the parent unhooks its events, so a closed form is not updated by later finds
        ' or tab changes.
        Me.mParent = Nothing
    End Sub
#End Region
#Region "mParent Events"
    Private Sub mParent_LastFindChanged(Sender As Object, e As FindEventArgs) Handles mParent.LastFindChanged
        ' Keeps the find box in step with a search made elsewhere; a real change raises
        ' txtFind_TextChanged, which refreshes the buttons.
        If Me.txtFind.Text <> e.FindText Then
            Me.txtFind.Text = e.FindText
        End If
    End Sub
    ''' <summary>
    ''' A new tab can change the page type, which decides whether replace is allowed and how the
    ''' whole-word box is labelled.
    ''' </summary>
    Private Sub mParent_TabChanged(Sender As Object, e As TabChangedEventArgs) Handles mParent.TabChanged

        UpdateButtons()
    End Sub
#End Region
#Region "Control Event Handlers"
    Private Sub cmdFind_Click(sender As Object, e As EventArgs) Handles cmdFind.Click
        DoFind()

    End Sub
    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles txtFind.TextChanged
        UpdateButtons()
    End Sub
    Private Sub txtReplace_TextChanged(sender As Object, e As EventArgs) Handles txtReplace.TextChanged
        UpdateButtons()
    End Sub
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    Private Sub cmdReplace_Click(sender As Object, e As EventArgs) Handles cmdReplace.Click

        DoReplace()
    End Sub
    Private Sub chkMatchCase_CheckedChanged(sender As Object, e As EventArgs) Handles chkMatchCase.CheckedChanged
        UpdateButtons()
    End Sub

    Private Sub chkWholeWord_CheckedChanged(sender As Object, e As EventArgs) Handles chkWholeWord.CheckedChanged
        UpdateButtons()
    End Sub
    Private Sub cmdReplaceAll_Click(sender As Object, e As EventArgs) Handles cmdReplaceAll.Click

        DoReplaceAll()
    End Sub
#End Region
#Region "Internal Methods"
    ''' <summary>
    ''' Setup reads mParent, so the parent must be stored first. When no location has been saved,
    ''' Setup also reads Me.Owner, so Owner must be set before this call.
    ''' </summary>
    Friend Sub ShowMe(parent As UIManager)

        'This form is loaded on demand
        'Watch out for form size if ever localised
        Me.mParent = parent
        Setup()
        Me.Show()
    End Sub
#End Region
#Region "Private Methods"
    Private Sub Setup()
        'If parent find/replace location is not set, default to next to parent
        If ((mParent.FindReplaceLocation.X = -1) And (mParent.FindReplaceLocation.Y = -1)) Then
            Dim X As Integer
            Dim Y As Integer

            ' The default position is inside the owner's top-right corner with a 16 pixel margin.
            ' For example, owner Left 100, Width 800 and Top 50 with a form Width of 300 give X =
            ' 100 + 800 - 300 - 16 = 584 and Y = 50 + 16 = 66.
            X = Me.Owner.Left + Me.Owner.Width - Me.Width - 16
            Y = Me.Owner.Top + 16
            Me.Location = GetLocation(New Point(X, Y))
        Else
            Me.Location = GetLocation(mParent.FindReplaceLocation)

        End If
        ' Starts from the main window's find text, so the dialog opens on the term already in use.
        Me.txtFind.Text = mParent.UI.txtFind.Text
        lblFindStatus.Text = ""
        UpdateButtons()
        Me.Focus()
    End Sub
    ''' <summary>
    ''' Moves the form to StartLocation to find the screen it lies on, then pulls the point back
    ''' inside that screen's working area. Left and top are raised to the area's edges, and a right
    ''' or bottom overflow shifts the point back by the overflow. For example, with an area of Left
    ''' 0 and Width 1920, X 1800 and a form width of 300 give 2100 &gt; 1920, so X becomes 1620.
    ''' </summary>
    Private Function GetLocation(StartLocation As Point) As Point


        Dim X As Integer
        Dim Y As Integer

        Dim TempRectangle As Rectangle
        Dim TempScreen As Screen
        Me.Location = StartLocation

        Dim BoundingRectangle As New Rectangle(Me.Location, Me.Size)

        TempScreen = Screen.FromRectangle(BoundingRectangle)


        Dim CenteredRectangle As New Rectangle(CInt((TempScreen.WorkingArea.Width - Me.Width) / 2), CInt((TempScreen.WorkingArea.Height - Me.Height) / 2), Me.Width, Me.Height)
        ' Sizes larger than the working area are capped, so an oversized form lines up with the
        ' area's left or top edge instead of being pushed past it.
        Dim width As Integer = Math.Min(BoundingRectangle.Width, TempScreen.WorkingArea.Width)
        Dim height As Integer = Math.Min(BoundingRectangle.Height, TempScreen.WorkingArea.Height)
        X = Math.Max(BoundingRectangle.Left, TempScreen.WorkingArea.Left)
        Y = Math.Max(BoundingRectangle.Top, TempScreen.WorkingArea.Top)

        ' Make sure the bottom right corner of the dialog doesn't fall outside the work area.
        If X + width > TempScreen.WorkingArea.Left + TempScreen.WorkingArea.Width Then
            X -= (X + width) - (TempScreen.WorkingArea.Left + TempScreen.WorkingArea.Width)
        End If
        If Y + height > TempScreen.WorkingArea.Top + TempScreen.WorkingArea.Height Then
            Y -= (Y + height) - (TempScreen.WorkingArea.Top + TempScreen.WorkingArea.Height)
        End If
        TempRectangle = New Rectangle(X, Y, width, height)
        Return TempRectangle.Location
    End Function

    ''' <summary>
    ''' Recomputes the enabled states from the find text and the current page type. It also clears
    ''' the status message, so any edit, option change or tab change drops the last found or
    ''' not-found result.
    ''' </summary>
    Private Sub UpdateButtons()

        Dim PageType As CommonTypes.UIPageType
        Dim FindEnabled As Boolean = False
        Dim ReplaceEnabled As Boolean = False
        Dim ReplaceTextFunctional As Boolean = True

        PageType = mParent.GetCurrentUIPageType
        Me.lblFindStatus.Text = ""
        'Set value of cmdFind depending on current type/state
        'Enabled if find text not blank
        If Me.txtFind.Text <> "" Then
            FindEnabled = True
            ReplaceEnabled = True
        End If

        ' Output and Console pages allow find only, as a replace would change the code page's text;
        ' the replace box is disabled as well.
        If PageType = CommonTypes.UIPageType.Output Or PageType = CommonTypes.UIPageType.Console Or mParent.GetCurrentUIPageType = CommonTypes.UIPageType.DecisionTree Then
            ReplaceEnabled = False
            ReplaceTextFunctional = False
        End If

        'Text of whole word label changes for workspace
        If PageType = CommonTypes.UIPageType.Workspace Then
            Me.chkWholeWord.Text = WholeCell
        Else
            Me.chkWholeWord.Text = WholeWord
        End If

        Me.cmdFind.Enabled = FindEnabled
        Me.cmdReplace.Enabled = ReplaceEnabled
        Me.cmdReplaceAll.Enabled = ReplaceEnabled
        Me.txtReplace.Enabled = ReplaceTextFunctional

    End Sub
    ''' <summary>
    ''' Builds RichTextBox search flags from the two check boxes: both checked gives MatchCase Or
    ''' WholeWord, and neither gives None. The same flags are passed to the workspace methods as
    ''' well.
    ''' </summary>
    Private Function GetFinds() As RichTextBoxFinds

        Dim Finds As RichTextBoxFinds = RichTextBoxFinds.None

        If Me.chkMatchCase.Checked Then
            Finds = Finds Or RichTextBoxFinds.MatchCase
        End If
        If Me.chkWholeWord.Checked Then
            Finds = Finds Or RichTextBoxFinds.WholeWord
        End If

        Return Finds
    End Function

    Private Sub DoFind()
        Try

            Dim Status As Boolean

            'Work out how to search workspace. call appropriate method
            If mParent.GetCurrentUIPageType = CommonTypes.UIPageType.Workspace Then
                Status = mParent.FindNextWorkspace(Me.txtFind.Text, GetFinds)
            Else
                Status = mParent.FindNext(mParent.GetCurrentRTB, Me.txtFind.Text, GetFinds, False)
            End If

            ' True shows the found message; False shows the not-found message and beeps.
            SetFindStatus(Status)

        Catch ex As Exception
            ' Errors are reported in a message box instead of being rethrown, and the dialog stays
            ' open.
            CommonFunctions.ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub
    Private Sub SetFindStatus(Status As Boolean)
        If Status = True Then
            Me.lblFindStatus.Text = SpecifiedTextFound
        Else
            Me.lblFindStatus.Text = SpecifiedTextNotFound
            Beep()
        End If
    End Sub
    Private Sub DoReplace()
        Try

            Dim PageType As CommonTypes.UIPageType
            Dim Status As Boolean

            PageType = mParent.GetCurrentUIPageType

            'Can't do replace for output or console: it would change the code page's text
            If PageType = CommonTypes.UIPageType.DecisionTree OrElse PageType = CommonTypes.UIPageType.Output OrElse PageType = CommonTypes.UIPageType.Console Then
                CommonFunctions.MessageBox2(mParent.AppTitle, CannotReplaceTextMessage)
                Exit Sub
            End If

            'Work out how to search workspace. call appropriate method
            If PageType = CommonTypes.UIPageType.Workspace Then
                ' When several cells are selected, the selection is cut down to the current cell
                ' so the replace starts from one known cell.
                If mParent.Workspace.DataGridView.SelectedCells.Count > 1 Then
                    mParent.Workspace.DataGridView.ClearSelection()
                End If
                'Set master cell to find first location
                mParent.Workspace.DataGridView.CurrentCell.Selected = True
                Status = mParent.ReplaceWorkspace(Me.txtFind.Text, Me.txtReplace.Text, GetFinds)

                ' After replacing, a find moves to the next match and sets the status label;
                ' editor pages follow the same pattern.
                DoFind()
            Else
                'Update data with replace text
                Status = mParent.ReplaceEditor(Me.txtFind.Text, Me.txtReplace.Text, GetFinds)
                'Move selection to next occurrence
                DoFind()
            End If

        Catch ex As Exception
            CommonFunctions.ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub
    Private Sub DoReplaceAll()
        Try
            Dim PageType As CommonTypes.UIPageType
            ' Count stays 0 on pages where replace is refused, so those pages also report zero
            ' replacements and beep.
            Dim Count As Integer = 0
            PageType = mParent.GetCurrentUIPageType

            'Can't do replace for output or console: it would change the code page's text
            If PageType = CommonTypes.UIPageType.DecisionTree OrElse PageType = CommonTypes.UIPageType.Output OrElse PageType = CommonTypes.UIPageType.Console Then
                CommonFunctions.MessageBox2(mParent.AppTitle, CannotReplaceText)
            ElseIf PageType = CommonTypes.UIPageType.Workspace Then
                Count = mParent.ReplaceAllWorkspace(Me.txtFind.Text, Me.txtReplace.Text, GetFinds)

            Else
                Count = mParent.ReplaceAllEditor(Me.txtFind.Text, Me.txtReplace.Text, GetFinds)
            End If
            ' NReplacementsMade is used as a format string that takes the count as its single
            ' argument, formatted in the current culture.
            Me.lblFindStatus.Text = String.Format(CultureInfo.CurrentCulture, NReplacementsMade, Count.ToString(CultureInfo.CurrentCulture))
            If Count = 0 Then
                Beep()
            End If

        Catch ex As Exception
            CommonFunctions.ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub
#End Region

End Class
