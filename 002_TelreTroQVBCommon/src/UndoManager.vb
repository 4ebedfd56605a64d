' Keeps a fixed-size circular history of undo snapshots, where each UndoEntry holds either a
' string or SheetData matching the manager's type. Push advances the current position with
' wraparound, stores the entry there as CanUndo and resets pending CanRedo entries, so a new edit
' discards the redo history. ShouldPush lets a caller skip a snapshot equal to the current one.
' Redo and PeekCurrent throw QVBException when nothing is available, so CanRedo is checked first.
' Undo is left to subclasses, which reach the history through Current, Decrement and UndoEntries.
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.SheetModel.Support
Imports System.ComponentModel
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

''' <summary>
''' The content kind is fixed by whichever constructor runs. Tag receives a boxed Integer, which
''' SelectionStart casts back.
''' </summary>
<SafetyMark(SafetyMarkType.Provisional)> _
Public NotInheritable Class UndoEntry

  Public Sub New(ByVal undoContent As String, ByVal command As String, tag As Integer)
    _UndoDataType = UndoManagerType.Strings
    _UndoContent = undoContent
    _Command = command
    _Tag = tag
    _UndoState = UndoStateType.None
  End Sub

  Public Sub New(undoContent As SheetData, ByVal command As String, tag As Integer)
    _UndoDataType = UndoManagerType.SheetData
    _UndoContent = undoContent
    _Command = command
    _Tag = tag
    _UndoState = UndoStateType.None
  End Sub

  Public Property UndoState() As UndoStateType = UndoStateType.None

  Public Property Command As String = ""

  Public Property Tag As Object = Nothing

  Private _UndoDataType As UndoManagerType = UndoManagerType.Strings
  Private _UndoContent As Object = Nothing

  ''' <summary>
  ''' A String or SheetData of the kind not chosen at construction is not stored. The previous
  ''' content stays in place.
  ''' </summary>
  Public Property UndoContent As Object
    Get
      Return _UndoContent
    End Get
    Set(value As Object)
      If TypeOf value Is String Then If _UndoDataType <> UndoManagerType.Strings Then Stop : Return
      If TypeOf value Is SheetData Then If _UndoDataType <> UndoManagerType.SheetData Then Stop : Return
      _UndoContent = value
    End Set
  End Property

  Public ReadOnly Property UndoEntryType As UndoManagerType
    Get
      Return _UndoDataType
    End Get
  End Property

  Public ReadOnly Property SelectionStart As Integer
    Get
      Return CType(Tag,Integer)
    End Get
  End Property

  Public ReadOnly Property UndoString As String
    Get
      ' Returns Nothing when the entry holds SheetData instead of a string.
      Return If(TypeOf UndoContent Is String, UndoContent.ToString, Nothing)
    End Get
  End Property

  Public ReadOnly Property UndoSheetData As SheetData
    Get
      Return If(TypeOf UndoContent Is SheetData, DirectCast(UndoContent, SheetData), Nothing)
    End Get
  End Property

End Class


'''<summary>
''' An UndoManager
'''</summary>
<SafetyMark(SafetyMarkType.Provisional)> _
Public MustInherit Class UndoManager
  ''' <summary>
  ''' A ring of mSize slots, indexed by mTop and mCurrent. Both are -1 while nothing has been
  ''' pushed.
  ''' </summary>
  Private mUndoEntries() As UndoEntry
  Private mSize As Integer = 0
  Private mParent As Object = Nothing '(May be Nothing)
  Private mTop As Integer = 0 'Current top of the UndoManager/zero based array
  Private mCurrent As Integer = 0 'for traversing the undoData/zero based array
  Private mManagerType As UndoManagerType
  Private mSuspendPush As Boolean = False
  Public MustOverride Function Undo() As UndoEntry

  ''' <summary>
  ''' Size must be at least 1. With 0 there are no slots, so the first Push fails inside its Try and
  ''' surfaces as a QVBException.
  ''' </summary>
  Protected Sub New(ByVal parent As Object, ByVal size As Integer, ByVal managerType As UndoManagerType, emptyEntry As Object)
    'The size must be known externally. The size of the array must be fixed
    mManagerType = managerType
    mSize = size
    mParent = parent
    ReDim mUndoEntries(0 To size - 1)
    Dim i As Integer
    For i = 0 To size - 1
      ' Every slot is prefilled with an empty entry in state None, so CanUndo and CanRedo never
      ' meet Nothing.
      If managerType = UndoManagerType.SheetData Then
        mUndoEntries(i) = new UndoEntry(DirectCast(emptyEntry,SheetData), "", 0)
      Else
        mUndoEntries(i) = new UndoEntry(CType(emptyEntry,String), "", 0)
      end if
    Next i
    '
    mTop = -1
    mCurrent = - 1
  End Sub

  Protected ReadOnly Property Parent As Object
    Get
      Return mParent
    End Get
  End Property

  Public ReadOnly Property ManagerType As UndoManagerType
    Get
      Return mManagerType
    End Get
  End Property

  Protected Property Current As Integer
    Get
      Return mCurrent
    End Get
    Set(value As Integer)
      mCurrent = value
    End Set
  End Property

  Protected Property UndoEntries As UndoEntry()
    Get
      Return mUndoEntries
    End Get
    Set(value As UndoEntry())
      mUndoEntries = value
    End Set
  End Property

  ''' <summary>
  ''' While True, Push drops entries silently. ShouldPush and PretendPush are unaffected.
  ''' </summary>
  Public Property SuspendPush() As Boolean
    Get
      Return mSuspendPush
    End Get
    Set(bValue As Boolean)
      mSuspendPush = bValue
    End Set
  End Property

  ''' <summary>
  ''' Compares ordinally with the current entry's string and returns False when nothing changed. An
  ''' empty history always returns True.
  ''' </summary>
  Public Function ShouldPush(rtf As String) As Boolean
    If rtf Is Nothing Then Throw New ArgumentNullException("rtf")
    'Note: The size of the Rtf is independent of the size of the UndoManager
    If mCurrent >= 0 Then
      If rtf.Equals(CType(PeekCurrent.UndoContent, String)) Then Return False
    End If
    Return True
  End Function

  Public Function ShouldPush(workplaceData As SheetData) As Boolean
    If workplaceData Is Nothing Then Throw New ArgumentNullException("workplaceData")
    ' Note: The size of the Rtf is independent of the size of the UndoManager
    If mCurrent >= 0 Then
      If workplaceData.IsEqual(CType(PeekCurrent.UndoContent, SheetData)) Then Return False
    End If
    Return True

  End Function

  ''' <summary>
  ''' With size 3, pushing A, B, C and D moves mCurrent through 0, 1, 2 and 0, so D overwrites A.
  ''' </summary>
  Public Sub Push(ByVal undoEntry As UndoEntry)
    If undoEntry Is Nothing Then Throw New ArgumentNullException("undoEntry")
    'Only things that change the text need to be done here
    If SuspendPush Then Return
    Try
      ' Any failure here, including the kind mismatch, is rethrown as a QVBException carrying only
      ' the message.
      If undoEntry.UndoEntryType <> ManagerType Then Throw New QVBException(My.Resources.ErrorUnknown) ' Bad data
      mCurrent = Increment(mCurrent)
      mTop = mCurrent
      undoEntry.UndoState = UndoStateType.CanUndo
      mUndoEntries(mTop) = undoEntry
      ClearRedos()
    Catch ex As Exception
      ' ReSharper disable once ThrowingSystemException
      Throw New QVBException(ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Cuts off the redo history at the current position without storing a new entry.
  ''' </summary>
  Public Sub PretendPush()
    mTop = mCurrent
    ClearRedos()
  End Sub

  Private Sub ClearRedos()
    For Each entry As UndoEntry In mUndoEntries
      If entry IsNot Nothing AndAlso entry.UndoState = UndoStateType.CanRedo Then
        entry.UndoState = UndoStateType.None
      End If

    Next
  End Sub

  ''' <summary>
  ''' Wraps past the last slot. With size 3, 2 becomes 0.
  ''' </summary>
  Private Function Increment(value As Integer) As Integer
    value += 1
    If value > mSize - 1 Then value = 0
    Return value
  End Function

  Protected Function Decrement(value As Integer) As Integer
    value -= 1
    If value < 0 Then value = mSize - 1
    Return value
  End Function

  Private Function PeekCurrent() As UndoEntry
    If mCurrent >= 0 Then
      Return mUndoEntries(mCurrent)
    Else
      Throw New QVBException(My.Resources.ErrorUnknown)
      'Internal bug - too many Undo calls; should never happen
    End If
  End Function

  ''' <summary>
  ''' Checks the slot before mCurrent, because mCurrent holds the present state and undoing restores
  ''' the previous one. With size 3, after one push the previous slot is the prefilled slot 2, which
  ''' is in state None, so the result is False.
  ''' </summary>
  Public Function CanUndo() As Boolean
    If mCurrent >= 0 Then
      If mUndoEntries(Decrement(mCurrent)).UndoState = UndoStateType.CanUndo Then Return True
    End If
    Return False
  End Function

  Public Function CanRedo() As Boolean
    If mCurrent >= 0 Then
      If mUndoEntries(Increment(mCurrent)).UndoState = UndoStateType.CanRedo Then Return True
    End If
    Return False
  End Function

  'Only called after a CanRedo() was been applied
  'After a Redo - The next call to Redo asserts mCurrent <> mTop
  Public Function Redo() As UndoEntry
    ' Marking the reached entry CanUndo lets a later Undo return past it again.
    If CanRedo() Then
      mCurrent = Increment(mCurrent)
      mUndoEntries(mCurrent).UndoState = UndoStateType.CanUndo
      Return mUndoEntries(mCurrent)
    End If
    Throw New QVBException(My.Resources.ErrorUnknown)
  End Function
End Class
