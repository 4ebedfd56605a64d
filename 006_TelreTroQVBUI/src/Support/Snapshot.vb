' Pairs a two-dimensional string grid with a units string.
Imports TelreTro.QVB.Common.CommonFunctions
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.FileSupport
Imports TelreTro.QVB.Common.SheetModel.Support
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Support
    Friend Class Snapshot
        Private _Data(,) As String
        Private _Units As String

        ''' <summary>
        ''' The array is stored and returned by reference, not copied.
        ''' </summary>
        Friend Property Data() As String(,)
            Get
                Return _Data
            End Get
            Set(value As String(,))
                _Data = value
            End Set
        End Property

        Friend Property Units() As String
            Get
                Return _Units
            End Get
            Set(value As String)
                _Units = value
            End Set
        End Property

        ''' <summary>
        ''' Only the constructor upper-cases units, so units must not be Nothing here, while values
        ''' later set through Units are kept as given.
        ''' </summary>
        Friend Sub New(ByVal data(,) As String, ByVal units As String)
            _Data = data
            _Units = units.ToUpperInvariant
        End Sub

    End Class


End Namespace
