' Defines the sheet model's own exception type and three named serializable collection types:
' ColumnsCollection and RowsCollection are sealed List subclasses holding Column and Row objects,
' and CellDictionary maps string keys to Cell. None of the collections adds behaviour beyond its
' base class, so each acts exactly like the list or dictionary it wraps.
Imports TelreTro.QVB.Common.SheetModel.Support

Namespace SheetModel

#Region "Sheet Model / Exceptions"

    <Serializable()>
    Public Class SheetException
        Inherits Exception

        ''' <summary>
        ''' Serialization constructor: the class is marked Serializable and derives from Exception,
        ''' so deserializing it calls this to restore the base fields such as the message and the
        ''' inner exception.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

    End Class

#End Region

#Region "Collections"

    '****************************************************************************
    '** ColumnsCollection
    '**
    '** A thin wrapper of List( Of Column )
    '****************************************************************************
    <Serializable()>
    Public NotInheritable Class ColumnsCollection
        Inherits List(Of Column)
        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    '****************************************************************************
    '** RowsCollection
    '**
    '** A thin wrapper of List( Of Row )
    '****************************************************************************
    <Serializable()>
    Public NotInheritable Class RowsCollection
        Inherits List(Of Row)
        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    '****************************************************************************
    '** CellDictionary
    '**
    '** A thin wrapper of Dictionary( Of String, Cell )
    '****************************************************************************
    <Serializable()>
    Public NotInheritable Class CellDictionary
        Inherits Dictionary(Of String, Cell)
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Dictionary implements ISerializable, so deserializing a CellDictionary goes through this
        ''' constructor. The runtime finds it by reflection, which is why it can stay Private.
        ''' </summary>
        Private Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

#End Region

End Namespace
