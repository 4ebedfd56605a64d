' Reformats, comments, uncomments, indents, outdents and pastes lines of a CodeRTB, and builds the
' outline of its classes and methods. FormatCommand is the entry point: it saves the selection,
' dispatches to one operation and writes the selection back, so the operations move the caret only
' through ModifyCurrentSelection as text before it grows or shrinks. Each reformatted line is
' tokenized by TokenManager, and the RTF it returns replaces that line in place. Two hidden
' RichTextBoxes act as scratch buffers, and the RTBSyncItemsChanged event keeps their colors, font
' and tabs matched to the editor. GetSubList scans every line for class and method keywords to
' build a sorted, indented list.
Imports TelreTro.QVB.Common
Imports system.Windows.Forms

Namespace CodeEditor
Friend Class VBCodeFormatter : Implements IDisposable

    ''' <summary>
    ''' Chooses the branch in FormatCommand; its name string also serves as the progress label in
    ''' FormatLines.
    ''' </summary>
    Friend Enum FormatterCommandType As Integer
        None
        FormatLines
        CommentLines
        UncommentLines
        IndentLines
        OutDentLines
        PasteText
        SetTabs
        UndoLines
        RedoLines
    End Enum

    ''' <summary>
    ''' Saved selection that the edit operations shift to follow the text; PopCurrentSelection
    ''' writes it back when FormatCommand ends.
    ''' </summary>
    Private mCurrentSelectionStart As Integer
    Private mCurrentSelectionLength As Integer

    Private WithEvents mCodeRTB As CodeRTB
    Private mTokenRTB As RichTextBox
    Private mPasteRTB As RichTextBox
    ''' <summary>
    ''' Keyed by the upper-cased keyword so that lookups ignore case; the value is the spelling
    ''' found in the resource list.
    ''' </summary>
    Private mVBKeywords As Dictionary(Of String, String)
    Private mCommentToken As String

    Friend Sub New(ByRef CodeRTB As CodeRTB)
        mCodeRTB = CodeRTB
        mTokenRTB = New RichTextBox()
        mTokenRTB.Name = "TokenRTB"
        mPasteRTB = New RichTextBox()
        mPasteRTB.Name = "PasteRTB"
        mCommentToken = "'"
        SetVBKeyWords()
    End Sub

    ''' <summary>
    ''' Releases only the two scratch RichTextBoxes created in the constructor; the CodeRTB passed
    ''' in is not disposed here.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            mTokenRTB.Dispose()
            mPasteRTB.Dispose()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Friend ReadOnly Property CodeRTB() As CodeRTB
        Get
            Return mCodeRTB
        End Get
    End Property

    Friend ReadOnly Property TokenRTB() As RichTextBox
        Get
            Return mTokenRTB
        End Get
    End Property

    Friend ReadOnly Property CommentToken() As String
        Get
            Return mCommentToken
        End Get
    End Property

    Friend Sub SetHiddenRTBFont(ByVal newFont As Font)
        mTokenRTB.Font = newFont
    End Sub

    ''' <summary>
    ''' Because keys are upper-cased, two resource entries that differ only in case make
    ''' Dictionary.Add throw ArgumentException.
    ''' </summary>
    Private Sub SetVBKeyWords()
        Dim VBString As String = My.Resources.VBKeywords
        Dim Keywords As String() = VBString.Split(CChar(","))
        Dim Keyword As String
        mVBKeywords = New Dictionary(Of String, String)
        For Each Keyword In Keywords
            mVBKeywords.Add(Keyword.ToUpperInvariant, Keyword)
        Next
    End Sub

    Private Sub PushCurrentSelection()
        mCurrentSelectionStart = mCodeRTB.SelectionStart
        mCurrentSelectionLength = mCodeRTB.SelectionLength
    End Sub

    ''' <summary>
    ''' Math.Max clamps a negative start or length to zero; these can occur when a computed shift is
    ''' larger than the saved value.
    ''' </summary>
    Private Sub PopCurrentSelection()
        mCodeRTB.SelectionStart = Math.Max(mCurrentSelectionStart, 0)
        mCodeRTB.SelectionLength = Math.Max(mCurrentSelectionLength, 0)
    End Sub

    Private Sub ModifyCurrentSelection(ByVal SelectionStart As Integer, ByVal SelectionLength As Integer)
        mCurrentSelectionStart = SelectionStart
        mCurrentSelectionLength = SelectionLength
    End Sub

    ''' <summary>
    ''' Returns the keyword in its stored spelling, whatever case Word uses, or an empty string when
    ''' Word is not a keyword.
    ''' </summary>
    Friend Function MatchingKeyWord(ByVal Word As String) As String
        Dim Result As String
        Result = ""
        If mVBKeywords.ContainsKey(Word.ToUpperInvariant) = True Then
            Result = mVBKeywords(Word.ToUpperInvariant)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' A line index of -1 means there is no valid range, so the whole call is skipped, including
    ''' the selection save and restore. Any selection change made directly inside a branch would be
    ''' overwritten by PopCurrentSelection, so the branches go through ModifyCurrentSelection.
    ''' </summary>
    Friend Sub FormatCommand(ByVal command As FormatterCommandType, ByVal StartLine As Integer, ByVal endLine As Integer, ByVal text As String, ByVal ForceFormat As Boolean)
        If ((StartLine = -1) Or (endLine = -1)) Then
            Return
        End If
        PushCurrentSelection()
        Select Case command
            Case FormatterCommandType.FormatLines
                FormatLines(command, StartLine, endLine, mCodeRTB, ForceFormat)
            Case FormatterCommandType.CommentLines
                InsertAtFrontOfLines(command, StartLine, endLine, CommentToken, ForceFormat)
            Case FormatterCommandType.UncommentLines
                RemoveFromFrontOfLines(command, StartLine, endLine, CommentToken, ForceFormat)
            Case FormatterCommandType.IndentLines
                InsertAtFrontOfLines(command, StartLine, endLine, vbTab, ForceFormat)
            Case FormatterCommandType.OutDentLines
                RemoveFromFrontOfLines(command, StartLine, endLine, vbTab, ForceFormat)
            Case FormatterCommandType.PasteText
                PasteText(text, ForceFormat)
            Case FormatterCommandType.SetTabs
                UpdateTabs()
            Case FormatterCommandType.UndoLines
                UndoLines()
            Case FormatterCommandType.RedoLines
                RedoLines()
        End Select
        PopCurrentSelection()
    End Sub

    ''' <summary>
    ''' SelectAll makes the tab stops apply to the whole document; FormatCommand restores the user's
    ''' selection afterwards.
    ''' </summary>
    Private Sub UpdateTabs()
        mCodeRTB.SelectAll()
        mCodeRTB.SelectionTabs = mCodeRTB.GetTabs(mCodeRTB.TabChars)
    End Sub

    ''' <summary>
    ''' Replaces the whole document with the RTF stored in the undo entry and puts the caret at the
    ''' entry's saved position with no selection.
    ''' </summary>
    Private Sub UndoLines()
        Dim myUndo As UndoEntry = mCodeRTB.MyUndoManager.Undo
        mCodeRTB.Rtf = myUndo.UndoString
        ModifyCurrentSelection(myUndo.SelectionStart, 0)
    End Sub

    Private Sub RedoLines()
        Dim myRedo As UndoEntry = mCodeRTB.MyUndoManager.Redo
        mCodeRTB.Rtf = myRedo.UndoString
        ModifyCurrentSelection(myRedo.SelectionStart, 0)
    End Sub

    ''' <summary>
    ''' Pasted text is formatted first in the hidden PasteRTB and then inserted as RTF over the
    ''' editor's current selection. FormatLines gets ForceFormat False here, so even a forced paste
    ''' is formatted only while the editor's FormattingEnabled is set.
    ''' </summary>
    Private Sub PasteText(ByVal text As String, ByVal ForceFormat As Boolean)
        mPasteRTB.Clear()
        mPasteRTB.Text = text
        Dim firstLine As Integer = 0
        Dim lastLine As Integer = mPasteRTB.Lines.Count - 1
        If (firstLine <> lastLine Or ForceFormat) Then
            FormatLines(FormatterCommandType.PasteText, firstLine, lastLine, mPasteRTB, False)
        End If
        mPasteRTB.SelectionStart = 0
        mPasteRTB.SelectionLength = mPasteRTB.TextLength
        mCodeRTB.SelectedRtf = mPasteRTB.SelectedRtf()
        ' The caret lands just after the inserted text: a saved start of 10 and 25 pasted
        ' characters give 35.
        ModifyCurrentSelection(mCurrentSelectionStart + mPasteRTB.TextLength, 0)
    End Sub

    ''' <summary>
    ''' Progress is reported only for ranges of more than 100 lines, and only when the whole
    ''' percentage goes up, which keeps SetProgress calls to at most about one per percent.
    ''' </summary>
    Private Sub FormatLines(ByVal command As FormatterCommandType, ByVal StartLine As Integer, ByVal endLine As Integer, ByVal RTB As RichTextBox, ByVal ForceFormat As Boolean)
        Dim percent As Integer = -1, lastPercent As Integer = 0
        If (mCodeRTB.FormattingEnabled = True Or ForceFormat = True) Then
            Dim count As Integer = (endLine - StartLine)
            For x As Integer = StartLine To endLine
                FormatLine(command, x, RTB)
                If (count > 100) Then
                    lastPercent = percent
                    percent = CInt((x + 1) / (endLine - StartLine + 1) * 100)
                    If (percent > lastPercent) Then
                        mCodeRTB.SetProgress(command.ToString, percent)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Tokenizes one line into RTF and writes it over the original line, then shifts the saved
    ''' caret by the change in length.
    ''' </summary>
    Private Sub FormatLine(ByVal command As FormatterCommandType, ByVal Line As Integer, ByVal RTB As RichTextBox)
        Dim selLen As Integer
        Dim text As String
        Dim whitespaceDiff As Integer = 0
        Dim lineLen As Integer

        ' Lines is empty for an empty box, so this guard keeps Lines(Line) from being read when
        ' there are no lines.
        If (RTB.Lines.Count > 0) Then
            lineLen = RTB.Lines(Line).Length
            text = CommonFunctions.TrimWhiteSpaceFromEnd(RTB.Lines(Line))
        Else
            lineLen = 0
            text = ""
        End If
        ' A line that is empty after trimming is replaced by nothing, which removes any whitespace
        ' it held.
        If (text.Length > 0) Then
            Dim tr As New TokenManager(Me, text)
            text = tr.NewLineRTF
            whitespaceDiff = tr.WhitespaceDiff
        Else
            text = ""
        End If

        Dim selstart As Integer = RTB.GetFirstCharIndexFromLine(Line)
        ' The selection uses the untrimmed length, so the trailing whitespace is overwritten along
        ' with the text.
        selLen = lineLen
        RTB.SelectionStart = selstart
        RTB.SelectionLength = selLen
        ' Mono throws on an empty SelectedRtf at the end of the text; an empty line needs no RTF.
        If text = "" Then RTB.SelectedText = text Else RTB.SelectedRtf = text

        Dim aftercount As Integer
        If (RTB.Lines.Count > 0) Then
            aftercount = RTB.Lines(Line).Length
        Else
            aftercount = 0
        End If
        ' Only lines starting at or before the saved caret move it. The shift is the characters
        ' lost on this line minus TokenManager's WhitespaceDiff: a 20-character line that becomes
        ' 17 with a diff of 0 moves the caret back 3. Paste formatting is skipped because it works
        ' in PasteRTB, not the editor.
        If (command <> FormatterCommandType.PasteText AndAlso selstart <= mCurrentSelectionStart) Then
            ModifyCurrentSelection(mCurrentSelectionStart - ((lineLen - aftercount) - whitespaceDiff), 0)
        End If
    End Sub

    Private Enum LineLevelType As Integer
        None
        ClassBegin
        ClassEnd
        SubBegin
    End Enum

    Private Structure LineLevelResult
        Public LineLevelType As LineLevelType
        Public LineLevelTypeText As String
    End Structure

    ''' <summary>
    ''' Counts tabs and other whitespace characters up to the first non-whitespace character, then
    ''' turns the spaces into tabs by whole division by TabChars and drops the remainder. Example: a
    ''' tab plus 6 spaces with TabChars 4 gives Fix(6 / 4) + 1 = 2 tabs. When TabChars is zero or
    ''' less, spaces are ignored.
    ''' </summary>
    Friend Function GetLeadingTabs(ByVal WhiteSpace As String) As String
        Dim ch As Char
        Dim trailingSpaceCount As Integer = 0
        Dim numTabs As Integer = 0
        Dim Result As String = ""
        Dim len As Integer
        For Each ch In WhiteSpace
            If (ch = vbTab) Then
                numTabs += 1
            Else
                If System.Char.IsWhiteSpace(ch) Then
                    trailingSpaceCount += 1
                Else
                    Exit For
                End If
            End If
        Next

        If mCodeRTB.TabChars > 0 Then
            len = CInt(Fix(trailingSpaceCount / mCodeRTB.TabChars) + numTabs)
        Else
            len = numTabs
        End If
        If len > 0 Then
            Result = StrDup(len, vbTab)
        End If

        Return Result
    End Function

    Private Enum QuoteState As Integer
        Off
        DoubleQuote
        Comment
    End Enum

    ''' <summary>
    ''' removedCount is the drop in total document length across all lines. For several lines the
    ''' range is reformatted and then fully selected. For one line, countFromStart of -1 means
    ''' nothing was removed and the selection stays put; otherwise a caret past the removal point
    ''' moves back, and a selection spanning it shrinks.
    ''' </summary>
    Private Sub RemoveFromFrontOfLines(ByVal command As FormatterCommandType, ByVal StartLine As Integer, ByVal endLine As Integer, ByVal text As String, ByVal ForceFormat As Boolean)
        Dim countFromStart As Integer
        Dim i As Integer
        Dim removedCount As Integer = mCodeRTB.TextLength
        For i = StartLine To endLine
            countFromStart = RemoveFromFrontOfLine(i, text)
        Next
        removedCount -= mCodeRTB.TextLength
        If (StartLine <> endLine) Then
            FormatLines(command, StartLine, endLine, mCodeRTB, ForceFormat)
            SetLinesSelect(StartLine, endLine)
        ElseIf (countFromStart >= 0) Then
            If (mCurrentSelectionStart > countFromStart) Then
                ' The shift is the number of characters removed from the line.
                ModifyCurrentSelection(mCurrentSelectionStart - removedCount, mCurrentSelectionLength)
            ElseIf (mCurrentSelectionStart <= countFromStart And _
                    (mCurrentSelectionStart + mCurrentSelectionLength) > countFromStart) Then
                ModifyCurrentSelection(mCurrentSelectionStart, mCurrentSelectionLength - removedCount)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the document position where text was removed, or -1 when the line had nothing to
    ''' remove. For a tab outdent, trailing spaces go before any tab.
    ''' </summary>
    Private Function RemoveFromFrontOfLine(ByVal Line As Integer, ByVal text As String) As Integer
        Dim retVal As Boolean = False
        Dim lineTextCount As Integer
        Dim lineText As String
        If (mCodeRTB.Lines.Count > 0) Then
            lineText = mCodeRTB.Lines(Line)
        Else
            lineText = ""
        End If
        Dim TrimmedLine As String
        Dim WhiteSpace As String
        TrimmedLine = lineText.TrimStart(CType(" " & vbTab, Char()))
        WhiteSpace = Left(lineText, lineText.Length - TrimmedLine.Length)
        Dim pos As Integer
        ' Left returns the whole string when text is longer than the line, so a shorter line just
        ' fails to match.
        If (Left(TrimmedLine, text.Length) = text) Then
            pos = mCodeRTB.GetFirstCharIndexFromLine(Line) + WhiteSpace.Length
            mCodeRTB.ReplaceText(pos, text.Length, "")
            retVal = True
        ElseIf (text <> vbTab AndAlso InStr(WhiteSpace, text) > 0) Then
            pos = mCodeRTB.GetFirstCharIndexFromLine(Line)
            mCodeRTB.ReplaceText(pos, WhiteSpace.Length, Replace(WhiteSpace, text, "", 1, 1))
            retVal = True
        ElseIf (text = vbTab) Then
            Dim newWhiteSpace As String = WhiteSpace
            ' Example: whitespace of a tab plus 6 spaces with TabChars 4 loses 6 Mod 4 = 2 spaces,
            ' leaving the tab and 4 spaces.
            If (WhiteSpace.EndsWith(" ")) Then
                newWhiteSpace = RemoveSpacesFromEnd(WhiteSpace)
                retVal = True
            ElseIf (WhiteSpace.Contains(vbTab)) Then
                newWhiteSpace = Replace(WhiteSpace, vbTab, "", 1, 1)
                retVal = True
            End If
            If (retVal) Then
                pos = mCodeRTB.GetFirstCharIndexFromLine(Line)
                mCodeRTB.ReplaceText(pos, WhiteSpace.Length, newWhiteSpace)
            End If
        End If
        If (retVal = True) Then
            lineTextCount = pos
        Else
            lineTextCount = -1
        End If
        Return lineTextCount
    End Function

    ''' <summary>
    ''' Removes (spaces Mod TabChars) spaces from the end, or a full TabChars when that is zero,
    ''' stopping early at a non-space character. The count covers every space in text, not only
    ''' trailing ones, and TabChars must be positive for the Mod.
    ''' </summary>
    Private Function RemoveSpacesFromEnd(ByVal text As String) As String
        Dim index As Integer = (CommonFunctions.CountChars(text, " "c) Mod mCodeRTB.TabChars)
        If (index = 0) Then
            index = mCodeRTB.TabChars
        End If
        For i As Integer = 0 To index - 1
            If (text.Length > 0) Then
                If (text.Last = " ") Then
                    text = text.Substring(0, text.Length - 1)
                End If
            End If
        Next
        Return text
    End Function

    ''' <summary>
    ''' Selects from the start of StartLine to the end of endLine's text, excluding its line break.
    ''' </summary>
    Private Sub SetLinesSelect(ByVal StartLine As Integer, ByVal endLine As Integer)
        Dim selstart As Integer = mCodeRTB.GetFirstCharIndexFromLine(StartLine)
        Dim selend As Integer = mCodeRTB.GetFirstCharIndexFromLine(endLine) + mCodeRTB.Lines(endLine).Length
        Dim selLen As Integer = selend - selstart
        ModifyCurrentSelection(selstart, selLen)
    End Sub

    ''' <summary>
    ''' With several lines, text goes in at column 0 of each line and the range is then reformatted
    ''' and selected. With one line it goes in after the indentation. A comment moves the caret only
    ''' if it is past the insertion point and stretches a selection that spans it; an indent always
    ''' moves the caret by the inserted length.
    ''' </summary>
    Private Sub InsertAtFrontOfLines(ByVal command As FormatterCommandType, ByVal StartLine As Integer, ByVal endLine As Integer, ByVal text As String, ByVal ForceFormat As Boolean)
        Dim countFromStart As Integer
        Dim multiLine As Boolean
        If (StartLine = endLine) Then
            multiLine = False
        Else
            multiLine = True
        End If
        For x As Integer = StartLine To endLine
            countFromStart = InsertAtFrontOfLine(x, multiLine, text)
        Next
        If (StartLine <> endLine) Then
            FormatLines(command, StartLine, endLine, mCodeRTB, ForceFormat)
            SetLinesSelect(StartLine, endLine)
        Else
            ' A tab trims to an empty string, so indenting takes the Else branch.
            If (text.Trim = mCommentToken) Then
                If (mCurrentSelectionStart > countFromStart) Then
                    ModifyCurrentSelection(mCurrentSelectionStart + text.Length, mCurrentSelectionLength)
                ElseIf (mCurrentSelectionStart <= countFromStart And _
                        (mCurrentSelectionStart + mCurrentSelectionLength) > countFromStart) Then
                    ModifyCurrentSelection(mCurrentSelectionStart, mCurrentSelectionLength + text.Length)
                End If
            Else
                ModifyCurrentSelection(mCurrentSelectionStart + text.Length, mCurrentSelectionLength)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the document position where text was inserted.
    ''' </summary>
    Private Function InsertAtFrontOfLine(ByVal Line As Integer, ByVal MultiLine As Boolean, ByVal text As String) As Integer
        Dim countFromStart As Integer
        Dim lineText As String
        If (mCodeRTB.Lines.Count > 0) Then
            lineText = mCodeRTB.Lines(Line)
        Else
            lineText = ""
        End If
        Dim WhiteSpace As String
        Dim TrimmedLine As String
        If (MultiLine = True) Then
            WhiteSpace = ""
            TrimmedLine = ""
        Else
            TrimmedLine = lineText.TrimStart(CType(" " & vbTab, Char()))
            WhiteSpace = Left(lineText, lineText.Length - TrimmedLine.Length)
        End If
        Dim pos As Integer = mCodeRTB.GetFirstCharIndexFromLine(Line) + WhiteSpace.Length
        mCodeRTB.ReplaceText(pos, 0, text)
        countFromStart = pos
        Return countFromStart
    End Function

    ''' <summary>
    ''' Each change clears both scratch boxes and copies the editor's colors, font and tab stops.
    ''' WordWrap is off so that GetFirstCharIndexFromLine counts the same lines as the Lines array.
    ''' </summary>
    Private Sub mCodeRTB_RTBSyncItemsChanged(ByVal Sender As Object, ByVal e As RTBSyncItemsChangedEventArgs) Handles mCodeRTB.RTBSyncItemsChanged
        SyncRTBItems(mTokenRTB, e)
        SyncRTBItems(mPasteRTB, e)
    End Sub

    Private Sub SyncRTBItems(ByVal RTB As RichTextBox, ByVal e As RTBSyncItemsChangedEventArgs)
        With RTB
            .Clear()
            .ForeColor = e.ForeColor
            .BackColor = e.BackColor
            .Font = e.Font
            .SelectAll()
            .SelectionTabs = mCodeRTB.GetTabs(e.TabChars)
            .WordWrap = False
        End With
    End Sub

    ''' <summary>
    ''' Builds the outline: a stack tracks nested classes, methods are keyed by the stack path plus
    ''' their name, and the SortedDictionary orders entries by key, not by line. Each level adds 4
    ''' spaces of indent. The current index is the entry with the highest line number that does not
    ''' pass the caret line.
    ''' </summary>
    Friend Function GetSubList() As UI.Support.SubListResult
        Dim KeyValuePair As KeyValuePair(Of String, UI.Support.SubEntry)
        Dim CurrentSubListPos As Integer = -1
        Dim subListItems As UI.Support.SubEntry()
        Dim subCount As Integer
        Dim SubListResult As UI.Support.SubListResult
        Dim LineNumber As Integer = mCodeRTB.GetCurrentLine()
        Dim SubListCurrentIndex As Integer = -1

        Dim SubLevelStack As New SubLevelStack
        Dim sortedList As New SortedDictionary(Of String, UI.Support.SubEntry)
        Dim prefix As String = ""
        Dim strItem As String = ""

        strItem = My.Resources.StartClassLevel
        Dim subItem As New TelreTro.QVB.UI.Support.SubEntry(strItem, strItem, -1)
        ' The root entry has line -1, which never beats the starting CurrentSubListPos of -1, so
        ' the index stays -1 when no class or method starts at or before the caret.
        SubLevelStack.Push(subItem.Key)
        sortedList.Add(strItem, subItem)

        Dim lineCount As Integer = 0
        Dim extraLevel As Integer
        Dim LineLevelResult As LineLevelResult
        Dim lineText As String
        For Each lineText In mCodeRTB.Lines
            subItem = Nothing
            LineLevelResult = GetLineLevelInfo(lineText)

            Select Case LineLevelResult.LineLevelType
                Case LineLevelType.ClassBegin
                    strItem = LineLevelResult.LineLevelTypeText & " " & ((GetLineTitle(lineText, LineLevelResult.LineLevelTypeText)))
                    SubLevelStack.Push(strItem)
                    prefix = SubLevelStack.GetKey()
                    extraLevel = 0
                ' A class end adds no entry; the root is never popped, so extra end lines can't
                ' empty the stack.
                Case LineLevelType.ClassEnd
                    strItem = ""
                    If (SubLevelStack.Count > 1) Then
                        SubLevelStack.Pop()
                    End If
                Case LineLevelType.SubBegin
                    strItem = GetLineTitle(lineText, LineLevelResult.LineLevelTypeText)
                    prefix = SubLevelStack.GetKey() & strItem
                    ' extraLevel puts methods one level deeper than their class. Inside one class
                    ' the stack holds 2 items, so the class header gets (2 - 1 + 0) * 4 = 4 spaces
                    ' and its methods (2 - 1 + 1) * 4 = 8.
                    extraLevel = 1
                Case Else
                    strItem = ""
            End Select

            If (strItem.Length > 0) Then
                strItem = Space(((SubLevelStack.Count - 1 + extraLevel) * 4)) & strItem
                ' Duplicate keys, such as overloads, get a counter suffix so that Add does not
                ' throw.
                prefix = GetFixedKey(prefix, sortedList)
                subItem = New UI.Support.SubEntry(strItem, prefix, lineCount)
                sortedList.Add(subItem.Key, subItem)
            End If

            lineCount += 1
        Next

        ReDim subListItems(sortedList.Count - 1)
        subCount = 0

        For Each KeyValuePair In sortedList
            subListItems(subCount) = KeyValuePair.Value
            If (KeyValuePair.Value.LineNumber <= LineNumber And _
                KeyValuePair.Value.LineNumber > CurrentSubListPos) Then
                SubListCurrentIndex = subCount
                CurrentSubListPos = KeyValuePair.Value.LineNumber
            End If
            subCount += 1
        Next
        SubListResult = New UI.Support.SubListResult(subListItems, SubListCurrentIndex)
        Return SubListResult
    End Function

    ''' <summary>
    ''' Tries class-begin, then class-end, then method-begin keyword lists, and the first match
    ''' wins, so class-end is tested before method-begin. The begin keywords must be followed by a
    ''' space. A match counts only when it lies before the line's first apostrophe and first quote.
    ''' </summary>
    Private Function GetLineLevelInfo(ByVal LineText As String) As LineLevelResult
        Dim ClassBeginKeywords As String = My.Resources.LevelClassBegin
        Dim ClassBeginTokens As String() = ClassBeginKeywords.Split(CChar(","))
        Dim ClassEndKeywords As String = My.Resources.LevelClassEnd
        Dim ClassEndTokens As String() = ClassEndKeywords.Split(CChar(","))
        Dim SubBeginKeywords As String = My.Resources.LevelMethodBegin
        Dim SubBeginTokens As String() = SubBeginKeywords.Split(CChar(","))
        Dim CommentPos As Integer = InStr(LineText, CommentToken)
        Dim QuotePos As Integer = InStr(LineText, """")
        Dim StringPos As Integer
        Dim RetVal As LineLevelResult

        For Each Token As String In ClassBeginTokens
            StringPos = CommonFunctions.RegexInStr(LineText, Token & " ")
            If IsLineLevelInfoOK(StringPos, CommentPos, QuotePos) Then
                RetVal.LineLevelType = LineLevelType.ClassBegin
                RetVal.LineLevelTypeText = Token
                Return RetVal
            End If
        Next

        For Each Token As String In ClassEndTokens
            StringPos = CommonFunctions.RegexInStr(LineText, Token)
            If IsLineLevelInfoOK(StringPos, CommentPos, QuotePos) Then
                RetVal.LineLevelType = LineLevelType.ClassEnd
                RetVal.LineLevelTypeText = Token
                Return RetVal
            End If
        Next

        For Each Token As String In SubBeginTokens
            StringPos = CommonFunctions.RegexInStr(LineText, Token & " ")
            If IsLineLevelInfoOK(StringPos, CommentPos, QuotePos) Then
                RetVal.LineLevelType = LineLevelType.SubBegin
                RetVal.LineLevelTypeText = Token
                Return RetVal
            End If
        Next

        RetVal.LineLevelType = LineLevelType.None
        RetVal.LineLevelTypeText = ""
        Return RetVal
    End Function

    ''' <summary>
    ''' Positions are 1-based and zero or less means not found. Only the first quote is compared, so
    ''' a keyword after a closed string is also rejected: in x = "a" : Sub F, the quote at 5 rules
    ''' out Sub.
    ''' </summary>
    Private Shared Function IsLineLevelInfoOK(ByVal ItemPos As Integer, ByVal CommentPos As Integer, ByVal QuotePos As Integer) As Boolean
        If (ItemPos <= 0) Then
            Return False
        End If
        If (CommentPos > 0 AndAlso ItemPos >= CommentPos) Then
            Return False
        End If
        If (QuotePos > 0 AndAlso ItemPos >= QuotePos) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The name starts one character past the keyword and ends before the next "(", else the next
    ''' space, else the end of the line. Example: "Public Sub Foo(x)" with Sub gives StartPos 8 + 3
    ''' + 1 = 12 and EndPos 15, so Mid returns Foo.
    ''' </summary>
    Private Shared Function GetLineTitle(ByVal LineText As String, ByVal LineLevelTypeText As String) As String
        Dim StartPos As Integer = InStr(LineText, LineLevelTypeText, CompareMethod.Text) + LineLevelTypeText.Length + 1
        Dim EndPos As Integer = InStr(StartPos, LineText, "(", CompareMethod.Text)
        If (EndPos = 0) Then
            EndPos = InStr(StartPos, LineText, " ", CompareMethod.Text)
        End If
        If (EndPos = 0) Then
            EndPos = LineText.Length + 1
        End If
        Return Mid(LineText, StartPos, EndPos - StartPos).Trim()
    End Function

    ''' <summary>
    ''' Appends (1), (2) and so on until the key is unused: if K and K(1) exist, this returns K(2).
    ''' </summary>
    Private Shared Function GetFixedKey(ByVal Key As String, ByVal SortedItems As SortedDictionary(Of String, UI.Support.SubEntry)) As String
        Dim count As Integer = 0
        Dim strAppend As String = ""
        While (SortedItems.ContainsKey(Key & strAppend))
            count += 1
            strAppend = "(" & count.ToString(Globalization.CultureInfo.InvariantCulture) & ")"
        End While
        Key &= strAppend
        Return Key
    End Function

End Class

Friend Class SubLevelStack
    Inherits Stack(Of String)

    ''' <summary>
    ''' Stack enumeration runs from top to bottom and each item is put in front, so the key reads
    ''' from bottom to top with a colon after every item: root, then the outer class, then the inner
    ''' one.
    ''' </summary>
    Friend Function GetKey() As String
        Dim strKey As String = ""
        Dim item As String
        For Each item In Me
            strKey = item & ":" & strKey
        Next
        Return strKey
    End Function
End Class
End Namespace
