#Region "Imports"

Imports TelreTro.QVB.Common
Imports System.Collections.Generic

#End Region

Namespace CodeEditor

    Friend Class VBTokenizer
        Implements IDisposable

#Region "Declarations"
        Friend mSource As System.IO.TextReader
        Friend mCurrentChar As Char
        Friend mPreviousChar As Char
        Friend mTokenValueBuffer As System.Text.StringBuilder
#End Region

#Region "Constructors"
        Friend Sub New(ByVal SourceText As String)
            Me.mSource = New System.IO.StringReader(SourceText)
            Me.mTokenValueBuffer = New System.Text.StringBuilder()
            Me.mCurrentChar = Chr(0)
            Me.mPreviousChar = Chr(0)
            ' Loads the first character before any token is read. Empty text leaves Chr(0), so the
            ' first ReadNextToken returns Nothing.
            Me.ReadNextChar()
        End Sub

        ''' <summary>
        ''' Release the resources used
        ''' </summary>
        ''' <param name="disposing"></param>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                Me.mSource.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Release the resources used
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

#End Region

#Region "Properties"
        ''' <summary>
        ''' CurrentChar
        ''' </summary>
        ''' <value>The character to set as CurrentChar</value>
        ''' <returns>CurrentChar</returns>
        Private Property CurrentChar() As Char
            Get
                CurrentChar = Me.mCurrentChar
            End Get
            Set(ByVal value As Char)

                ' Every assignment moves the old value into mPreviousChar. ReadStringConstant
                ' relies on this to find a doubled quote.
                Me.mPreviousChar = Me.mCurrentChar
                Me.mCurrentChar = value

            End Set
        End Property

        ''' <summary>
        ''' PreviousChar
        ''' </summary>
        ''' <returns>PreviousChar</returns>
        Private ReadOnly Property PreviousChar() As Char
            Get
                PreviousChar = Me.mPreviousChar
            End Get
        End Property

#End Region

#Region "Methods"
        Friend Function ReadNextToken() As ParserToken
            Dim NextChar As Char

            NextChar = Me.PeekNextChar()
            If Me.AtEndOfSource() Then
                Return Nothing
            End If

            ' The CRLF check has to come before the whitespace check, because CR is whitespace
            ' too. A lone CR or LF goes to ReadWhiteSpace.
            If Me.CurrentChar = vbCr And NextChar = vbLf Then   'vbcrlf
                ' CRLF (only CR needed for rich text box, but CRLF needed for windows platform compatibility when saving files).
                Return Me.ReadCrLf()
            ElseIf Char.IsWhiteSpace(Me.CurrentChar) Then   'whitespace
                Return Me.ReadWhiteSpace()
            ElseIf Me.CurrentChar = "#" AndAlso IsValidLetter(NextChar) Then   'A date literal in a datetime constant.
                Return Me.ReadWord()
            ElseIf IsValidLetter(Me.CurrentChar) Then   'word token
                Return Me.ReadWord()

            ElseIf Char.IsDigit(Me.CurrentChar) Then   'integer
                Return Me.ReadIntegerConstant()
            ElseIf Me.CurrentChar = """" Then 'string
                Return Me.ReadStringConstant()
            ElseIf Me.CurrentChar = "'" Then  'comment
                Return Me.ReadComment()

            Else    'symbol
                Return Me.ReadSymbol()
            End If
        End Function

        ''' <summary>
        ''' Determines whether the given character is a valid character according to the Language syntax rules
        ''' </summary>
        ''' <param name="currentChar">Character to validate</param>
        ''' <returns>True if character is valid letter, False otherwise</returns>
        Private Shared Function IsValidLetter(ByVal currentChar As Char) As Boolean
            If Char.IsLetterOrDigit(currentChar) Or currentChar = "_"c Then
                IsValidLetter = True
            Else
                IsValidLetter = False
            End If
        End Function

        Private Function ReadCrLf() As ParserToken
            ' CRLF (only CR needed for rich text box, but CRLF needed for windows platform compatibility when saving files).
            Me.StoreCurrentCharAndReadNext()    'Read CR
            Me.StoreCurrentCharAndReadNext()    'Read LF
            Return New ParserToken(ParserToken.ParserTokenType.CrLfToken, Me.ExtractStoredChars())
        End Function

        Private Function ReadWhiteSpace() As ParserToken
            Do
                Me.StoreCurrentCharAndReadNext()
            Loop While Char.IsWhiteSpace(Me.CurrentChar)
            Return New ParserToken(ParserToken.ParserTokenType.WhitespaceToken, Me.ExtractStoredChars())
        End Function

        Private Function ReadWord() As ParserToken
            Do
                Me.StoreCurrentCharAndReadNext()
            Loop While IsValidLetter(Me.CurrentChar) Or Char.IsDigit(Me.CurrentChar)

            ' Keywords are matched case insensitively.
            Dim str As String = Me.mTokenValueBuffer.ToString()
            Dim strAppend As String = ""
            ' Only the whole word matches, in any case. So "rem" and "Rem" start a REM token, but
            ' "Remark" stays a word.
            If str.ToUpperInvariant() = "rem".ToUpperInvariant() Then
                Me.mTokenValueBuffer.Replace(Me.mTokenValueBuffer.ToString(), Me.mTokenValueBuffer.ToString().ToUpperInvariant())
                ' The buffer now holds "REM" plus the character after it, if any, which ReadREM then
                ' skips. For example, "rem hello" gives the token "REM hello".
                If Not Me.AtEndOfSource() Then
                    strAppend = Me.mTokenValueBuffer.Append(Me.CurrentChar).ToString()
                End If
                Return Me.ReadREM()
            End If

            Return New ParserToken(ParserToken.ParserTokenType.WordToken, Me.ExtractStoredChars())

        End Function

        Private Function ReadIntegerConstant() As ParserToken
            Do
                Me.StoreCurrentCharAndReadNext()
            Loop While Char.IsDigit(Me.CurrentChar)
            Return New ParserToken(ParserToken.ParserTokenType.IntegerToken, Me.ExtractStoredChars())
        End Function

        Private Function ReadStringConstant() As ParserToken
            Me.ReadNextChar()   'skip the start "

            ' note in VB to record a quote within a string you type two "" 
            ' note also, if the user hasn't yet completed entering the string we should not
            ' error if the text for the token is invalid as they may type the closing quote on
            ' the next keystroke.

            ' We never loop because the String Token is provided by invoking Function handling ReadNextToken() method
            ' At this point in time the String token has been decided, hence ReadNextToken enters the loop only once

            While Not Me.AtEndOfSource AndAlso (Not CurrentChar = """" OrElse (CurrentChar = """" AndAlso PeekNextChar = """"))
                Me.StoreCurrentCharAndReadNext()
                ' A doubled quote stores both quote characters and goes on. For example, "a""b"
                ' gives the value a""b. The outer quotes are never part of the value.
                If CurrentChar = """" AndAlso PreviousChar = """" Then
                    Me.StoreCurrentCharAndReadNext()
                End If
            End While

            ' If the end comes before a closing quote, the token is InvalidStringToken and holds
            ' the text typed after the opening quote.
            If Me.AtEndOfSource() Then
                Return New ParserToken(ParserToken.ParserTokenType.InvalidStringToken, Me.ExtractStoredChars())
            Else
                Me.ReadNextChar()   'skip the final "
                Return New ParserToken(ParserToken.ParserTokenType.StringToken, Me.ExtractStoredChars())
            End If
        End Function

        Private Function ReadComment() As ParserToken

            ' The apostrophe is not stored, and the rest of the line up to the end of source
            ' becomes the comment value.
            Me.ReadNextChar()   'skip the start '

            ' note that in qvb a comment ends with a line break, we handle that at present 
            ' by assuming that the very last character in qvb is NOT a comment as access ALWAYS
            ' places a vblf after the codeblock.

            ' Now - comments can be included in code blocks

            While Not Me.AtEndOfSource
                Me.StoreCurrentCharAndReadNext()
            End While

            Me.ReadNextChar()
            Return New ParserToken(ParserToken.ParserTokenType.CommentToken, Me.ExtractStoredChars())


        End Function

        Private Function ReadREM() As ParserToken
            Me.ReadNextChar() 'skip characters after REM

            While Not Me.AtEndOfSource
                Me.StoreCurrentCharAndReadNext()
            End While

            Me.ReadNextChar()
            Return New ParserToken(ParserToken.ParserTokenType.REMToken, Me.ExtractStoredChars())
        End Function

        Friend Function ReadSymbol() As ParserToken
            Dim NextChar As Char
            Dim RetVal As ParserToken = Nothing

            NextChar = Me.PeekNextChar()

            Select Case Me.CurrentChar.ToString
                Case "!"
                    Me.StoreCurrentCharAndReadNext()
                    Return New ParserToken(ParserToken.ParserTokenType.SymbolToken, Me.ExtractStoredChars())
                Case "#", ",", ":", "=", "%", "@", "$"
                    Me.StoreCurrentCharAndReadNext()
                    Return New ParserToken(ParserToken.ParserTokenType.SymbolToken, Me.ExtractStoredChars())

                Case "(", ")"
                    ' parentheses
                    Me.StoreCurrentCharAndReadNext()
                    Return New ParserToken(ParserToken.ParserTokenType.ParenthesesToken, Me.ExtractStoredChars())

                Case "[", "]"
                    ' brackets
                    Me.StoreCurrentCharAndReadNext()
                    Return New ParserToken(ParserToken.ParserTokenType.BracketsToken, Me.ExtractStoredChars())
                Case "{", "}"
                    ' braces
                    Me.StoreCurrentCharAndReadNext()
                    Return New ParserToken(ParserToken.ParserTokenType.BracesToken, Me.ExtractStoredChars())

                Case "."
                    ' could be a table.fieldname pair or a decimal point
                    If IsValidLetter(NextChar) Then
                        Me.StoreCurrentCharAndReadNext()
                        Return New ParserToken(ParserToken.ParserTokenType.SymbolToken, Me.ExtractStoredChars())
                    Else
                        Me.StoreCurrentCharAndReadNext()
                        Return New ParserToken(ParserToken.ParserTokenType.InvalidToken, Me.ExtractStoredChars())
                    End If

                Case "&", "*", "/", "\", "^", "+", "-"
                    ' maths
                    ' on its own
                    Me.StoreCurrentCharAndReadNext()
                    ' unary operators on string or number
                    ' handle combined + - * / = into =+ =- =* =/ 
                    If CurrentChar = "=" Then
                        Me.StoreCurrentCharAndReadNext()
                    End If
                    Return New ParserToken(ParserToken.ParserTokenType.SymbolToken, Me.ExtractStoredChars())

                Case "<"
                    'comparison
                    Me.StoreCurrentCharAndReadNext()
                    ' Takes one more of = > < and then an optional =. So <>, <<, <= and <<= are
                    ' each one token.
                    If CurrentChar = "=" Or CurrentChar = ">" Or CurrentChar = "<" Then
                        Me.StoreCurrentCharAndReadNext()
                        If CurrentChar = "=" Then
                            'ensure we have strings such as <==
                            Me.StoreCurrentCharAndReadNext()
                        End If
                    End If
                    Return New ParserToken(ParserToken.ParserTokenType.SymbolToken, Me.ExtractStoredChars())

                Case ">"
                    'comparison
                    Me.StoreCurrentCharAndReadNext()
                    ' Works like the < case without the < follower. So >>= is one token, but >< is
                    ' two.
                    If CurrentChar = "=" Or CurrentChar = ">" Then
                        Me.StoreCurrentCharAndReadNext()
                        If CurrentChar = "=" Then
                            'ensure we have strings such as >==
                            Me.StoreCurrentCharAndReadNext()
                        End If
                    End If
                    Return New ParserToken(ParserToken.ParserTokenType.SymbolToken, Me.ExtractStoredChars())

                Case Else
                    Me.StoreCurrentCharAndReadNext()
                    Return New ParserToken(ParserToken.ParserTokenType.InvalidToken, Me.ExtractStoredChars())
            End Select

        End Function

        Private Function PeekNextChar() As Char
            Dim iNextChar As Integer
            ' Peek returns -1 at the end of the text. Here -1 and 0 both become
            ' Chr(0), which AtEndOfSource reads as the end of the line.
            iNextChar = Me.mSource.Peek()
            If iNextChar > 0 Then
                PeekNextChar = ChrW(iNextChar)
            Else
                PeekNextChar = Chr(0)
            End If

        End Function

        Private Sub ReadNextChar()
            Dim iNextChar As Integer
            iNextChar = Me.mSource.Read()
            ' Uses the same mapping as PeekNextChar. Tokenizing stops at the first character whose
            ' code is 0, just as it does at the real end.
            If iNextChar > 0 Then
                Me.CurrentChar = ChrW(iNextChar)
            Else
                Me.CurrentChar = Chr(0)
            End If

        End Sub

        ''' <summary>
        ''' Identifies whether the pointer has reached the end of source
        ''' </summary>
        ''' <returns>returns true, if the end of source is reached, or else false</returns>
        Private Function AtEndOfSource() As Boolean
            If Me.CurrentChar = vbNullChar Then
                AtEndOfSource = True
            Else
                AtEndOfSource = False
            End If
        End Function

        Private Sub StoreCurrentCharAndReadNext()
            Dim strAppend As String = Me.mTokenValueBuffer.Append(Me.CurrentChar).ToString()
            Call Me.ReadNextChar()
        End Sub

        Private Function ExtractStoredChars() As String
            ExtractStoredChars = Me.mTokenValueBuffer.ToString()
            ' Clears the buffer so the next token starts empty. A token must be extracted before
            ' the next one is stored.
            Me.mTokenValueBuffer.Length = 0
        End Function

#End Region

    End Class

    Friend Class TokenManager

#Region "Declarations"

        Private mNewLineRTF As String
        Private mTokens As List(Of ParserToken)
        Private mParent As VBCodeFormatter
        Private mWhitespaceDiff As Integer = 0
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Creates instance of TokenManager
        ''' </summary>
        ''' <param name="parent">Instance of VBCodeFormatter class</param>
        ''' <param name="LineText">New line text</param>
        Public Sub New(ByVal parent As VBCodeFormatter, ByVal LineText As String)
            ' creates a preformatted line of code in NewLineRTF
            Dim tokenizer As VBTokenizer = Nothing
            Dim currentToken As ParserToken
            Try

                Me.mParent = parent

                Me.mTokens = New List(Of ParserToken)
                tokenizer = New VBTokenizer(LineText)
                currentToken = tokenizer.ReadNextToken()
                While Not IsNothing(currentToken)
                    Me.mTokens.Add(currentToken)
                    currentToken = tokenizer.ReadNextToken()
                End While
                Me.BuildRTFText()

            Catch ex As Exception
                ' Only the message is kept. The type and stack trace of the inner exception are
                ' not carried over.
                Throw New QVBException(ex.Message)
            Finally
                tokenizer.Dispose()
            End Try
        End Sub
#End Region

#Region "Properties"

        ''' <summary>
        ''' WhitespaceDiff
        ''' </summary>
        ''' <returns>WhitespaceDiff value</returns>
        Friend ReadOnly Property WhitespaceDiff() As Integer
            Get
                WhitespaceDiff = Me.mWhitespaceDiff
            End Get
        End Property

        ''' <summary>
        ''' NewLineRTF
        ''' </summary>
        ''' <returns>NewLineRTF</returns>
        Friend ReadOnly Property NewLineRTF() As String
            Get
                NewLineRTF = mNewLineRTF
            End Get
        End Property

#End Region

#Region "Methods"
        ''' <summary>
        ''' Determines whether the specified token type is even or not
        ''' </summary>
        ''' <param name="TokenType">TokenType to identify</param>
        ''' <returns>Returns true if the token is even or else false</returns>
        Private Function IsTokenTypeEven(ByVal TokenType As ParserToken.ParserTokenType) As Boolean
            Dim token As ParserToken
            Dim countLeft As Integer = 0
            Dim countRight As Integer = 0

            IsTokenTypeEven = False
            If TokenType <> ParserToken.ParserTokenType.ParenthesesToken And _
                TokenType <> ParserToken.ParserTokenType.BracesToken And _
                TokenType <> ParserToken.ParserTokenType.BracketsToken Then

                Throw New QVBException(My.Resources.ErrorUnknown)
            End If

            For Each token In Me.mTokens
                If token.TokenType = TokenType Then
                    Select Case token.value
                        Case "(", "[", "{"
                            countLeft += 1
                        Case Else
                            countRight += 1
                    End Select
                    ' A closer seen before any opener ends the check with False even if the totals
                    ' later match. For example, ")(" is not even.
                    If countRight > countLeft Then
                        Exit Function
                    End If
                End If
            Next

            If countRight = countLeft Then
                IsTokenTypeEven = True
            End If
        End Function

        Private Function IsStringOK(ByVal currentToken As ParserToken, ByVal currentIndex As Integer) As Boolean
            ' ensures that we don't have a string in f the form of "Text""Blah"
            ' if we do then we make it an error.
            IsStringOK = True
            If currentToken.TokenType <> ParserToken.ParserTokenType.StringToken Then
                Throw New QVBException(My.Resources.ErrorUnknown)
            End If

            ' A string flags an error when the token before it is whitespace and the one before
            ' that is a string. For example, "a" "b" flags the second string. "a""b" never gets
            ' here, because it reads as one token.
            If currentIndex >= 2 Then
                If Me.mTokens(currentIndex - 1).TokenType = ParserToken.ParserTokenType.WhitespaceToken Then
                    If Me.mTokens(currentIndex - 2).TokenType = ParserToken.ParserTokenType.StringToken Then
                        Return False
                    End If
                End If
            End If
        End Function

        Private Sub BuildRTFText()
            ' build the rich text for the entire line
            ' for each Token which is a WhiteSpace or a symbol change into initial_char or continuation_char
            ' but for a wordtoken, check if it is a keyword and replace with standard case

            Dim FGColor As Color
            Dim BGColor As Color

            Dim i As Integer
            Dim Token As ParserToken
            Dim keywordValue As String
            Dim CurrentCharPosition As Integer
            Dim ParenthesesOK, BracketsOK, BracesOK As Boolean
            Dim parent As VBCodeFormatter
            parent = mParent
            'newline contains whitespace at the current indent level

            parent.TokenRTB.Clear()
            CurrentCharPosition = 0
            ' Balance is worked out once for the whole line, so when a kind is unbalanced, every
            ' bracket of that kind is coloured as an error.
            ParenthesesOK = Me.IsTokenTypeEven(ParserToken.ParserTokenType.ParenthesesToken)
            BracketsOK = Me.IsTokenTypeEven(ParserToken.ParserTokenType.BracketsToken)
            BracesOK = Me.IsTokenTypeEven(ParserToken.ParserTokenType.BracesToken)
            mWhitespaceDiff = 0
            'now create RTF 
            For i = 0 To Me.mTokens.Count - 1
                Token = Me.mTokens(i)
                FGColor = parent.CodeRTB.ForeColor
                BGColor = parent.CodeRTB.BackColor
                Select Case Token.TokenType
                    Case Is = ParserToken.ParserTokenType.WhitespaceToken
                        If i = 0 Then
                            ' Token has no substitute value
                            Token.SubstituteValue = parent.GetLeadingTabs(Token.value)
                            Token.TokenType = ParserToken.ParserTokenType.HeaderToken
                            ' This is positive when the leading whitespace is longer than its
                            ' substitute from GetLeadingTabs. It is set only when the line begins
                            ' with whitespace, and it is zero otherwise.
                            mWhitespaceDiff = Token.value.Length - Token.SubstituteValue.Length
                        End If
                    Case Is = ParserToken.ParserTokenType.WordToken
                        keywordValue = parent.MatchingKeyWord(Token.FormattedValue)
                        ' MatchingKeyWord returns the unsupported marker or a keyword in its
                        ' standard case. An empty result means the word is not a keyword and keeps
                        ' the default colour.
                        If keywordValue.ToUpperInvariant() = My.Resources.VBKeywordsNotSupported.ToUpperInvariant() Then
                            FGColor = parent.CodeRTB.CommentColor
                            Token.SubstituteValue = String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.VBKeywordsNotSupportedMessage, parent.CommentToken, keywordValue)
                        ElseIf keywordValue <> "" Then
                            FGColor = parent.CodeRTB.KeyWordColor
                            Token.SubstituteValue = keywordValue
                        End If
                    Case Is = ParserToken.ParserTokenType.CommentToken, ParserToken.ParserTokenType.REMToken
                        FGColor = parent.CodeRTB.CommentColor

                    Case Is = ParserToken.ParserTokenType.StringToken
                        If Me.IsStringOK(Token, i) Then
                            FGColor = parent.CodeRTB.QuoteColor
                        Else
                            FGColor = parent.CodeRTB.ErrorColor
                            BGColor = parent.CodeRTB.ErrorBackColor

                        End If
                    Case Is = ParserToken.ParserTokenType.ParenthesesToken
                        If ParenthesesOK Then
                            FGColor = parent.CodeRTB.BracketsColor
                        Else
                            FGColor = parent.CodeRTB.ErrorColor
                            BGColor = parent.CodeRTB.ErrorBackColor
                        End If
                    Case Is = ParserToken.ParserTokenType.BracketsToken
                        If BracketsOK Then
                            FGColor = parent.CodeRTB.BracketsColor
                        Else
                            FGColor = parent.CodeRTB.ErrorColor
                            BGColor = parent.CodeRTB.ErrorBackColor
                        End If
                    Case Is = ParserToken.ParserTokenType.BracesToken
                        If BracesOK Then
                            FGColor = parent.CodeRTB.BracketsColor
                        Else
                            FGColor = parent.CodeRTB.ErrorColor
                            BGColor = parent.CodeRTB.ErrorBackColor
                        End If

                    Case Is = ParserToken.ParserTokenType.InvalidToken, ParserToken.ParserTokenType.InvalidStringToken
                        FGColor = parent.CodeRTB.ErrorColor
                        BGColor = parent.CodeRTB.ErrorBackColor
                End Select

                With parent.TokenRTB
                    .SelectionStart = CurrentCharPosition
                    .SelectionLength = 0
                    ' The text is inserted first and then the same range is selected, because
                    ' colours apply only to the current selection. The position then moves past
                    ' it, so the next token is appended.
                    .SelectedText = Token.FormattedValue
                    .SelectionStart = CurrentCharPosition
                    .SelectionLength = Token.FormattedValue.Length
                    .SelectionColor = FGColor
                    .SelectionBackColor = BGColor
                End With
                CurrentCharPosition += Token.FormattedValue.Length
            Next
            ' Selecting all the text lets SelectedRtf return the formatted line as one RTF string.
            parent.TokenRTB.SelectionStart = 0
            parent.TokenRTB.SelectionLength = parent.TokenRTB.TextLength
            ' Mono ends SelectedRtf with the \par that Windows leaves out of a line; inserted back, it adds a
            ' line, or fails at the end of the text.
            Me.mNewLineRTF = parent.TokenRTB.SelectedRtf.Replace("\par" & vbLf & "}", vbLf & "}")

        End Sub

#End Region

    End Class

#Region "End Namespace"
End Namespace
#End Region
