' Holds a rectangular grid of cell text indexed as (column, row), with its size cached in
' ColumnCount and RowCount. GetEmptyObject builds a grid filled with empty strings, and GetData
' hands out copies of the array. IsEqual compares two grids first by size and then cell by cell.
' The constructor and SetData keep the array passed in rather than copying it, so later writes to
' that array by the caller show up here.
Option Strict On
Imports TelreTro.QVB.Common.SheetModel
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes
Namespace SheetModel.Support

    <Serializable()>
    <SafetyMark(SafetyMarkType.Security)>
    Public Class SheetData

        Private _ColumnCount As Integer = 0
        Private _RowCount As Integer = 0
        Private _Data(,) As String

        ''' <summary>
        ''' The first dimension is columns and the second is rows. Example: GetEmptyObject(3, 2)
        ''' gives a 3 by 2 array of "" with ColumnCount 3 and RowCount 2. A count of zero gives an
        ''' empty dimension.
        ''' </summary>
        Public Shared Function GetEmptyObject(ByVal columnCount As Integer, ByVal rowCount As Integer) As SheetData
            Dim arr(columnCount - 1, rowCount - 1) As String
            For i As Integer = 0 To rowCount - 1
                For j As Integer = 0 To columnCount - 1
                    arr(j, i) = ""
                Next
            Next
            Dim ssi As New SheetData(arr)
            Return ssi
        End Function
        ''' <summary>
        ''' Counts come from each dimension's upper bound, so a first dimension running 0 to 4 gives
        ''' five columns.
        ''' </summary>
        Public Sub SetData(data(,) As String)
            _ColumnCount = data.GetUpperBound(0) + 1
            _RowCount = data.GetUpperBound(1) + 1
            _Data = data
        End Sub
        ''' <summary>
        ''' Clone copies the array itself, so a caller writing into the result does not change this
        ''' object's cells. The strings are shared, but strings cannot be altered.
        ''' </summary>
        Public Function GetData() As String(,)
            Return CType(_Data.Clone(), String(,))
        End Function

        Public Sub New(ByVal data(,) As String)
            MyBase.New()
            If IsNothing(data) Then
                Throw New ArgumentNullException("data")
            End If
            'Cached for size. We're safe.
            'Get Size.
            _ColumnCount = data.GetUpperBound(0) + 1
            _RowCount = data.GetUpperBound(1) + 1
            _Data = data
        End Sub

        Public ReadOnly Property ColumnCount As Integer
            Get
                Return _ColumnCount
            End Get
        End Property
        Public ReadOnly Property RowCount As Integer
            Get
                Return _RowCount
            End Get
        End Property

        '****************************************************************************
        '** IsEqual.
        '**
        '** Someone can fool us by changing a cell value to itself and saying it's different.
        '** Shampoo your hair twice. :)
        '****************************************************************************
        Public Function IsEqual(workspaceData As SheetData) As Boolean
            ' Differing sizes return False straight away. Otherwise every (column, row) pair is
            ' compared with VB's string <>, and the first difference returns False; VB treats
            ' Nothing and "" as equal here. Both grids are fetched through GetData, so each call
            ' copies both arrays once.
            If IsNothing(workspaceData) Then
                Throw New ArgumentNullException("workspaceData")
            End If
            With Me
                'First compare length and width
                If .ColumnCount <> workspaceData.ColumnCount OrElse .RowCount <> workspaceData.RowCount Then
                    Return False
                End If
                'Else run both worksheets to see if we got a deal;
                Dim data As String(,) = GetData()
                Dim data2 As String(,) = workspaceData.GetData
                'Same size, so see if every cell is the same.
                Dim i, j As Integer
                For i = 0 To .RowCount - 1
                    For j = 0 To .ColumnCount - 1
                        If data(j, i) <> data2(j, i) Then
                            Return False
                        End If
                    Next
                Next
            End With
            Return True
        End Function
    End Class

End Namespace
