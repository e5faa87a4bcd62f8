''' <summary>
''' A list of snapshots with a current position. Undo and Redo move the position; AddItem drops
''' whatever could have been redone and makes the new snapshot current.
''' </summary>
Public Class UndoRedoClass(Of T)
    Private ReadOnly items As New List(Of T)
    Private position As Integer = -1

    Public Sub Clear()
        items.Clear()
        position = -1
    End Sub

    Public Sub AddItem(item As T)
        items.RemoveRange(position + 1, items.Count - position - 1)
        items.Add(item)
        position = items.Count - 1
    End Sub

    Public Sub Undo()
        If CanUndo Then position -= 1
    End Sub

    Public Sub Redo()
        If CanRedo Then position += 1
    End Sub

    Public ReadOnly Property CurrentItem As T
        Get
            Return items(position)
        End Get
    End Property

    Public ReadOnly Property CanUndo As Boolean
        Get
            Return position > 0
        End Get
    End Property

    Public ReadOnly Property CanRedo As Boolean
        Get
            Return position < items.Count - 1
        End Get
    End Property
End Class
