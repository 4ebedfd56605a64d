' Carries a list of sub-entries together with a chosen index, and defines each entry as display
' text, a key and a line number, all fixed at construction.
Namespace Support
    Friend Class SubListResult
#Region "Variables"
        Private mSubEntries() As SubEntry
        Private mNearestEntryIndex As Integer
#End Region

#Region "Contructors"
        ''' <summary>
        ''' NearestEntryIndex is stored as given and is not checked against the bounds of
        ''' SubEntries.
        ''' </summary>
        Friend Sub New(ByVal SubEntries As SubEntry(), ByVal NearestEntryIndex As Integer)
            mSubEntries = SubEntries
            mNearestEntryIndex = NearestEntryIndex
        End Sub
#End Region

#Region "Friend Properties"
        ''' <summary>
        ''' Returns the same array passed in, so changes to its elements are visible to every
        ''' holder.
        ''' </summary>
        Friend ReadOnly Property SubEntries() As SubEntry()
            Get
                Return mSubEntries
            End Get
        End Property

        Friend ReadOnly Property NearestEntryIndex() As Integer
            Get
                Return mNearestEntryIndex
            End Get
        End Property

#End Region

    End Class

    Friend Class SubEntry
#Region "Variables"
        Private mDisplayText As String
        Private mKey As String
        Private mLineNumber As Integer

#End Region

#Region "Constructors"
        ''' <summary>
        ''' No argument is validated; DisplayText may be Nothing and LineNumber any integer.
        ''' </summary>
        Friend Sub New(ByVal DisplayText As String, ByVal Key As String, ByVal LineNumber As Integer)
            mDisplayText = DisplayText
            mKey = Key
            mLineNumber = LineNumber
        End Sub
#End Region

#Region "Friend Properties"
        Friend ReadOnly Property DisplayText() As String
            Get
                Return mDisplayText
            End Get
        End Property

        Friend ReadOnly Property Key() As String
            Get
                Return mKey
            End Get
        End Property

        Friend ReadOnly Property LineNumber() As Integer
            Get
                Return mLineNumber
            End Get
        End Property

#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Lets list controls and string conversions show the display text instead of the type
        ''' name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.DisplayText
        End Function

#End Region

    End Class
End Namespace
