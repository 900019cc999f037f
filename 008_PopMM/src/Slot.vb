''' <summary>
''' Contains a slot of a group.
''' </summary>
Partial Public Class Slot
    ''' <summary>
    ''' The character is set only in the constructor, so a slot keeps its character for its whole
    ''' life. To change the character, replace the slot.
    ''' </summary>
    Private _item As CharacterInfo
    Private _status As SlotStatus
    Private _marked As Boolean
    Private _handler As SlotHandler

    ''' <summary>
    ''' Constructor for the slot.
    ''' </summary>
    ''' <param name="item">The character in the slot.</param>
    Public Sub New(ByRef item As CharacterInfo)
        Me._item = item
    End Sub

    Public Function GetStatus() As SlotStatus
        Return Me._status
    End Function

    Public Sub SetStatus(ByVal value As SlotStatus)
        Me._status = value
    End Sub

    Public Function IsMarked() As Boolean
        Return Me._marked
    End Function

    Public Sub SetMarked(ByVal value As Boolean)
        Me._marked = value
    End Sub

    Public Function GetItem() As CharacterInfo
        Return Me._item
    End Function

    Public Function GetHandler() As SlotHandler
        Return Me._handler
    End Function

    Public Sub SetHandler(ByVal value As SlotHandler)
        Me._handler = value
    End Sub

End Class
