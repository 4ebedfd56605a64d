' Undo manager for workspace sheet data that starts from an empty sheet and saves the live sheet
' before the first undo step.
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.SheetModel.Support

Namespace Support
    <Serializable()>
    Friend Class WorkspaceUndoManager
        Inherits UndoManager
#Region "Public Methods"
        Friend Sub New(ByVal parent As Workspace, ByVal Size As Integer)
            MyBase.New(parent, Size, UndoManagerType.SheetData, SheetData.GetEmptyObject(26, 99))
        End Sub

        Public Overrides Function Undo() As UndoEntry
            If CanUndo() AndAlso TypeOf Parent Is Workspace Then
                Dim caller = DirectCast(Parent, Workspace)
                ' When nothing can be redone, the live sheet text is captured and pushed (if
                ' ShouldPush allows), so a later redo has an entry to return to.
                If Not CanRedo() Then
                    Dim CurrentState As New SheetData(caller.GetSheetTextArray(False))
                    If ShouldPush(CurrentState) Then
                        Push(New UndoEntry(CurrentState, "Undo", 0))
                    End If
                End If
                ' Marks the entry being left as redoable before stepping Current back and
                ' returning the earlier entry.
                UndoEntries(Current).UndoState = UndoStateType.CanRedo

                Current = Decrement(Current)
                Return UndoEntries(Current)
            Else
                Throw New QVBException(My.Resources.ErrorUnknown)
            End If
        End Function
#End Region

    End Class

End Namespace
