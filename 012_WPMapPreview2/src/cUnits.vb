' Keeps a growable, 1-based array of unit billboards standing on the land owned by a cRenderer.
' The constructor loads the wild unit's texture and six unit textures for each of the four owners
' in Boss.Objs.Owner, and CreateUnit looks them up by the same names. GetFreeUnitID hands out
' slots for CreateUnit, Render draws the slots in use, OffsetUnitPoints steps every unit one cell
' across the wrapping land, and FlushAllUnits destroys all meshes and resets the count.
Imports MTV3D65
Public Class cUnits
    ''' <summary>
    ''' Highest slot index handed out; every loop runs from 1 to this, so element 0 of Unit is never
    ''' used.
    ''' </summary>
    Public NumberOfUnits As Integer
    Public Unit() As Unit_S
    Dim Boss As cRenderer
    Public SX, SZ As Integer
    Private t2d As TVScreen2DImmediate = New TVScreen2DImmediate
    Sub New(ByVal myboss As cRenderer)
        Boss = myboss
        Boss.Tx.LoadTexture(Boss.BasePath + "data\wild.bmp", "Talbetec", 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)

        ' Owners 0 to 3 only; the names built here must match the strings that CreateUnit passes
        ' to GetTex.
        For l = 0 To 3
            Boss.Tx.LoadTexture(Boss.BasePath + "data\fw_" & Boss.Objs.Owner(l) & ".bmp", "Firewarrior_" & Boss.Objs.Owner(l), 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)
            Boss.Tx.LoadTexture(Boss.BasePath + "data\brave_" & Boss.Objs.Owner(l) & ".bmp", "Brave_" & Boss.Objs.Owner(l), 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)
            Boss.Tx.LoadTexture(Boss.BasePath + "data\warrior_" & Boss.Objs.Owner(l) & ".bmp", "Warrior_" & Boss.Objs.Owner(l), 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)
            Boss.Tx.LoadTexture(Boss.BasePath + "data\priest_" & Boss.Objs.Owner(l) & ".bmp", "Priest_" & Boss.Objs.Owner(l), 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)
            Boss.Tx.LoadTexture(Boss.BasePath + "data\spy_" & Boss.Objs.Owner(l) & ".bmp", "Spy_" & Boss.Objs.Owner(l), 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)
            Boss.Tx.LoadTexture(Boss.BasePath + "data\shaman_" & Boss.Objs.Owner(l) & ".bmp", "Shaman_" & Boss.Objs.Owner(l), 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)

        Next

    End Sub

    ''' <summary>
    ''' An offset of 1 moves one cell forward on that axis, 2 moves one cell back, and any other
    ''' value leaves that axis unchanged.
    ''' </summary>
    Public Sub OffsetUnitPoints(ByVal OffsetX As Integer, ByVal OffsetZ As Integer)
        For C = 1 To NumberOfUnits
            Dim Check As TV_3DVECTOR
            If Not Unit(C).Mesh Is Nothing Then
                Check = Unit(C).Mesh.GetPosition
                ' World positions are read as cells of 32, e.g. x 320 is cell 10, and with OffsetX
                ' 1 it becomes cell 11, placed at 352.
                Check.x = Check.x / 32
                Check.z = Check.z / 32
                If OffsetX = 1 Then Check.x = Check.x + 1
                If OffsetX = 2 Then Check.x = Check.x - 1
                If OffsetZ = 1 Then Check.z = Check.z + 1
                If OffsetZ = 2 Then Check.z = Check.z - 1
                ' Cells wrap within 0 to 128, as the land does, so stepping to 128 lands on 0 and
                ' stepping below 0 lands on 127.
                If Check.x >= 128 Then Check.x -= 128
                If Check.x < 0 Then Check.x += 128
                If Check.z >= 128 Then Check.z -= 128
                If Check.z < 0 Then Check.z += 128
                ' The height is sampled again at the new spot so the unit keeps standing on the
                ' terrain.
                Unit(C).Mesh.SetPosition(Check.x * 32, Boss.Land.Lx.GetHeight(Check.x * 32, Check.z * 32), Check.z * 32)
            End If
        Next
    End Sub
    Public Sub FlushAllUnits()
        For C = 1 To NumberOfUnits
            If Not Unit(C).Mesh Is Nothing Then
                Unit(C).Mesh.Destroy()
                Unit(C).Mesh = Nothing
                Unit(C).Free = True
            End If
        Next
        ' With the count at 0, the next GetFreeUnitID grows from slot 1 again and overwrites the
        ' old entries.
        NumberOfUnits = 0
    End Sub


    ''' <summary>
    ''' Player IDs above 3 create nothing unless the unit is the wild type; a failure shows a
    ''' message and sets Boss.ErrorHappened instead of throwing.
    ''' </summary>
    Public Function CreateUnit(ByVal UType As E_UnitTypes, ByVal X As Integer, ByVal Z As Integer, ByVal PlayerID As Integer) As Integer
        Dim UTex As Integer
        Try
            If PlayerID <= 3 Or UType = E_UnitTypes.U_TALBETEC Then

                Dim ID As Integer = GetFreeUnitID()
                Unit(ID).Free = False

                ' Each type maps to one texture; types with no line here (ice warrior, mage,
                ' S_AOD) keep UTex at 0.
                If UType = E_UnitTypes.U_TALBETEC Then UTex = Boss.TG.GetTex("Talbetec")
                If UType = E_UnitTypes.U_FIREWARRIOR Then UTex = Boss.TG.GetTex("Firewarrior_" & Boss.Objs.Owner(PlayerID))
                If UType = E_UnitTypes.U_BRAVE Then UTex = Boss.TG.GetTex("Brave_" & Boss.Objs.Owner(PlayerID))
                If UType = E_UnitTypes.U_WARRIOR Then UTex = Boss.TG.GetTex("Warrior_" & Boss.Objs.Owner(PlayerID))
                If UType = E_UnitTypes.U_PRIEST Then UTex = Boss.TG.GetTex("Priest_" & Boss.Objs.Owner(PlayerID))
                If UType = E_UnitTypes.U_SPY Then UTex = Boss.TG.GetTex("Spy_" & Boss.Objs.Owner(PlayerID))
                If UType = E_UnitTypes.U_SHAMAN Then UTex = Boss.TG.GetTex("Shaman_" & Boss.Objs.Owner(PlayerID))

                ' X is mirrored from the land's far edge at 16 per cell, so X 10 gives the real
                ' width plus 380; the height is sampled where the billboard stands.
                Unit(ID).Mesh = Boss.Sx.CreateBillboard(UTex, Boss.Land.Lx.GetLandRealWidth + 540 - X * 16, Boss.Land.Lx.GetHeight(Boss.Land.Lx.GetLandRealWidth + 540 - X * 16, Z * 16 + 64), Z * 16 + 64, 64, 64, "U " & ID)
                Unit(ID).Mesh.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
                Unit(ID).Mesh.SetCullMode(CONST_TV_CULLING.TV_BACK_CULL)
                Unit(ID).PlayerID = PlayerID

            End If
        Catch ex As Exception
            MsgBox("An error happened trying to create a unit: " & "Unit type: " & UType.ToString & " At Position: X, " & X & " Z, " & Z)
            Boss.ErrorHappened = True
        End Try

    End Function
    ''' <summary>
    ''' Slots with Free set are skipped, so freed slots inside the range are not drawn.
    ''' </summary>
    Public Sub Render()
        For C = 1 To NumberOfUnits
            If Unit(C).Free = False Then
                Unit(C).Mesh.Render()
            End If
        Next
    End Sub
    ''' <summary>
    ''' First fit: returns the lowest free slot up to NumberOfUnits, e.g. with three slots and slot
    ''' 2 free it returns 2; with none free it grows to four and returns 4.
    ''' </summary>
    Public Function GetFreeUnitID() As Integer
        For C = 1 To NumberOfUnits
            If Unit(C).Free = True Then Return C
        Next
        NumberOfUnits = NumberOfUnits + 1
        ' The Preserve keeps existing slots; the new slot starts with Free False and no mesh.
        ReDim Preserve Unit(NumberOfUnits)
        Return NumberOfUnits
    End Function
    Enum E_UnitTypes As Integer
        U_BRAVE = 1
        U_SHAMAN = 2
        U_WARRIOR = 3
        U_FIREWARRIOR = 4
        U_ICEWARRIOR = 5
        U_SPY = 6
        U_PRIEST = 7
        U_MAGE = 8
        S_AOD = 9
        U_TALBETEC = 10
    End Enum
    ''' <summary>
    ''' One array slot; Free marks it as reusable by GetFreeUnitID.
    ''' </summary>
    Structure Unit_S
        Dim Free As Boolean
        Dim Mesh As TVMesh
        Dim UnitType As E_UnitTypes
        Dim PlayerID As Integer
    End Structure
End Class
