Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows.Forms

''' <summary>
''' SampleObject for Sample session
''' </summary>
''' <remarks>
''' This sample object is just a list of strings. A list object such as this one is used
''' to show how a developer could interact with a UI, in this case a ListBox, using
''' custom events fired by the object. Also notice that the strings in the list can be
''' interacted with in the same way as any other collection; no additional support is
''' required.
''' </remarks>
Public Class ListObject

#Region "Custom Events"
    ''' <summary>
    ''' Every event carries Number 1 and the live List collection, not a copy.
    ''' </summary>
    Friend Event InputOutputEvent(ByVal Sender As Object, ByVal e As SampleObjectEventArgs)
#End Region

#Region "Variables"
    Private _List As Collection(Of String)
#End Region

#Region "New"
    Public Sub New()
        Me._List = New Collection(Of String)
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Changes made directly through this collection raise no event; only Add and Clear notify.
    ''' </summary>
    Public ReadOnly Property List() As Collection(Of String)
        Get
            Return Me._List
        End Get
    End Property

    Public Sub Add(ByVal text As String)
        MyClass.List.Add(text)
        '-- Raise event
        Dim e As New SampleObjectEventArgs(SampleObjectEventArgs.SampleEventType.List, 1, text, MyClass.List)
        RaiseEvent InputOutputEvent(Me, e)
    End Sub

    Public Sub Clear()
        MyClass.List.Clear()
        '-- Raise event
        Dim e As New SampleObjectEventArgs(SampleObjectEventArgs.SampleEventType.List, 1, "", MyClass.List)
        RaiseEvent InputOutputEvent(Me, e)
    End Sub
#End Region

    ''' <summary>
    ''' Shared, so it needs no instance, and it blocks until the box is closed.
    ''' </summary>
    Public Shared Sub ShowMessage(ByVal message As String)
        MessageBox.Show(message, My.Resources.ListObjectMessage, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

End Class
