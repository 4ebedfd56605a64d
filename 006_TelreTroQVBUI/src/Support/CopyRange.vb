' Holds a range name and its text, both set once in the constructor and exposed read-only.
Namespace Support
    Friend Class CopyRange
        Private _RangeName As String
        Private _RangeText As String

        ''' <summary>
        ''' Neither argument is checked, so either property can return Nothing.
        ''' </summary>
        Public Sub New(ByVal rangeName As String, ByVal rangeText As String)
            _RangeName = rangeName
            _RangeText = rangeText
        End Sub

        Public ReadOnly Property RangeName() As String
            Get
                Return _RangeName
            End Get
        End Property


        Public ReadOnly Property RangeText() As String
            Get
                Return _RangeText
            End Get
        End Property

    End Class
End Namespace
