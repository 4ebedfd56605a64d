''' <summary>
''' Sorts ListView items by the text of one column. When both cells parse as dates they are compared
''' as dates; otherwise they are compared as culture-aware strings. Descending negates the result.
''' SortOrder.None makes every pair compare equal, and that is the default the parameterless
''' constructor keeps, along with column 0.
''' </summary>
Public Class ListViewItemComparer
  Implements IComparer

  Private mColumn As Integer = 0
  Private mSortOrder As SortOrder = SortOrder.None

  Friend Sub New()
  End Sub
  Friend Sub New(Column As Integer, SortOrder As SortOrder)
    mColumn = Column
    mSortOrder = SortOrder
  End Sub

  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
    Implements IComparer.Compare

    Dim iCompareResult As Integer

    Dim sCompare1 As String = DirectCast(x, ListViewItem).SubItems(mColumn).Text
    Dim sCompare2 As String = DirectCast(y, ListViewItem).SubItems(mColumn).Text

    iCompareResult = 0
    If IsDate(sCompare1) AndAlso IsDate(sCompare2) Then
      iCompareResult = Date.Compare(CDate(sCompare1), CDate(sCompare2))
    Else
      iCompareResult = String.Compare(sCompare1, sCompare2, StringComparison.CurrentCulture)
    End If
    '
    If mSortOrder = SortOrder.Descending Then
      Return -iCompareResult
    ElseIf mSortOrder = SortOrder.Ascending Then
      Return iCompareResult
    Else
      Return 0
    End If

  End Function

End Class
