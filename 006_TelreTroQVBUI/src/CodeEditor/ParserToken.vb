' Holds one lexical token as a type, its raw value and an optional substitute, and turns it back
' into source text through FormattedValue. The raw value is kept without its delimiters, so
' FormattedValue puts back the apostrophe of a comment and the quotes of a string, while any
' non-empty substitute replaces all of that.
Imports TelreTro.QVB.Common

Namespace CodeEditor
Friend Class ParserToken

    Friend Enum ParserTokenType As Integer
        None
        WordToken
        IntegerToken
        StringToken
        CommentToken
        REMToken
        SymbolToken
        ParenthesesToken
        BracketsToken
        BracesToken
        WhitespaceToken
        HeaderToken
        CrLfToken
        InvalidToken
        InvalidStringToken
    End Enum

    Private mTokenType As ParserTokenType
    Private mValue As String
    ''' <summary>
    ''' An empty string here means "no substitute", because FormattedValue tests for ""; a
    ''' substitute of empty text therefore can't be used to blank a token out.
    ''' </summary>
    Private mSubstitueValue As String

    Public Sub New(ByVal TokenType As ParserTokenType, ByVal value As String)
        mTokenType = TokenType
        mValue = value
        mSubstitueValue = ""
    End Sub

    Friend Property TokenType() As ParserTokenType
        Get
            Return mTokenType
        End Get
        Set(ByVal value As ParserTokenType)
            mTokenType = value
        End Set
    End Property

    Friend ReadOnly Property value() As String
        Get
            Return mValue
        End Get
    End Property

    Friend Property SubstituteValue() As String
        Get
            Return mSubstitueValue
        End Get
        Set(ByVal value As String)
            mSubstitueValue = value
        End Set
    End Property

    ''' <summary>
    ''' Example: a StringToken with value abc gives "abc" with both quotes, while an
    ''' InvalidStringToken gets only the opening quote. A whitespace token of any length becomes a
    ''' single space, and a header token gives nothing.
    ''' </summary>
    Friend ReadOnly Property FormattedValue() As String
        Get
            If (mSubstitueValue = "") Then
                Select Case (TokenType)
                    Case ParserTokenType.HeaderToken
                        Return ""
                    Case ParserTokenType.CrLfToken
                        Return vbCrLf
                    Case ParserTokenType.WhitespaceToken
                        Return " "
                    Case ParserTokenType.CommentToken
                        Return "'" & mValue
                    Case ParserTokenType.REMToken
                        Return mValue
                    Case ParserTokenType.StringToken
                        Return """" & mValue & """"
                    Case ParserTokenType.InvalidStringToken
                        Return """" & mValue
                    Case Else
                        Return mValue
                End Select
            Else
                Return mSubstitueValue
            End If
        End Get
    End Property

End Class
End Namespace
