' Packs the details of one object event, namely its kind, a number, a text and an optional list,
' so a single event can report every kind of change. InputOutputObject and ListObject fill it in
' when they raise InputOutputEvent.
Imports System.Collections.ObjectModel
Imports System.Drawing

''' <summary>
''' Custom EventArguments for Object events
''' </summary>
Friend Class SampleObjectEventArgs

#Region "Types"
    ''' <summary>
    ''' Text comes from the Text1 to Text3 setters, Picture from RefreshPicture, List from Add and
    ''' Clear, and Tab from SelectTab.
    ''' </summary>
    Friend Enum SampleEventType
        Text
        Picture
        List
        Tab
    End Enum
#End Region

#Region "Variables"
    Private _EventType As SampleEventType
    ''' <summary>
    ''' For Text events this is 1 to 3 and names which property changed. Picture and Tab send 0, and
    ''' List sends 1.
    ''' </summary>
    Private _Number As Integer
    Private _Text As String
    ''' <summary>
    ''' This is Nothing except on List events, where it is the sender's own collection itself.
    ''' </summary>
    Private _List As Collection(Of String)
#End Region

#Region "New"
    Friend Sub New(ByVal curEventType As SampleEventType, ByVal curNumber As Integer, ByVal curText As String, ByVal curList As Collection(Of String))
        MyClass.EventType = curEventType
        MyClass.Number = curNumber
        MyClass.Text = curText
        MyClass.List = curList
    End Sub
#End Region

#Region "Properties"
    Friend Property EventType() As SampleEventType
        Get
            Return Me._EventType
        End Get
        Set(ByVal value As SampleEventType)
            Me._EventType = value
        End Set
    End Property
    Friend Property Number() As Integer
        Get
            Return Me._Number
        End Get
        Set(ByVal value As Integer)
            Me._Number = value
        End Set
    End Property
    Friend Property Text() As String
        Get
            Return Me._Text
        End Get
        Set(ByVal value As String)
            Me._Text = value
        End Set
    End Property
    Friend Property List() As Collection(Of String)
        Get
            Return Me._List
        End Get
        Set(ByVal value As Collection(Of String))
            Me._List = value
        End Set
    End Property
#End Region

End Class
