' Event argument types and a SheetEvents class through which sheet code announces changes to
' cells, columns, rows, the sheet as a whole, and its dirty state. Each Friend method builds the
' matching argument object and raises its event with the owning Sheet as sender, so handlers
' receive the sheet rather than this helper. Because the raising methods are Friend, only code in
' this assembly can fire the events, while any code can subscribe.
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace SheetModel.Support

#Region "Sheet Model / Events"

#Region "Event ARGS"

    <Hidden(TriState.True)>
    Public Class CellChangedEventArgs : Inherits EventArgs
        Private _Cell As Cell
        Private _ChangedProperty As ChangedPropertyType
        Public Property Cell As Cell
            Get
                Return _Cell
            End Get
            Set(value As Cell)
                _Cell = value
            End Set
        End Property
        ''' <summary>
        ''' This property indicates which property changed the cell
        ''' </summary>
        ''' <value>Cell ChangedPropertyType</value>
        ''' <remarks>This can be useful to Subscribing code to know whether the cell has been changed because
        ''' the value changed, and or maybe because the attributes like background changed. etc</remarks>
        Public Property ChangedProperty As ChangedPropertyType
            Get
                Return _ChangedProperty
            End Get
            Set(value As ChangedPropertyType)
                _ChangedProperty = value
            End Set
        End Property

        ''' <summary>
        ''' The properties are first reset to Nothing and All, then the fields are set directly from
        ''' the arguments, so subscribers read the cell and changed-property value that were passed
        ''' in.
        ''' </summary>
        Public Sub New(cell As Cell, changedProperty As ChangedPropertyType)
            MyBase.New()
            Me.Cell = Nothing
            Me.ChangedProperty = ChangedPropertyType.All
            _Cell = cell
            _ChangedProperty = changedProperty
        End Sub

    End Class

    <Hidden(TriState.True)>
    Public Class ColumnChangedEventArgs : Inherits EventArgs
        Private _Column As Column

        ''' <summary>
        ''' Column starts as Nothing; ColumnChange fills it in after construction.
        ''' </summary>
        Public Sub New()
            Me.Column = Nothing
        End Sub
        Public Property Column As Column
            Get
                Return _Column
            End Get
            Set(value As Column)
                _Column = value
            End Set
        End Property
    End Class

    <Hidden(TriState.True)>
    Public Class RowChangedEventArgs : Inherits EventArgs
        Private _Row As Row
        Public Sub New()
            Me.Row = Nothing
        End Sub
        Public Property Row As Row
            Get
                Return _Row
            End Get
            Set(value As Row)
                _Row = value
            End Set
        End Property
    End Class

    <Hidden(TriState.True)>
    Public Class SheetChangedEventArgs : Inherits EventArgs
        Private _Command As SheetCommand
        ''' <summary>
        ''' Command stays None until SheetChange sets it.
        ''' </summary>
        Public Sub New()
            Me.Command = SheetCommand.None
        End Sub
        Public Property Command As SheetCommand
            Get
                Return _Command
            End Get
            Set(value As SheetCommand)
                _Command = value
            End Set
        End Property
    End Class
#End Region

#Region "Event Class definition"
    <Serializable()>
    <Hidden(TriState.True)>
    Public Class SheetEvents
        Public Event CellChanged As EventHandler(Of CellChangedEventArgs)
        Public Event ColumnChanged As EventHandler(Of ColumnChangedEventArgs)
        Public Event RowChanged As EventHandler(Of RowChangedEventArgs)
        Public Event SheetChanged As EventHandler(Of SheetChangedEventArgs)
        Public Event DirtySet As EventHandler(Of EventArgs)
        ''' <summary>
        ''' The Sheet passed to the constructor, used as the sender of every event raised here.
        ''' </summary>
        Private mParent As Sheet
        Public Sub New(parent As Sheet)
            mParent = parent
        End Sub
        ''' <summary>
        ''' Raising an event with no subscribers does nothing, so these methods can be called
        ''' whether or not anyone has subscribed.
        ''' </summary>
        Friend Sub CellChange(cell As Cell, propertyChanged As ChangedPropertyType)
            Dim e As New CellChangedEventArgs(cell, propertyChanged)
            RaiseEvent CellChanged(mParent, e)
        End Sub
        Friend Sub ColumnChange(column As Column)
            Dim e As New ColumnChangedEventArgs
            e.Column = column
            RaiseEvent ColumnChanged(mParent, e)
        End Sub
        Friend Sub RowChange(row As Row)
            Dim e As New RowChangedEventArgs
            e.Row = row
            RaiseEvent RowChanged(mParent, e)
        End Sub
        Friend Sub SheetChange(command As SheetCommand)
            Dim e As New SheetChangedEventArgs
            e.Command = command
            RaiseEvent SheetChanged(mParent, e)
        End Sub
        ''' <summary>
        ''' A fresh EventArgs with no data is sent, so handlers learn only that the sheet was marked
        ''' dirty.
        ''' </summary>
        Friend Sub SetDirty()
            Dim e As New EventArgs
            RaiseEvent DirtySet(mParent, e)
        End Sub

    End Class
#End Region

#End Region

End Namespace
