' Keeps a growable, 1-based table of building slots, each pairing a TV3D mesh with its tile
' position, footprint, owner, rotation and type. CreateBuilding claims a slot through
' GetFreeBuildingID, picks a duplicated model for the owner, places it on the terrain and calls
' FlattenForBuilding to level the ground under it. Render draws every slot in use, and
' OffsetBuildingPoints shifts all meshes one tile with wrap-around. FlushAllBuildings destroys the
' meshes and resets the count, so the next CreateBuilding starts filling from slot 1 again.
Option Strict On
Option Explicit On 
Imports MTV3D65

Public Class cBuildings
    Dim Boss As cRenderer
    ''' <summary>
    ''' Slots run from index 1 to NumberOfBuildings; no method here reads or writes index 0. A slot
    ''' with Free set to True is handed out again by GetFreeBuildingID.
    ''' </summary>
    Public Building() As Buildings_S
    ''' <summary>
    ''' Highest slot index handed out, and also the array's upper bound after each growth in
    ''' GetFreeBuildingID.
    ''' </summary>
    Public NumberOfBuildings As Integer
    Public SX As Integer
    Public SZ As Integer
    Public Enum E_BuildingType
        BT_None = 0
        BT_SmallHut
        BT_MediumHut
        BT_LargeHut
        BT_FWTrain
        BT_RS_Pillars
        BT_WTrain
        BT_Tower
        BT_Destroyed
        BT_Campfire
        BT_Temple
        BT_SpyTrain
        BT_BoatHut
        BT_BalloonHut
        BT_Valut
        BT_Prison
    End Enum
    ''' <summary>
    ''' X and Z hold tile coordinates after CreateBuilding's transform, Xsize and Zsize the
    ''' footprint in tiles, and Rotation a count of quarter turns applied through SetRotation.
    ''' </summary>
    Public Structure Buildings_S
        Dim Mesh As TVMesh
        Dim X, Z As Integer
        Dim Xsize, Zsize As Integer
        Dim Free As Boolean
        Dim PlayerID As Integer
        Dim Rotation As Integer
        Dim BuildingType As cBuildings.E_BuildingType
    End Structure
    Public Sub New(ByVal myboss As cRenderer)
        Boss = myboss
    End Sub
    ''' <summary>
    ''' Moves every building that has a mesh by one tile on each axis asked for. It converts the
    ''' world position to tiles by dividing by 32, adds or subtracts one, wraps, and converts back.
    ''' An offset of 1 adds a tile, 2 subtracts one, and any other value leaves that axis alone.
    ''' Example: x 4048 gives 126.5, and OffsetX 1 gives 127.5, which stays below 128, so the result
    ''' is 4080.
    ''' </summary>
    Public Sub OffsetBuildingPoints(ByVal OffsetX As Integer, ByVal OffsetZ As Integer)
        Dim u As Integer
        Dim V As TV_3DVECTOR
        For u = 1 To NumberOfBuildings
            ' Tests Mesh rather than Free; FlushAllBuildings sets Mesh to Nothing, so cleared
            ' slots are skipped here.
            If Building(u).Mesh IsNot Nothing Then
                V = Building(u).Mesh.GetPosition()
                V.x = V.x / 32
                V.z = V.z / 32
                If OffsetX = 1 Then
                    V.x = V.x + 1
                End If
                If OffsetX = 2 Then
                    V.x = V.x - 1
                End If
                If OffsetZ = 1 Then
                    V.z = V.z + 1
                End If
                If OffsetZ = 2 Then
                    V.z = V.z - 1
                End If
                ' Tiles wrap with the land's period of 128: 128 becomes 0 and -1 becomes 127. A wrap
                ' keeps the fractional centring offset.
                If V.x >= 128 Then
                    V.x = V.x - 128
                End If
                If V.x < 0 Then
                    V.x = V.x + 128
                End If
                If V.z >= 128 Then
                    V.z = V.z - 128
                End If
                If V.z < 0 Then
                    V.z = V.z + 128
                End If
                ' The new Y is sampled from the terrain at the moved point, so a height set
                ' earlier by FlattenForBuilding is replaced.
                Building(u).Mesh.SetPosition((V.x * 32), Boss.Land.Lx.GetHeight(V.x * 32, V.z * 32), (V.z * 32))
            End If
        Next u
    End Sub
    ''' <summary>
    ''' Draws each slot whose Free is False, which assumes such a slot holds a mesh; CreateBuilding
    ''' assigns a mesh before it sets Free to False.
    ''' </summary>
    Public Sub Render()
        For i As Integer = 1 To NumberOfBuildings
            If Building(i).Free = False Then
                Building(i).Mesh.Render()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Destroys each mesh and marks its slot free, then resets the count without resizing the
    ''' array.
    ''' </summary>
    Public Sub FlushAllBuildings()
        For i As Integer = 1 To NumberOfBuildings
            If Building(i).Mesh IsNot Nothing Then
                Building(i).Mesh.Destroy()
                Building(i).Mesh = Nothing
                Building(i).Free = True
            End If
        Next
        ' The next GetFreeBuildingID finds no slot to scan, so it raises the count to 1, and ReDim
        ' Preserve cuts the array down to indexes 0 and 1.
        NumberOfBuildings = 0
    End Sub
    ''' <summary>
    ''' Converts the incoming position to this table's tile frame and picks an owner-specific model
    ''' by type. It sets footprint, centre position and type, flattens the ground, then applies
    ''' rotation and render states. Any exception is reported in a message box and flagged on Boss
    ''' instead of being thrown to the caller.
    ''' </summary>
    Public Sub CreateBuilding(ByVal BType As E_BuildingType, ByVal X As Integer, ByVal Z As Integer, ByVal PlayerID As Integer, ByVal Rotation As Integer)
        Try
            ' Mirrors X across the 128-tile span and shifts it by 3, while Z moves by 2. Example:
            ' X 10 becomes 114 and Z 5 becomes 7.
            X = 127 - X - 3
            Z = Z + 2
            ' Claimed before any mesh work, so a failure later in the Try keeps this slot index.
            Dim BID As Integer = GetFreeBuildingID()
            ' A plain mesh builder is assigned first so that a type with no model branch below
            ' still has a mesh to name, rotate and render. Each branch that has a model replaces
            ' it, and the plain builder is then destroyed.
            Dim Plain As TVMesh = Boss.Sx.CreateMeshBuilder
            Building(BID).Mesh = Plain
            Building(BID).Free = False
            Building(BID).PlayerID = PlayerID
            If BType = cBuildings.E_BuildingType.BT_SmallHut Then
                ' The model key is a type prefix joined to Boss.Objs.Owner(PlayerID). The small,
                ' medium and large huts all use the H1 prefix and the same scale.
                Building(BID).Mesh = Boss.oManager.GetObject("H1" & Boss.Objs.Owner(PlayerID)).Duplicate
                Building(BID).Mesh.SetScale(422.5F, 422.5F, 422.5F)
            End If
            If BType = cBuildings.E_BuildingType.BT_MediumHut Then
                Building(BID).Mesh = Boss.oManager.GetObject("H1" & Boss.Objs.Owner(PlayerID)).Duplicate
                Building(BID).Mesh.SetScale(422.5F, 422.5F, 422.5F)
            End If
            If BType = cBuildings.E_BuildingType.BT_LargeHut Then
                Building(BID).Mesh = Boss.oManager.GetObject("H1" & Boss.Objs.Owner(PlayerID)).Duplicate
                Building(BID).Mesh.SetScale(422.5F, 422.5F, 422.5F)
            End If
            If BType = cBuildings.E_BuildingType.BT_Temple Then
                Building(BID).Mesh = Boss.oManager.GetObject("TE" & Boss.Objs.Owner(PlayerID)).Duplicate
                Building(BID).Mesh.SetScale(422.5F, 422.5F, 422.5F)
            End If
            If BType = cBuildings.E_BuildingType.BT_SpyTrain Then
                ' The spy train is the one duplicated model here that keeps its scale unchanged.
                Building(BID).Mesh = Boss.oManager.GetObject("ST" & Boss.Objs.Owner(PlayerID)).Duplicate
            End If
            If BType = cBuildings.E_BuildingType.BT_FWTrain Then
                Building(BID).Mesh = Boss.oManager.GetObject("FW" & Boss.Objs.Owner(PlayerID)).Duplicate
                Building(BID).Mesh.SetScale(422.5F, 422.5F, 422.5F)
            End If
            If BType = cBuildings.E_BuildingType.BT_WTrain Then
                Building(BID).Mesh = Boss.oManager.GetObject("WT" & Boss.Objs.Owner(PlayerID)).Duplicate
                Building(BID).Mesh.SetScale(422.5F, 422.5F, 422.5F)
            End If
            If BType = cBuildings.E_BuildingType.BT_Tower Then
                Building(BID).Mesh = Boss.oManager.GetObject("To" & Boss.Objs.Owner(PlayerID)).Duplicate
                Building(BID).Mesh.SetScale(422.5F, 422.5F, 422.5F)
            End If
            If BType = cBuildings.E_BuildingType.BT_BoatHut Then
                Building(BID).Mesh = Boss.oManager.GetObject("BH" & Boss.Objs.Owner(PlayerID)).Duplicate
                Building(BID).Mesh.SetScale(422.5F, 422.5F, 422.5F)
            End If
            If BType = cBuildings.E_BuildingType.BT_BalloonHut Then
                Building(BID).Mesh = Boss.oManager.GetObject("HH" & Boss.Objs.Owner(PlayerID)).Duplicate
                Building(BID).Mesh.SetScale(422.5F, 422.5F, 422.5F)
            End If
            If BType = cBuildings.E_BuildingType.BT_RS_Pillars Then
                ' Pillars use a key with no owner suffix, a much smaller scale, and a texture
                ' loaded from the data folder on every call.
                Building(BID).Mesh = Boss.oManager.GetObject("RS").Duplicate
                Building(BID).Mesh.SetScale(12.5F, 12.5F, 12.5F)
                Dim TXX As Integer = Boss.Tx.LoadTexture(Boss.BasePath & "data\tx27.bmp")
                Building(BID).Mesh.SetTexture(TXX)
            End If
            ' The plain builder is destroyed only when a branch replaced it. Campfire and the
            ' types with no model branch keep it as their mesh.
            If Building(BID).Mesh IsNot Plain Then Plain.Destroy()
            ' The name comes from the slot index, so a reused slot gives its new mesh the same
            ' name as the old one.
            Building(BID).Mesh.SetMeshName("B" & BID)
            ' Each placement branch centres the mesh on its footprint: tile times 32 plus size
            ' times 16 on each axis. Example: X 114 with Xsize 3 gives 3648 + 48 = 3696. Types
            ' without a branch here (None, Destroyed, Valut, Prison) get no position, size or type
            ' from this call.
            If BType = cBuildings.E_BuildingType.BT_FWTrain Then
                Building(BID).X = X
                Building(BID).Z = Z
                Building(BID).Xsize = 4
                Building(BID).Zsize = 4
                Building(BID).Mesh.SetPosition((X * 32) + (Building(BID).Xsize * 16), Boss.Land.Lx.GetHeight((X * 32) + (Building(BID).Xsize * 16), (Z * 32) + (Building(BID).Zsize * 16)), (Z * 32 + (Building(BID).Zsize * 16)))
                Building(BID).Rotation = Rotation
                Building(BID).BuildingType = cBuildings.E_BuildingType.BT_FWTrain
            End If
            If BType = cBuildings.E_BuildingType.BT_WTrain Then
                Building(BID).X = X
                Building(BID).Z = Z
                Building(BID).Xsize = 3
                Building(BID).Zsize = 3
                Building(BID).Mesh.SetPosition((X * 32) + (Building(BID).Xsize * 16), Boss.Land.Lx.GetHeight((X * 32) + (Building(BID).Xsize * 16), (Z * 32) + (Building(BID).Zsize * 16)), (Z * 32 + (Building(BID).Zsize * 16)))
                Building(BID).Rotation = Rotation
                Building(BID).BuildingType = cBuildings.E_BuildingType.BT_WTrain
            End If
            If BType = cBuildings.E_BuildingType.BT_SmallHut Then
                Building(BID).X = X
                Building(BID).Z = Z
                Building(BID).Xsize = 3
                Building(BID).Zsize = 3
                Building(BID).Mesh.SetPosition((X * 32) + (Building(BID).Xsize * 16), Boss.Land.Lx.GetHeight((X * 32) + (Building(BID).Xsize * 16), (Z * 32) + (Building(BID).Zsize * 16)), (Z * 32 + (Building(BID).Zsize * 16)))
                Building(BID).Rotation = Rotation
                Building(BID).BuildingType = cBuildings.E_BuildingType.BT_SmallHut
            End If
            If BType = cBuildings.E_BuildingType.BT_MediumHut Then
                Building(BID).X = X
                Building(BID).Z = Z
                Building(BID).Xsize = 3
                Building(BID).Zsize = 3
                Building(BID).Mesh.SetPosition((X * 32) + (Building(BID).Xsize * 16), Boss.Land.Lx.GetHeight((X * 32) + (Building(BID).Xsize * 16), (Z * 32) + (Building(BID).Zsize * 16)), (Z * 32 + (Building(BID).Zsize * 16)))
                Building(BID).Rotation = Rotation
                Building(BID).BuildingType = cBuildings.E_BuildingType.BT_MediumHut
            End If
            If BType = cBuildings.E_BuildingType.BT_LargeHut Then
                Building(BID).X = X
                Building(BID).Z = Z
                Building(BID).Xsize = 3
                Building(BID).Zsize = 3
                Building(BID).Mesh.SetPosition((X * 32) + (Building(BID).Xsize * 16), Boss.Land.Lx.GetHeight((X * 32) + (Building(BID).Xsize * 16), (Z * 32) + (Building(BID).Zsize * 16)), (Z * 32 + (Building(BID).Zsize * 16)))
                Building(BID).Rotation = Rotation
                Building(BID).BuildingType = cBuildings.E_BuildingType.BT_LargeHut
            End If
            If BType = cBuildings.E_BuildingType.BT_Campfire Then
                Building(BID).X = X
                Building(BID).Z = Z
                Building(BID).Xsize = 1
                Building(BID).Zsize = 1
                Building(BID).Mesh.SetPosition((X * 32) + (Building(BID).Xsize * 16), Boss.Land.Lx.GetHeight((X * 32) + (Building(BID).Xsize * 16), (Z * 32) + (Building(BID).Zsize * 16)), (Z * 32 + (Building(BID).Zsize * 16)))
                Building(BID).Rotation = Rotation
                Building(BID).BuildingType = cBuildings.E_BuildingType.BT_Campfire
            End If
            If BType = cBuildings.E_BuildingType.BT_Temple Then
                Building(BID).X = X
                Building(BID).Z = Z
                Building(BID).Xsize = 5
                Building(BID).Zsize = 5
                Building(BID).Mesh.SetPosition((X * 32) + (Building(BID).Xsize * 16), Boss.Land.Lx.GetHeight((X * 32) + (Building(BID).Xsize * 16), (Z * 32) + (Building(BID).Zsize * 16)), (Z * 32 + (Building(BID).Zsize * 16)))
                Building(BID).Rotation = Rotation
                Building(BID).BuildingType = cBuildings.E_BuildingType.BT_Temple
            End If
            If BType = cBuildings.E_BuildingType.BT_SpyTrain Then
                Building(BID).X = X
                Building(BID).Z = Z
                Building(BID).Xsize = 2
                Building(BID).Zsize = 2
                Building(BID).Mesh.SetPosition((X * 32) + (Building(BID).Xsize * 16), Boss.Land.Lx.GetHeight((X * 32) + (Building(BID).Xsize * 16), (Z * 32) + (Building(BID).Zsize * 16)), (Z * 32 + (Building(BID).Zsize * 16)))
                Building(BID).Rotation = Rotation
                Building(BID).BuildingType = cBuildings.E_BuildingType.BT_SpyTrain
            End If
            If BType = cBuildings.E_BuildingType.BT_Tower Then
                Building(BID).X = X
                Building(BID).Z = Z
                Building(BID).Xsize = 1
                Building(BID).Zsize = 1
                Building(BID).Mesh.SetPosition((X * 32) + (Building(BID).Xsize * 16), Boss.Land.Lx.GetHeight((X * 32) + (Building(BID).Xsize * 16), (Z * 32) + (Building(BID).Zsize * 16)), (Z * 32 + (Building(BID).Zsize * 16)))
                Building(BID).Rotation = Rotation
                Building(BID).BuildingType = cBuildings.E_BuildingType.BT_Tower
            End If
            If BType = cBuildings.E_BuildingType.BT_RS_Pillars Then
                Building(BID).X = X
                Building(BID).Z = Z
                Building(BID).Xsize = 4
                Building(BID).Zsize = 4
                Building(BID).Mesh.SetPosition((X * 32) + (Building(BID).Xsize * 16), Boss.Land.Lx.GetHeight((X * 32) + (Building(BID).Xsize * 16), (Z * 32) + (Building(BID).Zsize * 16)), (Z * 32 + (Building(BID).Zsize * 16)))
                Building(BID).Rotation = Rotation
                Building(BID).BuildingType = cBuildings.E_BuildingType.BT_RS_Pillars
            End If
            If BType = cBuildings.E_BuildingType.BT_BoatHut Then
                Building(BID).X = X
                Building(BID).Z = Z
                Building(BID).Xsize = 3
                Building(BID).Zsize = 3
                Building(BID).Mesh.SetPosition((X * 32) + (Building(BID).Xsize * 16), Boss.Land.Lx.GetHeight((X * 32) + (Building(BID).Xsize * 16), (Z * 32) + (Building(BID).Zsize * 16)), (Z * 32 + (Building(BID).Zsize * 16)))
                Building(BID).Rotation = Rotation
                Building(BID).BuildingType = cBuildings.E_BuildingType.BT_BoatHut
            End If
            If BType = cBuildings.E_BuildingType.BT_BalloonHut Then
                Building(BID).X = X
                Building(BID).Z = Z
                Building(BID).Xsize = 3
                Building(BID).Zsize = 3
                Building(BID).Mesh.SetPosition((X * 32) + (Building(BID).Xsize * 16), Boss.Land.Lx.GetHeight((X * 32) + (Building(BID).Xsize * 16), (Z * 32) + (Building(BID).Zsize * 16)), (Z * 32 + (Building(BID).Zsize * 16)))
                Building(BID).Rotation = Rotation
                Building(BID).BuildingType = cBuildings.E_BuildingType.BT_BalloonHut
            End If
            ' Runs after placement, and overwrites the mesh's Y with the flattened height,
            ' replacing the height sampled in the branch.
            FlattenForBuilding(BID, X, Z, Building(BID).Xsize, Building(BID).Zsize)
            ' Rotation counts quarter turns about the vertical axis: 1 gives 90 and 3 gives 270.
            Building(BID).Mesh.SetRotation(0, 90 * Rotation, 0)
            Building(BID).Mesh.SetBlendingMode(CONST_TV_BLENDINGMODE.TV_BLEND_ALPHA)
            Building(BID).Mesh.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
            Building(BID).Mesh.SetCullMode(CONST_TV_CULLING.TV_BACK_CULL)
            Building(BID).Mesh.SetMaterial(Boss.AR.Material)
        Catch ex As Exception
            MsgBox("An error happened trying to create a building: " & " building type: " & BType.ToString & " At Position: X, " & X & " Z, " & Z)
            Boss.ErrorHappened = True
        End Try
    End Sub
    ''' <summary>
    ''' Sets every grid point from (SX, SZ) to (SX + SW, SZ + SH) inclusive to one height, and puts
    ''' the mesh at that height. Because the loops are inclusive, a 3 by 3 footprint touches 4 by 4
    ''' = 16 points. The height comes from the far corner of the footprint.
    ''' </summary>
    Sub FlattenForBuilding(ByVal BuID As Integer, ByVal SX As Integer, ByVal SZ As Integer, ByVal SW As Integer, ByVal SH As Integer)
        Dim H As Integer = Boss.Land.GetLandHeight(SX + SW, SZ + SH)
        ' A negative corner height is replaced by 2 before the ground and mesh are set.
        If H < 0 Then H = 2
        For X As Integer = SX To SX + SW
            For Z As Integer = SZ To SZ + SH
                Boss.Land.SetLandHeight(X, Z, H)
                ' Runs for every point with the same H, so the mesh ends at H whatever the
                ' footprint size; X and Z are read back unchanged.
                Building(BuID).Mesh.SetPosition(Building(BuID).Mesh.GetPosition.x, H, Building(BuID).Mesh.GetPosition.z)
            Next
        Next
        ' Called once after the loops, so the whole footprint's height edits are applied together.
        Boss.Land.Lx.FlushHeightChanges()
    End Sub
    ''' <summary>
    ''' Returns the lowest free slot from 1 up. If there is none, it grows the array by one and
    ''' returns the new top index.
    ''' </summary>
    Function GetFreeBuildingID() As Integer
        For u As Integer = 1 To NumberOfBuildings
            If Building(u).Free = True Then
                Return u
            End If
        Next
        NumberOfBuildings += 1
        ' ReDim Preserve also builds the array when Building is still Nothing. A new slot starts
        ' with Free False and no mesh, so CreateBuilding must assign a mesh before the next
        ' Render.
        ReDim Preserve Building(NumberOfBuildings)
        Return NumberOfBuildings
    End Function
End Class
