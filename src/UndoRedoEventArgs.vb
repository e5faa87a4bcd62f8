' Event data that carries one object as the current undo/redo item.
Imports System.ComponentModel

Public Class UndoRedoEventArgs
    Inherits EventArgs

    Private _CurrentItem As Object
    Public ReadOnly Property CurrentItem As Object
        Get
            Return _CurrentItem
        End Get
    End Property

    Public Sub New(currentItem As Object)
        _CurrentItem = currentItem
    End Sub

End Class
