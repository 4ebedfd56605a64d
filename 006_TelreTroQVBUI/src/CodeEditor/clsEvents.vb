' Defines five small argument classes, each of which copies its constructor parameters into
' private fields and returns them unchanged through read-only properties, so an instance cannot be
' altered once built. None of them checks its inputs. Null references, negative numbers and
' out-of-range values are stored exactly as given, so any validation has to happen where an
' instance is created. None declares a base class, so each inherits only from Object and cannot be
' passed where an EventArgs is required.
#Region "Namespace"
Namespace CodeEditor
#End Region

#Region "RTBSyncItemsChangedEventArgs"
    ''' <summary>
    ''' Bundles a font, a tab width and a pair of colors so that a receiver gets all of them in one
    ''' object.
    ''' </summary>
    Friend Class RTBSyncItemsChangedEventArgs

#Region "Declarations"
        Private mFont As Font
        Private mTabChars As Integer
        Private mForeColor As Color
        Private mBackColor As Color
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Both colors have the same type. Swapping foreColor and backColor at a call site still
        ''' compiles, so the argument order has to be checked by eye.
        ''' </summary>
        Friend Sub New(ByVal font As Font, ByVal TabChars As Integer, ByVal foreColor As Color, ByVal backColor As Color)

            ' Only the reference is kept. If the caller later disposes that Font, the Font
            ' property returns the same disposed object.
            mFont = font
            mTabChars = TabChars
            mForeColor = foreColor
            mBackColor = backColor

        End Sub
#End Region

#Region "Properties"
        Friend ReadOnly Property ForeColor() As Color
            Get
                ForeColor = mForeColor
            End Get
        End Property

        Friend ReadOnly Property BackColor() As Color
            Get
                BackColor = mBackColor
            End Get
        End Property

        Friend ReadOnly Property Font() As Font
            Get
                Font = mFont
            End Get
        End Property

        Friend ReadOnly Property TabChars() As Integer
            Get
                TabChars = mTabChars
            End Get
        End Property
#End Region

    End Class

#End Region

#Region "MetricsChangedEventArgs"
    ''' <summary>
    ''' Carries cursor position and document size as five plain integers.
    ''' </summary>
    Friend Class MetricsChangedEventArgs

#Region "Declarations"
        Private mCurLine As Integer
        Private mCurChar As Integer
        Private mCurCol As Integer
        Private mLineCount As Integer
        Private mCharCount As Integer

#End Region

#Region "Constructor"
        ''' <summary>
        ''' All five parameters are Integer, so a call such as New
        ''' MetricsChangedEventArgs(lineCount, curLine, ...) compiles silently with the values in
        ''' the wrong places.
        ''' </summary>
        Friend Sub New(ByVal curLine As Integer, ByVal curChar As Integer, ByVal curCol As Integer, ByVal lineCount As Integer, ByVal charCount As Integer)

            mCurLine = curLine
            mCurChar = curChar
            mCurCol = curCol
            mLineCount = lineCount
            mCharCount = charCount

        End Sub

#End Region

#Region "Properties"

        Friend ReadOnly Property CurLine() As Integer
            Get
                CurLine = mCurLine
            End Get
        End Property

        Friend ReadOnly Property CurChar() As Integer
            Get
                CurChar = mCurChar
            End Get
        End Property

        Friend ReadOnly Property CurCol() As Integer
            Get
                CurCol = mCurCol
            End Get
        End Property

        Friend ReadOnly Property LineCount() As Integer
            Get
                LineCount = mLineCount
            End Get
        End Property

        Friend ReadOnly Property CharCount() As Integer
            Get
                CharCount = mCharCount
            End Get
        End Property

#End Region

    End Class

#End Region

#Region "LineChangedEventArgs"
    ''' <summary>
    ''' Describes a move from one line to another.
    ''' </summary>
    Friend Class LineChangedEventArgs

#Region "Declarations"
        Private mCurrentLine As Integer
        Private mPreviousLine As Integer
        Private mPreviousLineExists As Boolean

#End Region

#Region "Constructors"
        ''' <summary>
        ''' Nothing ties previousLine to previousLineExists. PreviousLine returns whatever was
        ''' passed even when the flag is False, so readers should test PreviousLineExists before
        ''' using PreviousLine.
        ''' </summary>
        Friend Sub New(ByVal currentLine As Integer, ByVal previousLine As Integer, ByVal previousLineExists As Boolean)

            mCurrentLine = currentLine
            mPreviousLine = previousLine
            mPreviousLineExists = previousLineExists

        End Sub

#End Region

#Region "Properties"
        Friend ReadOnly Property CurrentLine() As Integer
            Get
                CurrentLine = mCurrentLine
            End Get
        End Property

        Friend ReadOnly Property PreviousLine() As Integer
            Get
                PreviousLine = mPreviousLine
            End Get
        End Property

        Friend ReadOnly Property PreviousLineExists() As Boolean
            Get
                PreviousLineExists = mPreviousLineExists
            End Get
        End Property
#End Region

    End Class

#End Region

#Region "ProgressChangedEventArgs"

    ''' <summary>
    ''' Pairs a text message with an integer. The constructor takes the message first, while the
    ''' class lists the integer property, value, before Message.
    ''' </summary>
    Friend Class ProgressChangedEventArgs

#Region "Declarations"
        Private mMessage As String
        Private mValue As Integer

#End Region

#Region "Constructor"
        Friend Sub New(ByVal message As String, ByVal value As Integer)
            mMessage = message
            mValue = value
        End Sub

#End Region

#Region "Properties"
        Friend ReadOnly Property value() As Integer
            Get
                value = mValue
            End Get
        End Property

        Friend ReadOnly Property Message() As String
            Get
                Message = mMessage
            End Get
        End Property

#End Region

    End Class

#End Region

#Region "UnplannedErrorEventArgs"
    ''' <summary>
    ''' Wraps a single exception. The reference is stored as given, so Exception can return Nothing
    ''' if Nothing was passed in.
    ''' </summary>
    Friend Class UnplannedErrorEventArgs

#Region "Declarations"
        Private mException As Exception
#End Region

#Region "Constructors"
        Public Sub New(ByVal Ex As Exception)
            mException = Ex
        End Sub
#End Region

#Region "Properties"
        Friend ReadOnly Property Exception() As Exception
            Get
                Exception = mException
            End Get
        End Property

#End Region

    End Class

#End Region

#Region "End Namespace"
End Namespace
#End Region
