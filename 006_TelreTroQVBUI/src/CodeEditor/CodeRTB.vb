' Extends a RichTextBox into a VB code editor that hands every edit command (formatting,
' commenting, indenting, paste, undo and redo) to a VBCodeFormatter and records the results in a
' CodeRTBUndoManager. Each command runs through one central FormatCommand, which raises
' mIsFormatting, turns off redraw, keeps the scroll position, calls the formatter and then pushes
' an RTF snapshot for undo. Caret tracking in SelectionChanged reformats the line the caret has
' just left, and it raises MetricsChanged so listeners can show the line and column. Font, color
' and tab changes raise RTBSyncItemsChanged so other views can match this control. Enter
' auto-indents the new line from the tabs of the previous line, plus one more when that line opens
' a block.
Option Explicit On
Option Strict On

Imports TelreTro.QVB.Common
Imports TelreTro.QVB.UI.Support
Imports System.Drawing.Printing

Namespace CodeEditor
Friend Class CodeRTB
    Inherits RichTextBox
    Implements IPrintRTB

    Friend Event LineChanged(ByVal Sender As Object, ByVal e As LineChangedEventArgs)
    Friend Event MetricsChanged(ByVal Sender As Object, ByVal e As MetricsChangedEventArgs)
    Friend Event RTBSyncItemsChanged(ByVal Sender As Object, ByVal e As RTBSyncItemsChangedEventArgs)
    Friend Event ProgressChanged(ByVal Sender As Object, ByVal e As ProgressChangedEventArgs)
    Friend Event UnplannedError(ByVal Sender As Object, ByVal e As UnplannedErrorEventArgs)

    ''' <summary>
    ''' Capacity passed to the undo manager; GetTabs also uses it as the number of tab stops it
    ''' returns.
    ''' </summary>
    Const UNDOMANAGER_SIZE As Integer = 20

    ''' <summary>
    ''' True while FormatCommand runs, so SelectionChanged ignores the selection moves the formatter
    ''' makes.
    ''' </summary>
    Private mIsFormatting As Boolean = False
    ''' <summary>
    ''' Caret line tracking: when the caret lands on a line other than mPreviousLine, the line it
    ''' left is reformatted.
    ''' </summary>
    Private mCurrentLine As Integer = 0
    Private mPreviousLine As Integer = 0
    Private mSelectionStartLine As Integer = 0
    Private mSelectionEndLine As Integer = 0
    Private mSelectionEnd As Integer = 0
    Private mCurrentCol As Integer = 0

    Private mFormattingEnabled As Boolean = False
#Region "VB Code Formatting Properties / Methods"
    Private mTabChars As Integer
    Private mKeyWordColor As System.Drawing.Color
    Private mCommentColor As System.Drawing.Color
    Private mQuoteColor As System.Drawing.Color
    Private mErrorColor As System.Drawing.Color
    Private mErrorBackColor As System.Drawing.Color
    Private mBracketsColor As System.Drawing.Color
    Private mAutoTabEnabled As Boolean = False


    Private mCodeFormatter As VBCodeFormatter
    Private mMyUndoManager As CodeRTBUndoManager

    ''' <summary>
    ''' Keywords that open a block when they start a line, pre-padded for whole-word matching by
    ''' KeywordIndent.
    ''' </summary>
    Private mIndentKeyWordsFirst As List(Of String) = GetIndentKeyWords(My.Resources.VBIndentkeyWordsFirst)
    ''' <summary>
    ''' Keywords that open a block wherever they appear before a comment or string on the line.
    ''' </summary>
    Private mIndentKeyWordsAny As List(Of String) = GetIndentKeyWords(My.Resources.VBIndentKeywordsAny)

    ''' <summary>
    ''' The formatter gets this control, so it must exist before any command runs; the sync event
    ''' then publishes the initial font, tabs and colors.
    ''' </summary>
    Friend Sub New()
        Me.mCodeFormatter = New VBCodeFormatter(Me)
        Me.ResetUndoManager()
        Me.RTBSyncItems()
    End Sub

    ''' <summary>
    ''' Turns a comma list into padded upper-case match strings: "If" becomes " IF " and "Sub("
    ''' becomes " SUB(". A word that ends in "(" gets no trailing space, because an argument list
    ''' may follow it directly.
    ''' </summary>
    Private Shared Function GetIndentKeyWords(ByVal KeyWordList As String) As List(Of String)
        Dim SubList As String() = Split(KeyWordList, ",", , CompareMethod.Binary)
        Dim Word As String = ""
        Dim WordPostfix As String = ""
        Dim theList As New List(Of String)

        For Each Word In SubList
            WordPostfix = " "

            If Word.EndsWith("(", StringComparison.OrdinalIgnoreCase) Then
                WordPostfix = ""
            End If

            theList.Add(" " & Word.ToUpperInvariant & WordPostfix)

        Next
        Return theList
    End Function
#End Region

    ''' <summary>
    ''' Prints the characters from charFrom to charTo onto the page through the native RTF print
    ''' helper and returns that helper's result.
    ''' </summary>
    Public Function PrintRTB(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer Implements IPrintRTB.PrintRTB
        Return NativeMethods.RTFPrint(MyBase.Handle, charFrom, charTo, e)
    End Function

    Public Function TextLengthA() As Integer Implements IPrintRTB.TextLengthA
        Return Me.TextLength
    End Function

    ''' <summary>
    ''' RichTextBox separates lines with Lf alone, though Mono's can hold CrLf too. This returns
    ''' the text with one CrLf at each line end.
    ''' </summary>
    Public Function CrLfText() As String
        Return (MyBase.Text.Replace(ControlChars.CrLf, ControlChars.Lf).Replace(ControlChars.Lf, ControlChars.CrLf))
    End Function

    Friend ReadOnly Property MyUndoManager() As CodeRTBUndoManager
        Get
            Return Me.mMyUndoManager
        End Get
    End Property

    Friend ReadOnly Property Isformatting() As Boolean
        Get
            Return Me.mIsFormatting
        End Get
    End Property

    Friend ReadOnly Property SelectedLinesCount() As Integer
        Get
            Return Math.Abs(Me.mSelectionStartLine - Me.mSelectionEndLine) + 1
        End Get
    End Property

    Friend Property FormattingEnabled() As Boolean
        Get
            Return Me.mFormattingEnabled
        End Get
        Set(ByVal Value As Boolean)
            MyClass.mFormattingEnabled = Value
        End Set
    End Property

    Friend ReadOnly Property CodeFormatter() As VBCodeFormatter
        Get
            Return Me.mCodeFormatter
        End Get
    End Property

    Friend Property TabChars() As Integer
        Get
            Return Me.mTabChars
        End Get
        Set(ByVal Value As Integer)
            ' The field is stored here and again in SetTabs, which also reapplies tab stops
            ' through the formatter.
            Me.mTabChars = Value
            Me.SetTabs(Me.mTabChars)
        End Set
    End Property

    Friend Property KeyWordColor() As Color
        Get
            Return Me.mKeyWordColor
        End Get
        Set(ByVal Value As Color)
            Me.mKeyWordColor = Value
        End Set
    End Property

    Friend Property CommentColor() As Color
        Get
            Return Me.mCommentColor
        End Get
        Set(ByVal Value As Color)
            Me.mCommentColor = Value
            Me.RTBSyncItems()
        End Set
    End Property

    Friend Property QuoteColor() As Color
        Get
            Return Me.mQuoteColor
        End Get
        Set(ByVal Value As Color)
            Me.mQuoteColor = Value
            Me.RTBSyncItems()
        End Set
    End Property

    Friend Property ErrorColor() As Color
        Get
            Return Me.mErrorColor
        End Get
        Set(ByVal Value As Color)
            Me.mErrorColor = Value
            Me.RTBSyncItems()
        End Set
    End Property

    Friend Property ErrorBackColor() As Color
        Get
            Return Me.mErrorBackColor
        End Get
        Set(ByVal Value As Color)
            Me.mErrorBackColor = Value
            Me.RTBSyncItems()
        End Set
    End Property

    Friend Property BracketsColor() As Color
        Get
            Return Me.mBracketsColor
        End Get
        Set(ByVal value As Color)
            Me.mBracketsColor = value
            Me.RTBSyncItems()
        End Set
    End Property

    Friend Property AutoTabEnabled() As Boolean
        Get
            Return Me.mAutoTabEnabled
        End Get
        Set(ByVal value As Boolean)
            Me.mAutoTabEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Applies the tab width through the formatter as a forced command, so it also runs when the
    ''' control is read-only. The static InProgress flag makes any nested call that arrives while
    ''' one is running return at once.
    ''' </summary>
    Friend Sub SetTabs(ByVal chars As Integer)

        Static InProgress As Boolean = False
        If InProgress Then
            Exit Sub
        End If
        InProgress = True
        Me.mTabChars = chars
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.SetTabs, True)
        Me.RTBSyncItems()
        InProgress = False
    End Sub

    ''' <summary>
    ''' Builds pixel tab stops at multiples of the tab width. With a character width of 7 and chars
    ''' 4, the stops are 28, 56, 84 and so on. Index 0 gets one width and index n gets n+1 widths,
    ''' so the spacing is even.
    ''' </summary>
    Friend Function GetTabs(ByVal chars As Integer) As Integer()
        Dim theTabs(UNDOMANAGER_SIZE - 1) As Integer
        Dim charWidth As Integer = CommonFunctions.GetCharWidth(MyBase.Font)
        For intCount As Integer = 0 To theTabs.GetUpperBound(0)
            If intCount = 0 Then
                theTabs(intCount) = charWidth * chars
            Else
                theTabs(intCount) = (intCount + 1) * charWidth * chars
            End If
        Next
        Return theTabs
    End Function

#Region "Set Progress"
    ''' <summary>
    ''' Clamps value to 0..100 and raises ProgressChanged only when the message or value differs
    ''' from the last one sent. The starting value of -1 can never match a clamped value, so the
    ''' first call always raises.
    ''' </summary>
    Friend Sub SetProgress(ByVal message As String, ByVal value As Integer)
        Static ProgressMessage As String = ""
        Static ProgressValue As Int32 = -1
        Dim e As ProgressChangedEventArgs
        value = CommonFunctions.MinMax(value, 0, 100)

        If message <> ProgressMessage Or _
           value <> ProgressValue Then

            ProgressMessage = message
            ProgressValue = value

            e = New ProgressChangedEventArgs(message, value)
            RaiseEvent ProgressChanged(Me, e)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Publishes the font, tab width and fore and back colors so a linked view can stay in step
    ''' with this control.
    ''' </summary>
    Private Sub RTBSyncItems()
        Dim e As New RTBSyncItemsChangedEventArgs(MyBase.Font, Me.TabChars, MyBase.ForeColor, MyBase.BackColor)
        RaiseEvent RTBSyncItemsChanged(Me, e)
    End Sub

    Private Sub clsCodeRTB_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
        Me.RTBSyncItems()
    End Sub

    Private Sub clsCodeRTB_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        Me.RTBSyncItems()
    End Sub

    Private Sub clsCodeRTB_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ForeColorChanged
        Me.RTBSyncItems()
    End Sub

    Private Sub clsCodeRTB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim tabstring As String = ""
        Dim result As Integer = 0

        ' Enter key: the new line copies the leading tabs of the line above it.
        If e.KeyChar = ControlChars.Cr Then
            ' Mono raises KeyPress before it adds the new line; add it first, as Windows does.
            If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not MyBase.ReadOnly Then Me.SelectedText = vbLf : e.Handled = True

            If Me.mCurrentLine > 0 Then
                Dim line As String = Lines(Me.mCurrentLine - 1)
                Dim currentchar As String
                Dim tmp As String = line

                ' Counts only the leading run of tab characters; the first character that is not a
                ' tab ends the count. Leading spaces are not counted.
                For intCount As Integer = 0 To tmp.Length - 1
                    currentchar = CStr(tmp.Chars(intCount))
                    If currentchar = ControlChars.Tab Then
                        result += 1
                    Else
                        Exit For
                    End If
                Next

                ' check for keyword indent
                If Me.FormattingEnabled AndAlso Me.AutoTabEnabled AndAlso KeywordIndent(line) Then result += 1
                ' For example, a previous line of two tabs followed by "If a Then", with auto-tab
                ' on, yields three tabs.
                tabstring = StrDup(result, ControlChars.Tab)
                Me.SelectedText = tabstring
            End If
        Else
            ' For any other key, when a redo is available, PretendPush is called on the undo
            ' manager.
            If Me.mMyUndoManager.CanRedo Then Me.mMyUndoManager.PretendPush()
        End If
    End Sub

    ' look for keyword nested levels
    Private Function KeywordIndent(ByVal previousLine As String) As Boolean
        Dim lineStripped As String = ""


        lineStripped = " " & previousLine.TrimStart & " "

        ' A first-position keyword at the start of the trimmed line settles it at once.
        For Each KeyWord As String In Me.mIndentKeyWordsFirst
            If lineStripped.StartsWith(KeyWord, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next


        ' A line that starts with End closes a block, so a keyword later on that line must not add
        ' an indent.
        If lineStripped.StartsWith(" End ", StringComparison.OrdinalIgnoreCase) Then
            Return False
        End If

        For Each KeyWord As String In Me.mIndentKeyWordsAny
            Dim iComment As Integer
            Dim iQuote As Integer

            ' InStr returns 1-based positions (0 when absent) and CompareMethod.Text makes the
            ' match case-insensitive. Only the first comment token and the first double quote are
            ' located.
            iComment = InStr(lineStripped, Me.CodeFormatter.CommentToken, CompareMethod.Text)
            iQuote = InStr(lineStripped, Chr(34), CompareMethod.Text)

            Dim iPlace As Integer
            ' The earlier of the comment and quote positions marks where code stops. A keyword
            ' counts only if it is found before that point, or if neither appears. For example, a
            ' keyword at 10 with a comment at 5 is ignored.
            Dim commentQuoteMax As Integer = IndentMin(iComment, iQuote)
            iPlace = InStr(lineStripped, KeyWord, CompareMethod.Text)

            If iPlace > 0 Then
                If commentQuoteMax = 0 OrElse
                   iPlace < commentQuoteMax Then
                    Return True
                End If
            End If
        Next

        lineStripped = " " & lineStripped

        Return False
    End Function

    ''' <summary>
    ''' Returns the smaller of two InStr positions while treating 0 as "not found": (0, 7) gives 7,
    ''' (4, 7) gives 4 and (0, 0) gives 0.
    ''' </summary>
    Private Shared Function IndentMin(ByVal value1 As Integer, ByVal value2 As Integer) As Integer

        If value1 = 0 Then Return value2
        If value2 = 0 Then Return value1
        Return Math.Min(value1, value2)
    End Function

    Private Sub clsCodeRTB_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectionChanged
        ' Selection moves made by the formatter, or in read-only mode, do no line tracking and
        ' raise no metrics.
        If Me.mIsFormatting Or MyBase.ReadOnly Then Exit Sub
        ' Line changes are tracked only for a bare caret; while a range is selected, mCurrentLine
        ' is left as it is.
        If MyBase.SelectionLength <= 0 Then

            Me.mCurrentLine = Me.GetCurrentLine
            If Me.mCurrentLine <> Me.mPreviousLine Then Me.LineChange(Me.mCurrentLine, Me.mPreviousLine)
            Me.mPreviousLine = Me.mCurrentLine
        End If

        Me.UpdateMetrics()
    End Sub

    Private Sub UpdateMetrics()
        Me.mSelectionStartLine = MyBase.GetLineFromCharIndex(MyBase.SelectionStart)
        Me.mSelectionEnd = MyBase.SelectionStart + MyBase.SelectionLength
        Me.mSelectionEndLine = MyBase.GetLineFromCharIndex(Me.mSelectionEnd)
        Me.mCurrentCol = MyBase.SelectionStart - MyBase.GetFirstCharIndexFromLine(Me.mSelectionStartLine)

        Dim e As New MetricsChangedEventArgs(Me.mSelectionStartLine, MyBase.SelectionStart, _
                                                    Me.mCurrentCol, MyBase.Lines.Count, MyBase.TextLength)

        RaiseEvent MetricsChanged(Me, e)
    End Sub


    Private Sub LineChange(ByVal currentLine As Integer, ByVal previousLine As Integer)

        ' The previous line index can lie past the end after lines are deleted; ValidLine is then
        ' false.
        Dim ValidLine As Boolean = True
        If previousLine >= Me.Lines.Count Then ValidLine = False
        Dim e As New LineChangedEventArgs(currentLine, previousLine, ValidLine)

        ' Only the single line just left is reformatted, without forcing, so read-only mode skips
        ' it.
        If e.PreviousLineExists Then _
            Me.FormatCommand(VBCodeFormatter.FormatterCommandType.FormatLines, e.PreviousLine, e.PreviousLine, "", False)


    End Sub

    ''' <summary>
    ''' Returns the 0-based line that holds the caret, resolved from the first character index of
    ''' that line.
    ''' </summary>
    Friend Function GetCurrentLine() As Integer
        Return MyBase.GetLineFromCharIndex(GetFirstCharIndexOfCurrentLine)
    End Function

#Region "Wrapper routines to call Formmatter"


    Friend Sub FormatSelectedLines()
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.FormatLines, True)
    End Sub

    Friend Sub CommentSelectedLines()
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.CommentLines, False)
    End Sub

    Friend Sub UncommentSelectedLines()
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.UncommentLines, False)
    End Sub

    Friend Sub IndentSelectedLines()
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.IndentLines, False)
    End Sub

    Friend Sub OutdentSelectedLines()
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.OutDentLines, False)
    End Sub

    Friend Sub FormatAll()
        ' Covers every line and forces the format, so it also runs on a read-only control.
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.FormatLines, 0, Me.Lines.Count - 1, "", True)
    End Sub


    Friend Sub PasteText(ByVal text As String)
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.PasteText, text, False)
    End Sub

    ''' <summary>
    ''' The paste runs first; the format step then works on whatever selection the paste leaves.
    ''' </summary>
    Friend Sub PasteTextAndFormat(ByVal text As String)
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.PasteText, text, False)
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.FormatLines, True)
    End Sub

    Friend Sub UndoLines()
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.UndoLines, False)
    End Sub

    Friend Sub RedoLines()
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.RedoLines, False)
    End Sub

    Friend Sub ReplaceText(ByVal SelectionStart As Integer, ByVal SelectionLength As Integer, ByVal text As String)
        If text Is Nothing Then text = ""
        Me.SelectionStart = SelectionStart
        Me.SelectionLength = SelectionLength
        Me.SelectedText = text
    End Sub

    ''' <summary>
    ''' Clearing is done as a paste of an empty string over all text, so it goes through the
    ''' formatter and the undo manager rather than setting Text directly.
    ''' </summary>
    Friend Sub ClearAll()
        Dim maxLength As Integer = Me.Text.Length
        Me.SelectionStart = 0
        Me.SelectionLength = maxLength
        Me.FormatCommand(VBCodeFormatter.FormatterCommandType.PasteText, "", False)
    End Sub

    ''' <summary>
    ''' Line range for commands that carry text: the end line comes from the raw selection end.
    ''' </summary>
    Private Sub FormatCommand(ByVal command As VBCodeFormatter.FormatterCommandType, ByVal text As String, ByVal ForceFormat As Boolean)
        'strip text and format selection command
        Dim StartLine As Integer
        Dim endLine As Integer

        StartLine = Me.GetLineFromCharIndex(MyBase.SelectionStart)
        endLine = Me.GetLineFromCharIndex(MyBase.SelectionStart + MyBase.SelectionLength)

        Me.FormatCommand(command, StartLine, endLine, text, ForceFormat)
    End Sub


    Private Sub FormatCommand(ByVal command As VBCodeFormatter.FormatterCommandType, ByVal ForceFormat As Boolean)
        'strip text and format selection command
        Dim StartLine As Integer
        Dim endLine As Integer

        StartLine = Me.GetLineFromCharIndex(MyBase.SelectionStart)
        endLine = Me.GetLineFromCharIndex(MyBase.SelectionStart + MyBase.SelectedText.TrimEnd(New Char() {ControlChars.Lf}).Length)
        Me.FormatCommand(command, StartLine, endLine, "", ForceFormat)
    End Sub

    Private Sub FormatCommand(ByVal command As VBCodeFormatter.FormatterCommandType, ByVal StartLine As Integer, _
                              ByVal endLine As Integer, ByVal text As String, ByVal ForceFormat As Boolean)

        ' Read-only controls ignore commands unless ForceFormat is set.
        If MyBase.ReadOnly And Not ForceFormat Then Exit Sub

        Dim ScrollPoint As PointStructure

        Try
            ' The flag and the suspended redraw must be set before the formatter edits text.
            ' Otherwise each internal selection change would reformat lines and repaint.
            Me.mIsFormatting = True
            Me.SuspendPaint()
            ScrollPoint = Me.GetScrollPos()
            Me.ModifyScrollPos(ScrollPoint)

            Me.CodeFormatter.FormatCommand(command, StartLine, endLine, text, ForceFormat)


            ' After a paste, both line trackers are set to the caret line, so the next
            ' SelectionChanged does not treat the paste as leaving a line.
            If command = VBCodeFormatter.FormatterCommandType.PasteText Then
                Me.mPreviousLine = Me.GetCurrentLine
                Me.mCurrentLine = Me.GetCurrentLine
            End If

            ' Undo and redo restore snapshots and must not push new ones. Every other command
            ' offers the resulting RTF, and ShouldPush decides whether it differs enough to store.
            If command <> VBCodeFormatter.FormatterCommandType.UndoLines AndAlso _
               command <> VBCodeFormatter.FormatterCommandType.RedoLines Then

                If Me.mMyUndoManager.ShouldPush(MyBase.Rtf) Then _
                    Me.mMyUndoManager.Push(New UndoEntry(MyBase.Rtf, command.ToString, MyBase.SelectionStart))
            End If

        Catch ex As Exception
            ' Failures in the formatter are raised as UnplannedError, and the Finally block still
            ' restores painting, scrolling and the formatting flag.
            Me.SetUnplannedError(ex)
        Finally
            Me.SetScrollPos(ScrollPoint)
            Me.RestartPaint()
            Me.Invalidate()
            ' Paste, undo and redo can move the caret far, so the saved scroll point is adjusted
            ' toward the selection. The control also scrolls to the caret if it is still off
            ' screen.
            If command = VBCodeFormatter.FormatterCommandType.PasteText Or _
               command = VBCodeFormatter.FormatterCommandType.UndoLines Or _
               command = VBCodeFormatter.FormatterCommandType.RedoLines Then
                Me.ModifyScrollPos(ScrollPoint)
                Me.SetScrollPos(ScrollPoint)
                If Me.IsCaretOutsideWindow Then
                    MyBase.ScrollToCaret()
                End If
            End If
            Me.UpdateMetrics()
            Me.mIsFormatting = False
        End Try
    End Sub


    Private Sub SetUnplannedError(ByVal Ex As Exception)
        RaiseEvent UnplannedError(Me, New UnplannedErrorEventArgs(Ex))
    End Sub

#End Region

#Region "private methods"
    ''' <summary>
    ''' WM_SETREDRAW with 0 stops the control repainting; RestartPaint sends 1 to turn painting back
    ''' on.
    ''' </summary>
    Private Sub SuspendPaint()
        NativeMethods.SendMessage(MyBase.Handle, CommonConstants.WM_SETREDRAW, New IntPtr(0), New IntPtr(0))
    End Sub

    Private Sub RestartPaint()
        NativeMethods.SendMessage(MyBase.Handle, CommonConstants.WM_SETREDRAW, New IntPtr(1), New IntPtr(0))
    End Sub

    ''' <summary>
    ''' Passes a sentinel point of (-1, -1) to ModifyScrollPos; any change to it means the selection
    ''' lies outside the visible client area.
    ''' </summary>
    Private Function IsCaretOutsideWindow() As Boolean
        ' insure current position remains in visible screen
        Dim ScrollPoint As PointStructure
        ScrollPoint.X = -1
        ScrollPoint.Y = -1
        Me.ModifyScrollPos(ScrollPoint)

        If ScrollPoint.X <> -1 Or ScrollPoint.Y <> -1 Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Shifts ScrollPoint so the selection comes into view. If the selection starts left of the
    ''' client area, X resets to 0. If it reaches past the right or bottom edge, the overflow plus a
    ''' 32-pixel margin is added. For example, with a client height of 300 and a selection bottom at
    ''' 350, Y grows by 82.
    ''' </summary>
    Private Sub ModifyScrollPos(ByRef ScrollPoint As PointStructure)

        Dim P1 As Point = Me.GetPositionFromCharIndex(MyBase.SelectionStart)
        Dim P2 As Point = Me.GetPositionFromCharIndex(MyBase.SelectionStart + MyBase.SelectionLength)
        Dim iMin, iMax As Integer


        iMin = Math.Min(P1.X, P2.X)
        iMax = Math.Max(P1.X, P2.X)

        If iMin < Me.ClientRectangle.X Then
            ScrollPoint.X = 0
        Else
            If iMax > Me.ClientRectangle.X + Me.ClientRectangle.Width Then
                ScrollPoint.X += iMax - Me.ClientRectangle.Width + 32
            End If
        End If

        iMin = Math.Min(P1.Y, P2.Y)
        iMax = Math.Max(P1.Y, P2.Y)


        ' A selection above the top has a negative iMin, so adding it scrolls up by that amount.
        If iMin < Me.ClientRectangle.Y Then
            ScrollPoint.Y += iMin
        Else
            If iMax > Me.ClientRectangle.Y + Me.ClientRectangle.Height Then
                ScrollPoint.Y += iMax - Me.ClientRectangle.Height + 32
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the current scroll offset with EM_GETSCROLLPOS; SetScrollPos writes one back with
    ''' EM_SETSCROLLPOS.
    ''' </summary>
    Private Function GetScrollPos() As PointStructure
        Dim ScrollPoint As New PointStructure()
        NativeMethods.SendScrollPosMessage(MyBase.Handle, CommonConstants.EM_GETSCROLLPOS, New IntPtr(0), ScrollPoint)
        Return ScrollPoint
    End Function

    Private Sub SetScrollPos(ByVal ScrollPoint As PointStructure)
        NativeMethods.SendScrollPosMessage(MyBase.Handle, CommonConstants.EM_SETSCROLLPOS, New IntPtr(0), ScrollPoint)
    End Sub

#End Region

    Friend Function GetSubList() As SubListResult
        Dim sublistResults As SubListResult
        sublistResults = Me.mCodeFormatter.GetSubList
        Return sublistResults
    End Function

    ''' <summary>
    ''' Replaces the undo manager with a new one of UNDOMANAGER_SIZE, dropping all stored undo and
    ''' redo history.
    ''' </summary>
    Friend Sub ResetUndoManager()
        Me.mMyUndoManager = New CodeRTBUndoManager(Me, UNDOMANAGER_SIZE)
    End Sub
End Class
End Namespace
