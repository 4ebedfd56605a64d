Imports System.Collections.Generic

Imports TelreTro.QVB.Common
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

''' <summary>
''' Every field is serialized with the object, both reference lists included.
''' </summary>
<System.Serializable(), _
 SafetyMark(SafetyMarkType.Serializable)> _
Friend Class UIReferences

#Region " Declarations "

  ' Fields

  Private _SingleReference As ReferenceEntry

  ' References to be displayed in the environment

  Private _CurrentReferences As SortedList(Of String, ReferenceEntry)
  Private _CommonReferences As SortedList(Of String, ReferenceEntry)

#End Region

#Region " Properties "

  Friend Property SingleReference() As ReferenceEntry
    Get
      Return _SingleReference
    End Get
    Set(ByVal value As ReferenceEntry)
      _SingleReference = value
    End Set
  End Property

  Friend Property CurrentReferences() As SortedList(Of String, ReferenceEntry)
    Get
      Return _CurrentReferences
    End Get
    Set(ByVal value As SortedList(Of String, ReferenceEntry))
      _CurrentReferences = value
    End Set
  End Property

  Friend Property CommonReferences() As SortedList(Of String, ReferenceEntry)
    Get
      Return _CommonReferences
    End Get
    Set(ByVal value As SortedList(Of String, ReferenceEntry))
      _CommonReferences = value
    End Set
  End Property

#End Region

#Region " Constructors "

  ' Create a Reference object with no current references and the list of common references

  Friend Sub New()
    Dim References() As String
    Dim Reference As ReferenceEntry

    ' CurrentReferences starts empty; only CommonReferences is filled from the resources.
    CurrentReferences = New SortedList(Of String, ReferenceEntry)
    CommonReferences = New SortedList(Of String, ReferenceEntry)
    ' The resource holds reference names separated by commas, giving one ReferenceEntry per
    ' name.
    References = Split(My.Resources.CommonReferences, ",")
    For Each Name As String In References

      Reference = New ReferenceEntry(Name)
      ' Keyed and sorted by KeyName. Two names with the same KeyName make Add throw
      ' ArgumentException, and construction fails.
      CommonReferences.Add(Reference.KeyName, Reference)
    Next
  End Sub

#End Region

#Region " Methods "

  ' Return a copy of this object, so that if the user hits Cancel in the References screen
  ' we can just forget about the copy, otherwise we can replace the original object with the
  ' new 

  Friend Function CopyMe() As UIReferences
    Dim NewLink As UIReferences

    NewLink = Common.CommonFunctions.Clone(Me)

    Return NewLink
  End Function
#End Region

End Class
