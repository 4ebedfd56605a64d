Imports TelreTro.QVB.Common

Namespace CodeEditor
Class CodeRTBUndoManager
    Inherits UndoManager

    Friend Sub New(ByVal parent As CodeRTB, ByVal Size As Integer)
        MyBase.New(parent, Size, CommonTypes.UndoManagerType.Strings, "")
    End Sub

    Public Overrides Function Undo() As UndoEntry
        If (CanUndo() AndAlso TypeOf Parent Is CodeRTB) Then
            Dim p As CodeRTB = DirectCast(Parent, CodeRTB)
            ' Before the first step back with nothing to redo, the current text is saved so a
            ' later Redo can return to it; ShouldPush decides whether it needs a new entry.
            If (CanRedo() = False AndAlso ShouldPush(p.Rtf)) Then
                Push(New UndoEntry(p.Rtf, VBCodeFormatter.FormatterCommandType.FormatLines.ToString, p.SelectionStart))
            End If
            ' The left entry is marked CanRedo so it can be reached again; the step back then returns
            ' the previous entry.
            undoEntries(Current).UndoState = CommonTypes.UndoStateType.CanRedo
            Current = Decrement(Current)
            Return undoEntries(Current)
        Else
            Throw New QVBException(My.Resources.ErrorUnknown)
        End If
    End Function

End Class
End Namespace
