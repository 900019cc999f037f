''' <summary>
''' Contains the slot groups.
''' </summary>
Public Class GroupRegistry

    ''' <summary>
    ''' Entries become Nothing when groups are removed. An array index is not a group ID.
    ''' </summary>
    Private _groups() As SlotGroup
    Private _nextGroupNumber As Integer
    Private _strDebugName As String

#Region "Events"
    Public Event Changed As ChangedHandler
#End Region

    ''' <summary>
    ''' Constructor for the class.
    ''' </summary>
    Public Sub New()
        Me._strDebugName = StringTable.GetString(98200081)
        ' ReDim with an upper bound of 10 gives 11 entries, indices 0 to 10.
        ReDim Me._groups(10)
    End Sub

    Friend Sub RaiseGroupAdded(ByRef group As SlotGroup)
        If group IsNot Nothing Then
            AppState.Log.WriteLogEvent(StringTable.GetString(98200163) & group.GetGroupId() & StringTable.GetString(98198846), _strDebugName, True)
            ' The group stays in the registry; RaiseGroupRemoved removes it by ID. Both then raise
            ' Changed.
            RaiseEvent Changed()
        End If
    End Sub

    Friend Sub RaiseGroupRemoved(ByRef group As SlotGroup)
        If group IsNot Nothing Then
            AppState.Log.WriteLogEvent(StringTable.GetString(98200184) & group.GetGroupId() & StringTable.GetString(98198846), _strDebugName, True)
            RemoveGroup(group.GetGroupId())
            RaiseEvent Changed()
        End If
    End Sub

    Public Function GetGroups() As SlotGroup()
        ' This returns the array itself, not a copy, with its Nothing gaps. Callers must skip
        ' Nothing entries, and any change they make affects the registry.
        Return Me._groups
    End Function

    ''' <summary>
    ''' Removes the group with given ID.
    ''' </summary>
    ''' <param name="groupId">The group ID.</param>
    ''' <returns>True if the group was found.</returns>
    Public Function RemoveGroup(ByVal groupId As Integer) As Boolean
        AppState.Log.WriteLogEvent(StringTable.GetString(98200149) & groupId & StringTable.GetString(98198846), _strDebugName, True)
        ' Only the first group with this ID is cleared. The array never shrinks, and the gap is
        ' reused by GetFirstEmpty.
        For index As Integer = 0 To UBound(_groups)
            If _groups(index) IsNot Nothing AndAlso _groups(index).GetGroupId() = groupId Then
                _groups(index) = Nothing
                AppState.Log.WriteLogEvent(StringTable.GetString(98200487), _strDebugName, True)
                Return True
            End If
        Next
        AppState.Log.WriteLogEvent(StringTable.GetString(98200506), _strDebugName, True)
        Return False
    End Function

    ''' <summary>
    ''' Removes a character from all groups that may lose it.
    ''' </summary>
    ''' <param name="itemId">The ID of the character.</param>
    ''' <param name="flag">Only written to the log.</param>
    Public Sub RemoveItemFromAll(ByVal itemId As Integer, ByVal flag As Boolean)
        AppState.Log.WriteLogEvent(StringTable.GetString(98200473) & itemId & StringTable.GetString(98199536) & flag & StringTable.GetString(98198846), String.Empty, False)
        Dim clientGroup As SlotGroup
        For Each clientGroup In Me._groups
            ' And binds tighter than Or, so this reads: not started, or started while there is no
            ' host. Neither operator short-circuits, so GetHost is called for every non-Nothing
            ' group.
            If clientGroup IsNot Nothing AndAlso (Not clientGroup.GetStarted() Or clientGroup.GetStarted() And AppState.GameMonitor.FindGameProcess() Is Nothing) Then
                clientGroup.RemoveItem(itemId)
            End If
        Next
    End Sub

    Public Function FindGroup(ByVal groupId As Integer) As SlotGroup
        AppState.Log.WriteLogEvent(StringTable.GetString(98200567) & groupId & StringTable.GetString(98198846), _strDebugName, True)
        Dim clientGroup As SlotGroup
        For Each clientGroup In Me._groups
            If clientGroup IsNot Nothing AndAlso clientGroup.GetGroupId() = groupId Then
                Return clientGroup
            End If
        Next
        AppState.Log.WriteLogEvent(StringTable.GetString(98200516), _strDebugName, True)
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates a new group with the next group number.
    ''' </summary>
    ''' <param name="slotCount">The number of slots.</param>
    ''' <param name="label">The label of the group.</param>
    ''' <param name="character">The character for the first slot.</param>
    Public Function AddGroup(ByVal slotCount As Integer, ByVal label As String, ByRef character As CharacterInfo) As SlotGroup
        AppState.Log.WriteLogEvent(StringTable.GetString(98200530) & slotCount & StringTable.GetString(98199536) & label & StringTable.GetString(98199536) & character.GetName() & StringTable.GetString(98198846), _strDebugName, True)

        ' IDs start at 1 and are never reused, even after a group is removed. AddGroupWithKey does
        ' not advance this counter and does not check for an existing ID.
        _nextGroupNumber = _nextGroupNumber + 1

        Return AddGroupWithKey(slotCount, label, character, _nextGroupNumber)
    End Function

    ''' <summary>
    ''' Creates a new group with given group number in the first free place.
    ''' </summary>
    Public Function AddGroupWithKey(ByVal slotCount As Integer, ByVal label As String, ByRef character As CharacterInfo, ByVal groupId As Integer) As SlotGroup
        Dim index As Integer
        AppState.Log.WriteLogEvent(StringTable.GetString(98200530) & slotCount & StringTable.GetString(98199536) & label & StringTable.GetString(98199536) & character.GetName() & StringTable.GetString(98199536) & groupId & StringTable.GetString(98198846), _strDebugName, True)
        ' Gaps left by RemoveGroup are filled before the array grows.
        index = GetFirstEmpty()
        Me._groups(index) = New SlotGroup(Me, groupId, slotCount, label, character)
        Return Me._groups(index)
    End Function

    ''' <summary>
    ''' Returns the ID of the group that holds a character.
    ''' </summary>
    ''' <returns>The group ID, or -1.</returns>
    Public Function FindGroupIdForItem(ByVal itemId As Integer) As Integer
        AppState.Log.WriteLogEvent(StringTable.GetString(98200106) & itemId & StringTable.GetString(98198846), _strDebugName, True)
        Dim clientGroup As SlotGroup
        For Each clientGroup In Me._groups
            ' The first group in array order that holds the character wins, including a group
            ' where the character is the owner.
            If clientGroup IsNot Nothing AndAlso clientGroup.ContainsItem(itemId) Then
                Return clientGroup.GetGroupId()
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the first free index.
    ''' </summary>
    ''' <returns>The first free index.</returns>
    Private Function GetFirstEmpty() As Integer
        AppState.Log.WriteLogEvent(StringTable.GetString(98200356), _strDebugName, True)
        For index As Integer = 0 To UBound(_groups)
            If _groups(index) Is Nothing Then
                Return index
            End If
        Next
        ' The array grows by 10 and the search runs again. With 11 full entries it grows to 21 and
        ' returns 11.
        ReDim Preserve _groups(UBound(_groups) + 10)
        Return GetFirstEmpty()
    End Function

    ''' <summary>
    ''' Returns all groups that are set.
    ''' </summary>
    Public Function GetNonEmptyGroups() As SlotGroup()
        AppState.Log.WriteLogEvent(StringTable.GetString(98200376), _strDebugName, True)
        Dim temp As SlotGroup
        ' When no group is set, this stays Nothing rather than becoming an empty array, so callers
        ' must check for Nothing.
        Dim retVal() As SlotGroup = Nothing
        Dim selected As Integer = -1

        For Each temp In Me._groups
            If temp Is Nothing Then
                Continue For
            Else
                selected = selected + 1

                ' The array is resized once per found group, copying the previous entries each
                ' time.
                ReDim Preserve retVal(selected)
                retVal(selected) = temp
            End If
        Next

        Return retVal
    End Function

    Public Delegate Sub ChangedHandler()

End Class
