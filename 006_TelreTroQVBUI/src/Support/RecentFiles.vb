' Keeps up to five file paths, newest first, matched without regard to case, and converts them to
' and from a serializable array wrapper whose order matches the list.
Imports System.Collections.ObjectModel
Imports System.Diagnostics.CodeAnalysis
Imports System.Linq
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Support
    Friend Class RecentFiles
        Inherits KeyedCollection(Of String, String)

#Region "Constructors"
        Public Sub New()
        End Sub

#End Region

#Region "Public Methods"
        <SuppressMessage("Microsoft.Design", "CA1006", Justification:="<Pending>")>
        Friend Shadows Sub Add(ByVal item As String)
            ' Re-adding a known path, in any casing, removes the old entry so it moves to the
            ' front rather than duplicating its key.
            Dim key = GetKeyForItem(item)
            If Contains(key) = True Then
                Remove(key)
            End If
            Me.Insert(0, item)
            ' Trims from the end, so the oldest path is dropped once a sixth arrives.
            While Me.Count > 5
                Me.RemoveAt(Me.Count - 1)
            End While
        End Sub

        Protected Overrides Function GetKeyForItem(item As String) As String
            If item Is Nothing Then Throw New ArgumentNullException("item")
            Return item.ToUpperInvariant
        End Function


        Friend Function GetArray() As RecentFilesArray
            Dim result As New RecentFilesArray
            result.RecentFiles = Me.ToArray
            Return result
        End Function

        Friend Sub LoadAray(RecentFilesAray As RecentFilesArray)
            Me.Clear()
            If RecentFilesAray IsNot Nothing AndAlso RecentFilesAray.RecentFiles.Count > 0 Then
                ' Walking backwards while Add inserts at index 0 restores the array's order, e.g.
                ' {a,b,c} adds c, then b, then a.
                For i = RecentFilesAray.RecentFiles.Count - 1 To 0 Step -1
                    Me.Add(RecentFilesAray.RecentFiles(i))
                Next
            End If
        End Sub

#End Region

    End Class

    <Serializable()>
    <Hidden(TriState.True)>
    Public Class RecentFilesArray
        Property RecentFiles As String()
    End Class

End Namespace
