Namespace Controls

    ''' <summary>
    ''' A PrintingRTB whose inserted links raise LinkClicked with "text#link". The link ranges are
    ''' kept here, so a click works without the rich edit link format.
    ''' </summary>
    Friend Class LinkingRTB
        Inherits PrintingRTB

        Private ReadOnly mLinks As New List(Of Tuple(Of Integer, Integer, String))

        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                mLinks.Clear()
                MyBase.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Replaces the selection with text shown as a link.
        ''' </summary>
        Friend Sub InsertLink(ByVal text As String, ByVal link As String)
            Dim start As Integer = SelectionStart

            ' Mono drops the colours of a box whose handle is made later (a hidden tab).
            If Not IsHandleCreated Then CreateHandle()
            SelectedText = text
            [Select](start, text.Length)
            SelectionColor = Color.Blue
            SelectionFont = New Font(Font, FontStyle.Underline)
            mLinks.Add(Tuple.Create(start, text.Length, text & "#" & link))
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            Dim index As Integer = GetCharIndexFromPosition(e.Location)

            MyBase.OnMouseClick(e)
            For Each entry As Tuple(Of Integer, Integer, String) In mLinks
                If index >= entry.Item1 AndAlso index < entry.Item1 + entry.Item2 Then
                    OnLinkClicked(New LinkClickedEventArgs(entry.Item3))
                    Exit For
                End If
            Next
        End Sub

    End Class

End Namespace
