Partial Public Class Slot

    ''' <summary>
    ''' The result of a seat after the launched game ended (0 while none is known).
    ''' </summary>
    Public Enum SlotStatus
        Completed = 1
        Failed = 2
    End Enum

    Public Delegate Sub SlotHandler(ByVal slot As Slot)

End Class
