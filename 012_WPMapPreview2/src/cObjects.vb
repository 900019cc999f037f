' Loads a fixed set of X-file models once into the renderer's shared object manager, then turns
' the land's placed unit records into trees and stone heads held here, passing buildings and units
' to the renderer's building and unit managers. Placed objects live in a 1-based array of slots
' that GetFreeObjectID grows or reuses, and each placed mesh is a duplicate of a registered model
' set on the land height. LoadGameObjects must run before CreateObject, and the constructor
' ensures this. FlushAllObjects destroys the placed meshes, OffsetObjectPoints shifts them by one
' step on a wrapping 128-step grid, and render draws each occupied slot.
Imports MTV3D65
Public Class cObjects
    ''' <summary>
    ''' Four one-letter codes, filled in the constructor at indices 0 to 3.
    ''' </summary>
    Public Owner(3) As String

    ''' <summary>
    ''' CreateObject loads a model only for OT_Tree, OT_StoneHead and OT_WoodPile. Any other value
    ''' keeps the plain mesh builder it starts with, which is still named, placed and rotated.
    ''' </summary>
    Public Enum E_ObjectType
        OT_None = 0
        OT_Tree = 1
        OT_WoodPile = 2
        OT_Building = 4
        OT_Grass = 5
        OT_StoneHead = 6
        OT_Unit = 7
        OT_Vehicle = 8
    End Enum

    ''' <summary>
    ''' Picks the model within a type. Trees use Type1 to Type3, and stone heads use only Type1.
    ''' </summary>
    Public Enum E_ObjectSubType
        OST_Type1 = 0
        OST_Type2 = 1
        OST_Type3 = 2
        OST_Type4 = 3
    End Enum


    ''' <summary>
    ''' One placed-object slot. X and Z keep the grid coordinates given to CreateObject, not the
    ''' world position. MeshSize is added to the sampled land height, and Free marks a slot that
    ''' GetFreeObjectID may hand out again.
    ''' </summary>
    Structure Objects_S
        Public ObjectType As E_ObjectType
        Public ObjectSubType As E_ObjectSubType

        Public Mesh As TVMesh
        Public Size As Integer
        Public X As Integer
        Public Z As Integer
        Public Free As Boolean
        Public MeshSize As Integer
        Public BaseScale As Single
        Public PointPos3D As TV_3DVECTOR
        Public StoneID As Integer
    End Structure


    ''' <summary>
    ''' The array starts with only index 0, which no method here fills. GetFreeObjectID grows it so
    ''' that the slots in use run from 1 to NumObj.
    ''' </summary>
    Public Obj(0) As Objects_S
    Public NumObj As Integer
    ''' <summary>
    ''' The renderer that supplies the scene factory, base path, shared object manager, land,
    ''' building and unit managers, and the error flag.
    ''' </summary>
    Dim Boss As cRenderer

    ''' <summary>
    ''' Boss must be set before LoadGameObjects, because loading reads Boss.Sx, Boss.BasePath and
    ''' Boss.oManager.
    ''' </summary>
    Public Sub New(ByVal myboss As cRenderer)
        Boss = myboss
        LoadGameObjects()
        Owner(0) = "B"
        Owner(1) = "R"
        Owner(2) = "Y"
        Owner(3) = "G"
    End Sub


    ''' <summary>
    ''' Creates 45 mesh builders, loads each one from the data folder under BasePath and registers
    ''' it under a short key for later lookups. The same tmp2 index joins a file to its key, so the
    ''' load lines and the AddObject lines must keep matching order.
    ''' </summary>
    Public Sub LoadGameObjects()
        Dim tmp2(44) As TVMesh

        Dim i As Integer
        For i = 0 To 44
            tmp2(i) = Boss.Sx.CreateMeshBuilder
        Next

        tmp2(0).LoadXFile(Boss.BasePath & "data\tree1.x")
        tmp2(1).LoadXFile(Boss.BasePath & "data\tree2.x")
        tmp2(2).LoadXFile(Boss.BasePath & "data\tree3.x")
        tmp2(3).LoadXFile(Boss.BasePath & "data\stonehead.x")
        tmp2(4).LoadXFile(Boss.BasePath & "data\special1.x")
        tmp2(5).LoadXFile(Boss.BasePath & "data\special2.x")
        tmp2(6).LoadXFile(Boss.BasePath & "data\special3.x")
        tmp2(7).LoadXFile(Boss.BasePath & "data\special4.x")
        tmp2(8).LoadXFile(Boss.BasePath & "data\special5.x")
        tmp2(9).LoadXFile(Boss.BasePath & "data\special6.x")
        tmp2(10).LoadXFile(Boss.BasePath & "data\vok.x")
        tmp2(11).LoadXFile(Boss.BasePath & "data\prison.x")
        tmp2(12).LoadXFile(Boss.BasePath & "data\bhut1.x")
        tmp2(13).LoadXFile(Boss.BasePath & "data\ghut1.x")
        tmp2(14).LoadXFile(Boss.BasePath & "data\rhut1.x")
        tmp2(15).LoadXFile(Boss.BasePath & "data\yhut1.x")
        tmp2(16).LoadXFile(Boss.BasePath & "data\btower.x")
        tmp2(17).LoadXFile(Boss.BasePath & "data\rtower.x")
        tmp2(18).LoadXFile(Boss.BasePath & "data\ytower.x")
        tmp2(19).LoadXFile(Boss.BasePath & "data\gtower.x")
        tmp2(20).LoadXFile(Boss.BasePath & "data\w_t_blue.x")
        tmp2(21).LoadXFile(Boss.BasePath & "data\w_t_red.x")
        tmp2(22).LoadXFile(Boss.BasePath & "data\w_t_yellow.x")
        tmp2(23).LoadXFile(Boss.BasePath & "data\w_t_green.x")
        tmp2(24).LoadXFile(Boss.BasePath & "data\f_t_blue.x")
        tmp2(25).LoadXFile(Boss.BasePath & "data\f_t_red.x")
        tmp2(26).LoadXFile(Boss.BasePath & "data\f_t_yellow.x")
        tmp2(27).LoadXFile(Boss.BasePath & "data\f_t_green.x")
        tmp2(28).LoadXFile(Boss.BasePath & "data\s_t_blue.x")
        tmp2(29).LoadXFile(Boss.BasePath & "data\s_t_red.x")
        tmp2(30).LoadXFile(Boss.BasePath & "data\s_t_yellow.x")
        tmp2(31).LoadXFile(Boss.BasePath & "data\s_t_green.x")
        tmp2(32).LoadXFile(Boss.BasePath & "data\t_t_blue.x")
        tmp2(33).LoadXFile(Boss.BasePath & "data\t_t_red.x")
        tmp2(34).LoadXFile(Boss.BasePath & "data\t_t_yellow.x")
        tmp2(35).LoadXFile(Boss.BasePath & "data\t_t_green.x")
        tmp2(36).LoadXFile(Boss.BasePath & "data\rssite.x")
        tmp2(37).LoadXFile(Boss.BasePath & "data\b_h_blue.x")
        tmp2(38).LoadXFile(Boss.BasePath & "data\b_h_red.x")
        tmp2(39).LoadXFile(Boss.BasePath & "data\b_h_yellow.x")
        tmp2(40).LoadXFile(Boss.BasePath & "data\b_h_green.x")
        tmp2(41).LoadXFile(Boss.BasePath & "data\h_h_blue.x")
        tmp2(42).LoadXFile(Boss.BasePath & "data\h_h_red.x")
        tmp2(43).LoadXFile(Boss.BasePath & "data\h_h_yellow.x")
        tmp2(44).LoadXFile(Boss.BasePath & "data\h_h_green.x")


        Boss.oManager.AddObject("Tree1", tmp2(0))
        Boss.oManager.AddObject("Tree2", tmp2(1))
        Boss.oManager.AddObject("Tree3", tmp2(2))
        Boss.oManager.AddObject("Stone1", tmp2(3))
        Boss.oManager.AddObject("Special1", tmp2(4))
        Boss.oManager.AddObject("Special2", tmp2(5))
        Boss.oManager.AddObject("Special3", tmp2(6))
        Boss.oManager.AddObject("Special4", tmp2(7))
        Boss.oManager.AddObject("Special5", tmp2(8))
        Boss.oManager.AddObject("Special6", tmp2(9))
        Boss.oManager.AddObject("Vault", tmp2(10))
        Boss.oManager.AddObject("Prison", tmp2(11))
        Boss.oManager.AddObject("H1B", tmp2(12))
        Boss.oManager.AddObject("H1G", tmp2(13))
        Boss.oManager.AddObject("H1R", tmp2(14))
        Boss.oManager.AddObject("H1Y", tmp2(15))
        Boss.oManager.AddObject("ToB", tmp2(16))
        Boss.oManager.AddObject("ToR", tmp2(17))
        Boss.oManager.AddObject("ToY", tmp2(18))
        Boss.oManager.AddObject("ToG", tmp2(19))
        Boss.oManager.AddObject("WTB", tmp2(20))
        Boss.oManager.AddObject("WTR", tmp2(21))
        Boss.oManager.AddObject("WTY", tmp2(22))
        Boss.oManager.AddObject("WTG", tmp2(23))
        Boss.oManager.AddObject("FWB", tmp2(24))
        Boss.oManager.AddObject("FWR", tmp2(25))
        Boss.oManager.AddObject("FWY", tmp2(26))
        Boss.oManager.AddObject("FWG", tmp2(27))
        Boss.oManager.AddObject("STB", tmp2(28))
        Boss.oManager.AddObject("STR", tmp2(29))
        Boss.oManager.AddObject("STY", tmp2(30))
        Boss.oManager.AddObject("STG", tmp2(31))
        Boss.oManager.AddObject("TEB", tmp2(32))
        Boss.oManager.AddObject("TER", tmp2(33))
        Boss.oManager.AddObject("TEY", tmp2(34))
        Boss.oManager.AddObject("TEG", tmp2(35))
        Boss.oManager.AddObject("RS", tmp2(36))
        Boss.oManager.AddObject("BHB", tmp2(37))
        Boss.oManager.AddObject("BHR", tmp2(38))
        Boss.oManager.AddObject("BHY", tmp2(39))
        Boss.oManager.AddObject("BHG", tmp2(40))
        Boss.oManager.AddObject("HHB", tmp2(41))
        Boss.oManager.AddObject("HHR", tmp2(42))
        Boss.oManager.AddObject("HHY", tmp2(43))
        Boss.oManager.AddObject("HHG", tmp2(44))


        ' This clears only the local array. AddObject stores each mesh reference in the object
        ' manager, which keeps the models alive for later duplication.
        For i = 0 To 44
            tmp2(i) = Nothing
        Next

    End Sub


    ''' <summary>
    ''' Destroys the mesh in each slot from 1 to NumObj and marks the slot free. Resetting NumObj to
    ''' 0 makes the next GetFreeObjectID start again at slot 1, and its ReDim Preserve then cuts the
    ''' array back to that size.
    ''' </summary>
    Public Sub FlushAllObjects()
        Dim i As Integer
        For i = 1 To NumObj
            If Not Obj(i).Mesh Is Nothing Then
                Obj(i).Mesh.Destroy()
                Obj(i).Mesh = Nothing
                Obj(i).Free = True
            End If
        Next
        NumObj = 0
    End Sub

    ''' <summary>
    ''' Scans the land records from 0 to UnitCount - 1. UnitID2 picks a category and UnitID the kind
    ''' within it: 5 gives trees and stone heads, 7 a tree or a fixed-owner unit, 2 buildings, and 1
    ''' units. Records that match no check are skipped.
    ''' </summary>
    Public Sub CreateObjectsInLevel()
        Dim i As Integer
        For i = 0 To Boss.Land.UnitCount - 1

            If Boss.Land.Unit(i).UnitID2 = 5 Then
                ' IDs 1, 5 and 6 give a Type1 tree and IDs 2 and 4 a Type2 tree, so no record here
                ' produces a Type3 tree. ID 9 gives a stone head with StoneID 0.
                If Boss.Land.Unit(i).UnitID = 1 Or Boss.Land.Unit(i).UnitID = 6 Or Boss.Land.Unit(i).UnitID = 5 Then CreateObject(E_ObjectType.OT_Tree, E_ObjectSubType.OST_Type1, Boss.Land.Unit(i).PositionX, Boss.Land.Unit(i).PositionY, Boss.Land.Unit(i).Direction)
                If Boss.Land.Unit(i).UnitID = 2 Or Boss.Land.Unit(i).UnitID = 4 Then CreateObject(E_ObjectType.OT_Tree, E_ObjectSubType.OST_Type2, Boss.Land.Unit(i).PositionX, Boss.Land.Unit(i).PositionY, Boss.Land.Unit(i).Direction)
                If Boss.Land.Unit(i).UnitID = 9 Then CreateObject(E_ObjectType.OT_StoneHead, E_ObjectSubType.OST_Type1, Boss.Land.Unit(i).PositionX, Boss.Land.Unit(i).PositionY, Boss.Land.Unit(i).Direction, 0)
            End If

            If Boss.Land.Unit(i).UnitID2 = 7 Then
                If Boss.Land.Unit(i).UnitID = 48 Then CreateObject(E_ObjectType.OT_Tree, E_ObjectSubType.OST_Type1, Boss.Land.Unit(i).PositionX, Boss.Land.Unit(i).PositionY, Boss.Land.Unit(i).Direction)
                ' Passes owner 8 as a fixed value instead of the record's UnitPlayer, as in the ID
                ' 1 case of category 1.
                If Boss.Land.Unit(i).UnitID = 54 Then Boss.UnitMgr.CreateUnit(cUnits.E_UnitTypes.U_TALBETEC, Boss.Land.Unit(i).PositionX, Boss.Land.Unit(i).PositionY, 8)
            End If

            If Boss.Land.Unit(i).UnitID2 = 2 Then
                ' Buildings take half the record's position minus 2, rounded by CInt to the
                ' nearest even integer on a .5 tie. PositionX 41 gives 18.5, which becomes 18, and
                ' 43 gives 19.5, which becomes 20.
                If Boss.Land.Unit(i).UnitID = 1 Then Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_SmallHut, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
                If Boss.Land.Unit(i).UnitID = 2 Then Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_MediumHut, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
                If Boss.Land.Unit(i).UnitID = 3 Then Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_LargeHut, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
                If Boss.Land.Unit(i).UnitID = 4 Then Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_Tower, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
                If Boss.Land.Unit(i).UnitID = 5 Then Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_Temple, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
                If Boss.Land.Unit(i).UnitID = 6 Then Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_SpyTrain, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
                If Boss.Land.Unit(i).UnitID = 7 Then Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_WTrain, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
                If Boss.Land.Unit(i).UnitID = 8 Then Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_FWTrain, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
                If Boss.Land.Unit(i).UnitID = 13 Then Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_BoatHut, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
                If Boss.Land.Unit(i).UnitID = 15 Then Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_BalloonHut, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
                If Boss.Land.Unit(i).UnitID = 18 Then Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_Valut, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
                If Boss.Land.Unit(i).UnitID = 19 Then Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_Prison, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
            End If

            If Boss.Land.Unit(i).UnitID2 = 1 Then
                If Boss.Land.Unit(i).UnitID = 7 Then
                    ' ID 7 creates two things from one record: a pillar building at the halved
                    ' grid position and a shaman unit at the full position.
                    Boss.BuildMgr.CreateBuilding(cBuildings.E_BuildingType.BT_RS_Pillars, CInt((Boss.Land.Unit(i).PositionX / 2) - 2), CInt((Boss.Land.Unit(i).PositionY / 2) - 2), Boss.Land.Unit(i).UnitPlayer, 0)
                    Boss.UnitMgr.CreateUnit(cUnits.E_UnitTypes.U_SHAMAN, Boss.Land.Unit(i).PositionX, Boss.Land.Unit(i).PositionY, Boss.Land.Unit(i).UnitPlayer)
                End If
                If Boss.Land.Unit(i).UnitID = 2 Then Boss.UnitMgr.CreateUnit(cUnits.E_UnitTypes.U_BRAVE, Boss.Land.Unit(i).PositionX, Boss.Land.Unit(i).PositionY, Boss.Land.Unit(i).UnitPlayer)
                If Boss.Land.Unit(i).UnitID = 3 Then Boss.UnitMgr.CreateUnit(cUnits.E_UnitTypes.U_WARRIOR, Boss.Land.Unit(i).PositionX, Boss.Land.Unit(i).PositionY, Boss.Land.Unit(i).UnitPlayer)
                If Boss.Land.Unit(i).UnitID = 4 Then Boss.UnitMgr.CreateUnit(cUnits.E_UnitTypes.U_PRIEST, Boss.Land.Unit(i).PositionX, Boss.Land.Unit(i).PositionY, Boss.Land.Unit(i).UnitPlayer)
                If Boss.Land.Unit(i).UnitID = 5 Then Boss.UnitMgr.CreateUnit(cUnits.E_UnitTypes.U_SPY, Boss.Land.Unit(i).PositionX, Boss.Land.Unit(i).PositionY, Boss.Land.Unit(i).UnitPlayer)
                If Boss.Land.Unit(i).UnitID = 6 Then Boss.UnitMgr.CreateUnit(cUnits.E_UnitTypes.U_FIREWARRIOR, Boss.Land.Unit(i).PositionX, Boss.Land.Unit(i).PositionY, Boss.Land.Unit(i).UnitPlayer)
                If Boss.Land.Unit(i).UnitID = 1 Then Boss.UnitMgr.CreateUnit(cUnits.E_UnitTypes.U_TALBETEC, Boss.Land.Unit(i).PositionX, Boss.Land.Unit(i).PositionY, 8)
            End If


        Next


    End Sub


    ''' <summary>
    ''' Takes a slot, marks it used and puts in a plain mesh builder so that every type has a mesh
    ''' for the shared steps. A matching type then swaps in its own model, and the slot is named,
    ''' culled, lit, placed and rotated. If any step throws, the Catch shows the type and grid
    ''' position and sets Boss.ErrorHappened instead of passing the exception on.
    ''' </summary>
    Public Sub CreateObject(ByVal ObjType As E_ObjectType, ByVal ObjSubType As E_ObjectSubType, ByVal X As Integer, ByVal Z As Integer, ByVal Rotation As Integer, Optional ByVal StoneID As Integer = -1)
        Try
            Dim tmp As Integer
            tmp = GetFreeObjectID()
            Obj(tmp).Free = False
            Dim Plain As TVMesh = Boss.Sx.CreateMeshBuilder
            Obj(tmp).Mesh = Plain


            If ObjType = E_ObjectType.OT_Tree Then
                If ObjSubType = E_ObjectSubType.OST_Type1 Then
                    ' GetObject already returns a duplicate, and this duplicates it again, so the
                    ' registered model is never placed itself. An unknown key makes GetObject
                    ' return Nothing, and the call throws into the Catch below.
                    Obj(tmp).Mesh = Boss.oManager.GetObject("Tree1").Duplicate
                    Obj(tmp).MeshSize = 0 ' needs to be 1000 for T_Building!
                    Obj(tmp).Mesh.SetScale(575, 575, 575)
                    Obj(tmp).BaseScale = 0.016 * 10
                End If
                If ObjSubType = E_ObjectSubType.OST_Type3 Then
                    Obj(tmp).Mesh = Boss.oManager.GetObject("Tree3").Duplicate
                    Obj(tmp).MeshSize = 0 ' needs to be 1000 for T_Building!
                    Obj(tmp).Mesh.SetScale(575, 575, 575)
                    Obj(tmp).BaseScale = 0.016 * 10
                End If
                If ObjSubType = E_ObjectSubType.OST_Type2 Then
                    Obj(tmp).Mesh = Boss.oManager.GetObject("Tree2").Duplicate
                    Obj(tmp).MeshSize = 0 ' needs to be 1000 for T_Building!
                    Obj(tmp).Mesh.SetScale(576, 576, 576)
                    Obj(tmp).BaseScale = 0.016 * 10
                End If
            End If

            ' Only stone heads store StoneID. The rotation set here is overwritten by the shared
            ' SetRotation below, which uses Rotation * 0.6.
            If ObjType = E_ObjectType.OT_StoneHead Then
                If ObjSubType = E_ObjectSubType.OST_Type1 Then
                    Obj(tmp).Mesh = Boss.oManager.GetObject("Stone1").Duplicate
                    Obj(tmp).Mesh.SetScale(332.3, 332.3, 332.3)
                    Obj(tmp).Mesh.SetRotation(0, Rotation, 0)
                    Obj(tmp).ObjectType = ObjType
                    Obj(tmp).ObjectSubType = ObjSubType
                    Obj(tmp).X = X
                    Obj(tmp).Z = Z
                    Obj(tmp).StoneID = StoneID
                End If
            End If

            If ObjType = E_ObjectType.OT_WoodPile Then
                ' This uses the result of GetObject without a further Duplicate. Unlike the tree
                ' models, the mesh's height offset and base scale are both 5.
                Obj(tmp).Mesh = Boss.oManager.GetObject("Woodpile")
                Obj(tmp).MeshSize = 0
                Obj(tmp).Mesh.SetScale(5, 5, 5)
                Obj(tmp).BaseScale = 5
            End If
            ' A type with a model replaced the plain builder, which is then destroyed.
            If Obj(tmp).Mesh IsNot Plain Then Plain.Destroy()

            ' The slot number makes the name unique among live slots, and a reused slot gets the
            ' same name again.
            Obj(tmp).Mesh.SetMeshName("O" & tmp)
            Obj(tmp).Mesh.SetCullMode(CONST_TV_CULLING.TV_BACK_CULL)
            Obj(tmp).Mesh.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
            ' The world X is mirrored against the land width, and each grid step is 16 units. X 10
            ' and Z 20 give world X = width + 470 - 160 and world Z = 320, with the height sampled
            ' at that same point and raised by MeshSize.
            Obj(tmp).Mesh.SetPosition((Boss.Land.Lx.GetLandRealWidth + 470) - (X * 16), (Boss.Land.Lx.GetHeight((Boss.Land.Lx.GetLandRealWidth + 470) - (X * 16), Z * 16) + Obj(tmp).MeshSize), Z * 16)
            ' A stored Rotation of 100 becomes a Y rotation of 60.
            Obj(tmp).Mesh.SetRotation(0, Rotation * 0.6, 0)
            Obj(tmp).ObjectType = ObjType
            Obj(tmp).ObjectSubType = ObjSubType

            Obj(tmp).X = X
            Obj(tmp).Z = Z

            ' Every created object gets Size 10000, whatever its type.
            Obj(tmp).Size = 10000
        Catch ex As Exception
            MsgBox("An error happened trying to create an object: object type: " & ObjType.ToString & " At Position: X, " & X & " Z, " & Z)
            Boss.ErrorHappened = True
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first slot from 1 to NumObj whose Free is True. Otherwise it adds one slot and
    ''' returns it: with NumObj 3 and no free slot, NumObj becomes 4, the array spans 0 to 4, and
    ''' the result is 4.
    ''' </summary>
    Public Function GetFreeObjectID() As Integer

        Dim i As Integer
        For i = 1 To NumObj
            If Obj(i).Free Then
                GetFreeObjectID = i
                Exit Function
            End If
        Next

        NumObj += 1
        ReDim Preserve Obj(NumObj)

        GetFreeObjectID = NumObj

    End Function

    ''' <summary>
    ''' Works from each mesh's current world position, not from the stored X and Z. Dividing by 32
    ''' gives step units, which keep any fraction. An offset of 1 adds one step, 2 subtracts one,
    ''' and any other value leaves that axis alone. For example, x 320 becomes 10, OffsetX 2 makes
    ''' it 9, and the mesh is set back at 288. The height is sampled again at the new point without
    ''' MeshSize.
    ''' </summary>
    Public Sub OffsetObjectPoints(ByVal OffsetX As Integer, ByVal OffsetZ As Integer)

        Dim i As Integer
        Dim tmp As TV_3DVECTOR
        For i = 1 To NumObj
            If Not Obj(i).Mesh Is Nothing Then
                tmp = Obj(i).Mesh.GetPosition

                tmp.x = tmp.x / 32
                tmp.z = tmp.z / 32

                If OffsetX = 1 Then tmp.x = tmp.x + 1
                If OffsetX = 2 Then tmp.x = tmp.x - 1

                If OffsetZ = 1 Then tmp.z = tmp.z + 1
                If OffsetZ = 2 Then tmp.z = tmp.z - 1

                ' Positions wrap inside 0 to 128, as the land does. Stepping to 128 lands on 0, and
                ' stepping below 0 lands on 127.
                If tmp.x >= 128 Then tmp.x -= 128
                If tmp.x < 0 Then tmp.x += 128
                If tmp.z >= 128 Then tmp.z -= 128
                If tmp.z < 0 Then tmp.z += 128


                Obj(i).Mesh.SetPosition(tmp.x * 32, Boss.Land.Lx.GetHeight(tmp.x * 32, tmp.z * 32), tmp.z * 32)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Walks every index after slot 0 and renders each slot not marked Free. Flushed slots are
    ''' marked Free and have no mesh, so they are skipped.
    ''' </summary>
    Public Sub render()
        Dim i As Integer

        For i = 1 To Obj.Length - 1
            If Not Obj(i).Free Then Obj(i).Mesh.Render()
        Next


    End Sub

End Class
