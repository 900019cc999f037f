''' <summary>
''' Shows the slot groups in the tree view of the main dialog.
''' </summary>
Module TreeViewUpdater

    ''' <summary>
    ''' Adds a top-level node for the group's owner, the character in slot 0, plus one child per
    ''' other slot showing the empty-slot text and icon. Nothing is added when slot 0 is empty or a
    ''' node for that owner already exists.
    ''' </summary>
    Public Sub AddGroupNode(ByRef registry As GroupRegistry, ByVal group As SlotGroup)
        Dim childNode As TreeNode
        Dim groupNode As TreeNode = Nothing
        childNode = Nothing
        Dim firstSlot As Slot = group.GetFirstSlot()
        If firstSlot IsNot Nothing AndAlso Not HasGroupNode(group) Then
            ' The node key is the owner's ID as text, which RemoveGroupNode uses with RemoveByKey.
            groupNode = AppGlobals.Forms().MainForm().GetGameTree().Nodes.Add(CStr(firstSlot.GetItem().GetId()), firstSlot.GetItem().GetName())
            groupNode.ImageIndex = AppGlobals.Forms().MainForm().GetGameTree().ImageList.Images.IndexOfKey(firstSlot.GetItem().GetIconKey())
            groupNode.SelectedImageIndex = AppGlobals.Forms().MainForm().GetGameTree().ImageList.Images.IndexOfKey(firstSlot.GetItem().GetIconKey())
            ' The first tag part is the owner's ID; HasGroupNode, RenameItemNode and ClearItemNode
            ' find group nodes by parsing it with CDbl.
            groupNode.Tag = CStr(firstSlot.GetItem().GetId()) & StringTable.GetString(98199828) & CStr(group.GetGroupId())
            ' Slot 0 is the group node itself, so children cover slots 1 to count-1; a four-slot
            ' group gets children tagged 1, 2 and 3.
            For intCount As Integer = 1 To group.GetSlotCount() - 1
                childNode = groupNode.Nodes.Add(CStr(0), StringTable.GetString(98199836))
                ' The slot index ends the tag. RenameItemNode and ClearItemNode read it as the last part
                ' of the split.
                childNode.Tag = StringTable.GetString(98199915) & CStr(group.GetGroupId()) & StringTable.GetString(98199828) & CStr(intCount)
                childNode.ImageIndex = AppGlobals.Forms().MainForm().GetGameTree().ImageList.Images.IndexOfKey(StringTable.GetString(98199929))
                childNode.SelectedImageIndex = AppGlobals.Forms().MainForm().GetGameTree().ImageList.Images.IndexOfKey(StringTable.GetString(98199929))
            Next
            groupNode.ExpandAll()
        End If
    End Sub

    Public Sub RemoveGroupNode(ByVal group As SlotGroup)
        If group IsNot Nothing Then
            ' Slot 0 must still be set here; SlotGroup.RemoveItem calls this before it sets that
            ' slot to Nothing.
            AppGlobals.Forms().MainForm().GetGameTree().Nodes.RemoveByKey(CStr(group.GetSlot(0).GetItem().GetId()))
        End If
    End Sub

    ''' <summary>
    ''' Sets the text and icon of one slot child from the user that the connection's UserManager
    ''' returns for itemId.
    ''' </summary>
    Public Sub RenameItemNode(ByVal group As SlotGroup, ByVal itemId As Integer, ByVal slotIndex As Integer)
        For Each groupNode As TreeNode In AppGlobals.Forms().MainForm().GetGameTree().Nodes
            Dim groupParts() As String = Split(CStr(groupNode.Tag), StringTable.GetString(98199828))
            ' With group Nothing, no node matches and nothing changes.
            If group IsNot Nothing AndAlso CDbl(groupParts(0)) = group.GetSlot(0).GetItem().GetId() Then
                For Each slotNode As TreeNode In groupNode.Nodes
                    Dim slotParts() As String = Split(CStr(slotNode.Tag), StringTable.GetString(98199828))
                    If Val(slotParts(UBound(slotParts))) = slotIndex Then
                        Dim character As CharacterInfo = AppState.GetConnection().UserManager.GetUser(itemId)
                        slotNode.Text = character.GetName()
                        slotNode.ImageIndex = AppGlobals.Forms().MainForm().GetGameTree().ImageList.Images.IndexOfKey(character.GetIconKey())
                        slotNode.SelectedImageIndex = AppGlobals.Forms().MainForm().GetGameTree().ImageList.Images.IndexOfKey(character.GetIconKey())
                        Exit For
                    End If
                Next
                ' Only the first group node with the owner's ID is searched, whether or not a
                ' child matched.
                Return
            End If
        Next
    End Sub

    Public Sub ClearItemNode(ByVal group As SlotGroup, ByVal slotIndex As Integer)
        For Each groupNode As TreeNode In AppGlobals.Forms().MainForm().GetGameTree().Nodes
            Dim groupParts() As String = Split(CStr(groupNode.Tag), StringTable.GetString(98199828))
            ' And and AndAlso share one precedence level, so the ID test and its GetSlot(0) call
            ' run only after slot 0 is set and slotIndex is not 0. Slot 0 is never cleared here;
            ' its node goes through RemoveGroupNode.
            If group.GetFirstSlot() IsNot Nothing And slotIndex <> 0 AndAlso CDbl(groupParts(0)) = group.GetSlot(0).GetItem().GetId() Then
                For Each slotNode As TreeNode In groupNode.Nodes
                    Dim slotParts() As String = Split(CStr(slotNode.Tag), StringTable.GetString(98199828))
                    If Val(slotParts(UBound(slotParts))) = slotIndex Then
                        slotNode.Text = StringTable.GetString(98199836)
                        slotNode.ImageIndex = AppGlobals.Forms().MainForm().GetGameTree().ImageList.Images.IndexOfKey(StringTable.GetString(98199929))
                        slotNode.SelectedImageIndex = AppGlobals.Forms().MainForm().GetGameTree().ImageList.Images.IndexOfKey(StringTable.GetString(98199929))
                        Exit For
                    End If
                Next
                Return
            End If
        Next
    End Sub

    Public Function HasGroupNode(ByVal group As SlotGroup) As Boolean
        For Each groupNode As TreeNode In AppGlobals.Forms().MainForm().GetGameTree().Nodes
            Dim groupParts() As String = Split(CStr(groupNode.Tag), StringTable.GetString(98199828))
            ' Requires slot 0 to be set; AddGroupNode checks that before calling.
            If CDbl(groupParts(0)) = group.GetFirstSlot().GetItem().GetId() Then
                Return True
            End If
        Next
        Return False
    End Function

End Module
