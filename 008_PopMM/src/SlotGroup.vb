''' <summary>
''' Contains a group of slots.
''' </summary>
''' <remarks>The first slot holds the group's owner.</remarks>
Public Class SlotGroup

    ''' <summary>
    ''' Slot 0 always holds the owner. Other characters only go into slots 1 and up. SetSlotCount
    ''' sizes this array.
    ''' </summary>
    Private _slots() As Slot
    Private _slotCount As Integer
    Private _hasLabel As Boolean
    Private _label As String
    Private _started As Boolean
    Private _expanded As Boolean
    Private _group As Integer
    Private _scriptOn As Boolean
    Private _mappackOn As Boolean
    Private _cardsOn As Boolean
    Private _mappackCrc As String
    Private _open As Boolean
    Private _locked As Boolean
    Private _tooltip As String
    Private _owner As GroupRegistry
    ''' <summary>
    ''' The constructor replaces this with a name that ends in the group ID.
    ''' </summary>
    Private _strDebugName As String = StringTable.GetString(98199878)

    ''' <summary>
    ''' Creates the slot group with given parameters.
    ''' </summary>
    ''' <param name="owner">The registry that holds the group.</param>
    ''' <param name="intGroup">The group ID.</param>
    ''' <param name="intNumber">The number of slots in the group.</param>
    ''' <param name="strLabel">The label of the group.</param>
    ''' <param name="character">The character for the first slot.</param>
    Public Sub New(ByRef owner As GroupRegistry, ByVal intGroup As Integer, ByVal intNumber As Integer, ByVal strLabel As String, ByRef character As CharacterInfo)
        Me._strDebugName = StringTable.GetString(98199891) & intGroup
        AppState.Log.WriteLogEvent(StringTable.GetString(98199902), _strDebugName, True)

        Me._group = intGroup

        ' Initialize the slots and the first slot.
        Me.SetSlotCount(intNumber)
        ' The owner is stored only after SetSlotCount, because that call recreates the array and
        ' empties every slot.
        Me.SetFirstSlot(New Slot(character))
        Me.SetLabel(strLabel)
        ' RemoveItem uses the owner to drop this group from the registry when slot 0 is cleared.
        Me._owner = owner
    End Sub

    Public Function GetOpen() As Boolean
        Return _open
    End Function

    Public Sub SetOpen(ByVal value As Boolean)
        _open = value
    End Sub

    Public Function GetLocked() As Boolean
        Return _locked
    End Function

    Public Sub SetLocked(ByVal value As Boolean)
        _locked = value
    End Sub

    Public Function GetTooltip() As String
        Return _tooltip
    End Function

    Public Sub SetTooltip(ByVal value As String)
        _tooltip = value
    End Sub

    Public Function GetStarted() As Boolean
        Return _started
    End Function

    Public Sub SetStarted(ByVal value As Boolean)
        _started = value
    End Sub

    Public Function GetExpanded() As Boolean
        Return _expanded
    End Function

    Public Sub SetExpanded(ByVal value As Boolean)
        _expanded = value
    End Sub

    Public Function GetOwner() As GroupRegistry
        Return _owner
    End Function

    Public Function GetScriptOn() As Boolean
        Return _scriptOn
    End Function

    Public Sub SetScriptOn(ByVal value As Boolean)
        _scriptOn = value
    End Sub

    Public Function GetMappackOn() As Boolean
        Return _mappackOn
    End Function

    Public Sub SetMappackOn(ByVal value As Boolean)
        _mappackOn = value
    End Sub

    Public Function GetCardsOn() As Boolean
        Return _cardsOn
    End Function

    Public Sub SetCardsOn(ByVal value As Boolean)
        _cardsOn = value
    End Sub

    Public Function GetMappackCrc() As String
        Return _mappackCrc
    End Function

    Public Sub SetMappackCrc(ByVal value As String)
        _mappackCrc = value
    End Sub

    Public Function GetGroupId() As Integer
        Return _group
    End Function

    Public Function GetSlotCount() As Integer
        Return _slotCount
    End Function

    ''' <summary>
    ''' Sets the number of slots, between 2 and 4. Clears all slots.
    ''' </summary>
    ''' <param name="value">The new number of slots.</param>
    Public Sub SetSlotCount(ByVal value As Integer)
        ' The count is clamped to 2..4. For example, 1 becomes 2 and 7 becomes 4.
        If value > 4 Then value = 4
        If value < 2 Then value = 2
        _slotCount = value
        ' ReDim without Preserve discards every slot, including the owner in slot 0. Calling this
        ' after construction leaves the group without an owner until SetFirstSlot is called again.
        ReDim _slots(value - 1)
    End Sub

    Public Function GetFirstSlot() As Slot
        Return _slots(0)
    End Function

    Public Sub SetFirstSlot(ByVal value As Slot)
        _slots(0) = value
    End Sub

    Public Function GetLabel() As String
        ' Setting an empty label clears the flag but keeps the old _label, so this reads the flag,
        ' not the field.
        If _hasLabel Then
            Return _label
        End If
        Return String.Empty
    End Function

    Public Sub SetLabel(ByVal value As String)
        ' VB compares Nothing as equal to String.Empty, so a Nothing label also counts as no
        ' label.
        If value = String.Empty Then
            _hasLabel = False
        Else
            _hasLabel = True
            _label = value
        End If
    End Sub

    ''' <summary>
    ''' Adds a character to the first free slot.
    ''' </summary>
    ''' <param name="character">The character to add.</param>
    ''' <returns>The index of the slot, or -1 if no slot is free.</returns>
    Public Function AddItem(ByRef character As CharacterInfo) As Integer
        Return AddItemAt(character, -1)
    End Function

    ''' <summary>
    ''' Adds a character at the given slot, or at the first free slot if the given slot is not available.
    ''' </summary>
    ''' <param name="character">The character to add.</param>
    ''' <param name="index">The slot index, or -1.</param>
    ''' <returns>The index of the slot, or -1 if no slot is free.</returns>
    Public Function AddItemAt(ByRef character As CharacterInfo, ByVal index As Integer) As Integer
        Dim intCount As Integer
        If character IsNot Nothing Then AppState.Log.WriteLogEvent(StringTable.GetString(98200232) & character.GetName() & StringTable.GetString(98199536) & index & StringTable.GetString(98198846), _strDebugName, True)

        ' Slot 0 is reserved for the owner. An index of 0, a negative index, or one past the last
        ' slot falls back to a search for the first free slot. For example, with 3 slots an index
        ' of 3 becomes -1.
        If index < 1 Or index >= _slotCount Then
            index = -1
        End If

        If character IsNot Nothing Then
            If index <> -1 Then
                ' An occupied slot is never overwritten. The character goes to the first free slot
                ' instead.
                If _slots(index) IsNot Nothing Then
                    index = -1
                Else
                    AppState.SetStatus(StringTable.GetString(98200251) & character.GetName() & StringTable.GetString(98200201) & GetGroupId() & StringTable.GetString(98200223) & index)
                    _slots(index) = New Slot(character)
                    Return index
                End If
            End If

            If index = -1 Then
                ' The search starts at 1, so the owner slot is never refilled here.
                For intCount = 1 To _slotCount - 1
                    If _slots(intCount) Is Nothing Then
                        _slots(intCount) = New Slot(character)
                        AppState.SetStatus(StringTable.GetString(98200251) & character.GetName() & StringTable.GetString(98200201) & GetGroupId() & StringTable.GetString(98200223) & intCount)
                        Return intCount
                    End If
                Next
            End If

            ' Every non-owner slot is taken.
            AppState.Log.WriteLogEvent(StringTable.GetString(98200300), String.Empty, False)
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Removes a character from the group. Removing the first slot removes the group.
    ''' </summary>
    ''' <param name="itemId">The ID of the character.</param>
    Public Sub RemoveItem(ByVal itemId As Integer)
        AppState.Log.WriteLogEvent(StringTable.GetString(98200316) & itemId & StringTable.GetString(98198846), _strDebugName, True)
        Dim intCount As Integer
        Dim intSkipped As Integer
        ' The loop does not stop at the first match. Every slot holding this ID is cleared.
        For intCount = 0 To _slotCount - 1
            If _slots(intCount) IsNot Nothing Then
                If _slots(intCount).GetItem().GetId() = itemId Then
                    AppState.SetStatus(StringTable.GetString(98200251) & itemId & StringTable.GetString(98200272) & GetGroupId())
                    ' This runs while the slot is still set. ClearItemNode ignores slot 0, and
                    ' RemoveGroupNode below reads the owner through GetSlot(0), so both must run
                    ' before the slot is set to Nothing.
                    TreeViewUpdater.ClearItemNode(Me, intCount)
                    If intCount = 0 Then
                        TreeViewUpdater.RemoveGroupNode(Me)
                        ' RaiseGroupRemoved removes this group from the registry by ID and raises
                        ' Changed.
                        _owner.RaiseGroupRemoved(Me)
                    End If
                    _slots(intCount) = Nothing
                Else
                    intSkipped = intSkipped + 1
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks whether a character is in the group.
    ''' </summary>
    ''' <param name="itemId">The ID of the character.</param>
    Public Function ContainsItem(ByVal itemId As Integer) As Boolean
        AppState.Log.WriteLogEvent(StringTable.GetString(98200106) & itemId & StringTable.GetString(98198846), _strDebugName, True)
        Dim current As Slot
        ' The owner slot is included, so this is also True for the owner's ID.
        For Each current In _slots
            If current IsNot Nothing AndAlso current.GetItem().GetId() = itemId Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the slot at given index.
    ''' </summary>
    ''' <param name="index">The index of the slot.</param>
    Public Function GetSlot(ByVal index As Integer) As Slot
        AppState.Log.WriteLogEvent(StringTable.GetString(98200126) & index & StringTable.GetString(98198846), _strDebugName, True)
        ' The index is not checked. Anything outside 0 to GetSlotCount() - 1 throws
        ' IndexOutOfRangeException.
        Return _slots(index)
    End Function

End Class
