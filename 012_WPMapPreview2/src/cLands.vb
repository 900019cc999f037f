' Keeps a 128 by 128 height grid for a map preview and drives a landscape and a water mesh from
' it. The constructor builds the terrain, reads a static base curve into MapBase, and lays a water
' grid 4 units above that base. LoadMap reads a map's 16-bit heights into Map and its unit records
' into Unit. OffsetLandPoints then copies Map into MapOfs, shifted by the wrapping scroll offsets
' SX and SZ, and recomputes every height. Grid cell (X, Z) sits at world position (X * 32, Z *
' 32).
Imports MTV3D65
Imports System.IO

Public Class cLands
    ' Abstracting landscape functions.

    Public Structure Units
        ''' <summary>
        ''' One unit record as read by LoadMap: nine single bytes in file order followed by 46 bytes
        ''' in ExtraInfo, 55 bytes in all.
        ''' </summary>
        Public UnitID As Byte
        Public UnitID2 As Byte
        Public UnitPlayer As Byte
        Public Extra1 As Byte
        Public PositionY As Byte
        Public Extra2 As Byte
        Public PositionX As Byte
        Public Extra3 As Byte
        Public Direction As Byte
        Public ExtraInfo() As Byte
    End Structure

    Public Lx As TVLandscape
    ''' <summary>
    ''' Scroll offsets in grid cells; OffsetLandPoints keeps them in 0 to 127 and FlushLand resets
    ''' them to 0.
    ''' </summary>
    Public SX As Integer, SZ As Integer
    Public Unit() As Units
    Public UnitCount As Integer
    Public Loaded As Boolean
    ''' <summary>
    ''' Map holds the loaded map's heights, MapOfs the same values after the scroll shift, and
    ''' MapBase the base curve added to both.
    ''' </summary>
    Dim Map(127, 127) As Integer
    Dim MapOfs(127, 127) As Integer
    Dim MapBase(127, 127) As Integer

    Dim Water As TVMesh
    Dim LandMat As Integer
    Dim Boss As cRenderer

    Public Sub FlushLand()
        ' Unit is left with one default slot while UnitCount is 0, so the ReDim Preserve in
        ' LoadMap begins writing at index 0.
        ReDim Unit(0)
        UnitCount = 0
        SX = 0
        SZ = 0
    End Sub

    Public Sub New(ByVal myboss As cRenderer)
        Dim i As Integer, j As Integer
        Dim X As Single, Z As Single
        Dim d1 As Single, d2 As Single, d3 As Single
        Dim d4 As Single, tu As Single, tv As Single, tw As Single
        Dim texW As Integer, texH As Integer

        ' Set reference
        Boss = myboss

        ' Set class variables
        Lx = New TVLandscape
        ' SetupLandscape replaces Lx with the scene's landscape and sets LandMat, and
        ' InitBaseMatrix fills MapBase. Both must run before the water grid below, which reads the
        ' landscape size, LandMat and MapBase.
        Loaded = False

        ' Setup landscape
        SetupLandscape()

        ' Initialize the static base of the landscape matrix
        InitBaseMatrix()

        ' Texture handles
        Dim idTexWater As Integer = Boss.Tx.LoadTexture(Boss.BasePath & "Textures\wx.jpg", "Water")
        ' The land texture is repeated 10 times in each direction by SetTextureScale.
        Dim idTexLand1 As Integer = Boss.Tx.LoadTexture(Boss.BasePath & "Textures\Texture1.jpg", "Land")

        ' Apply texture to landscape
        Lx.SetTexture(idTexLand1)
        Lx.SetTextureScale(10, 10)

        ' Creating water grid
        Water = Boss.Sx.CreateMeshBuilder("Water")
        ' The grid spans the landscape's full real width and height, starting at the origin.
        Water.AddFloorGrid(0, 0, 0, Lx.GetLandRealWidth(), Lx.GetLandRealHeight(), 4, 4, 4)
        Water.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
        Water.SetMaterial(LandMat)

        i = Water.GetVertexCount()
        Dim Current As Integer = 0
        Dim Vertex As TV_3DVECTOR

        For Current = 0 To i - 1
            ' The Y argument is the literal 0, so the old height is not read back; X, Z, the
            ' normal and the texture values are kept as they were.
            Water.GetVertex(Current, X, 0, Z, d1, d2, d3, d4, tu, tv, tw, texW)
            Vertex.x = X
            Vertex.z = Z
            ' X and Z are world coordinates here; for example, X = 1000 uses cell 1000 / 32 =
            ' 31.25, which rounds to 31.
            Vertex.y = GetLandBaseHeight(X, Z)
            Water.SetVertex(Current, X, Vertex.y + 4, Z, d1, d2, d3, d4, tu, tv, tw, texW)
        Next

        ' Set water texture and enable texture modification
        Water.SetTexture(idTexWater)
        Water.SetTextureModEnable(True)
    End Sub

    Public Sub InitBaseMatrix()
        Dim inputFile As StreamReader
        ' Expects 128 * 128 = 16384 lines of "x z value". The height is applied from cell (ZX,
        ' XX), so the lines must run in that loop order. A value of 100 gives 100 / 5 + 3 = 23.
        inputFile = New StreamReader(Boss.BasePath & "\curve.dat")
        Dim Fields() As String ' Every element in the line
        Dim TextLine As String 'Holds one line of text at a time
        Dim ZX As Integer
        Dim XX As Integer
        For ZX = 0 To 127
            For XX = 0 To 127
                TextLine = inputFile.ReadLine

                Fields = Split(TextLine, " ")
                ' Any line that does not split into exactly three space-separated fields stops the
                ' load.
                If Fields.Length = 3 Then
                    MapBase(Val(Fields(0)), Val(Fields(1))) = Val(Fields(2))                ' place value into the correct Business Block
                    SetLandHeight(ZX, XX, ((MapBase(ZX, XX) / 5) + 3))
                Else
                    MsgBox("There i an error with file previewdata/curve.dat" & vbCrLf & vbCrLf & "try running the clientrepair.exe or get it from: " & vbCr & vbCrLf & "http://downloads.example/updates/files/")
                    Boss.ErrorHappened = True
                    inputFile.Close()
                    ' Exits before FlushHeightChanges, so the heights already set in this loop are
                    ' not flushed here.
                    Exit Sub
                End If
            Next
        Next
        ' Apply height changes
        Lx.FlushHeightChanges()
        inputFile.Close()
    End Sub

    Public Sub LoadMap(ByVal FileName As String)
        Dim fs As New IO.FileStream(FileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)
        Try
            Dim ZX, XX, Slot As Integer
            ' The file starts with 128 rows of 128 Int16 values. Rows are filled from ZX = 127
            ' down to 0, so the file's first row becomes row 127.
            For ZX = 127 To 0 Step -1
                For XX = 0 To 127
                    Map(ZX, XX) = br.ReadInt16

                Next

            Next


            For ZX = 127 To 0 Step -1
                For XX = 0 To 127

                    ' Set the height of the landscape
                    If Map(ZX, XX) = 0 Then
                        ' A zero height becomes -36 and is written back into Map, so
                        ' OffsetLandPoints later takes its non-positive branch for that cell and
                        ' sinks it 36 below the base. Other values are scaled: 600 over a base of
                        ' 23 gives 600 / 6 + 3 + 23 = 126.
                        Map(ZX, XX) = -36
                        SetLandHeight(ZX, XX, (Map(ZX, XX) + MapBase(ZX, XX)))
                    Else
                        SetLandHeight(ZX, XX, ((Map(ZX, XX) / 6) + 3 + MapBase(ZX, XX)))
                    End If

                Next
            Next
            Lx.FlushHeightChanges()


            ' Unit records start at this fixed byte offset, whatever the height data before it
            ' contained.
            fs.Seek(81987, IO.SeekOrigin.Begin)

            'for the units we set up the main unit as the first part of the Unit() array
            Dim anid As Byte
            For Slot = 0 To 1023
                ' A zero first byte marks an empty slot and consumes only that byte; a non-zero
                ' byte is followed by 54 more bytes read into the record.
                anid = br.ReadByte
                If Not anid = 0 Then
                    ' Unit grows by one element per record found, so once a record is read its
                    ' last index is UnitCount - 1.
                    ReDim Preserve Unit(UnitCount)
                    Unit(UnitCount).UnitID = anid
                    Unit(UnitCount).UnitID2 = br.ReadByte
                    Unit(UnitCount).UnitPlayer = br.ReadByte
                    Unit(UnitCount).Extra1 = br.ReadByte
                    Unit(UnitCount).PositionY = br.ReadByte
                    Unit(UnitCount).Extra2 = br.ReadByte
                    Unit(UnitCount).PositionX = br.ReadByte
                    Unit(UnitCount).Extra3 = br.ReadByte
                    Unit(UnitCount).Direction = br.ReadByte
                    ReDim Unit(UnitCount).ExtraInfo(45)
                    For InfoIndex As Integer = 0 To 45
                        Unit(UnitCount).ExtraInfo(InfoIndex) = br.ReadByte
                    Next
                    UnitCount += 1
                End If
            Next
            ' Set only after every read has succeeded; Run draws nothing until it is True.
            Loaded = True
            br.Close()
            fs.Close()
        Catch ex As Exception
            ' A file too short for these reads ends here through the reader's end-of-stream
            ' exception; Loaded stays False and ErrorHappened is raised.
            MsgBox("There is an error with the map you tried to load, perhaps a corrupted map.")
            Boss.ErrorHappened = True
            br.Close()
            Exit Sub
        End Try

    End Sub

    Private Sub SetupLandscape()
        Try
            ' Create landscape
            Lx = Boss.Sx.CreateLandscape("Land")
            Lx.DeleteAll()
            Lx.CreateEmptyTerrain(CONST_TV_LANDSCAPE_PRECISION.TV_PRECISION_BEST, 14, 14, 0, 0, 0)
            Lx.SetAffineLevel(CONST_TV_LANDSCAPE_AFFINE.TV_AFFINE_HIGH)

            ' Modify landscape material
            With Boss.Mx
                ' LandMat is also used by the water mesh that the constructor builds after this
                ' method returns.
                LandMat = .CreateMaterial("landscape")
                .SetAmbient(LandMat, 0.09, 0.09, 0.09, 1.0)
                .SetDiffuse(LandMat, 0.4, 0.4, 0.4, 1.0)
                .SetEmissive(LandMat, 0.0, 0.0, 0.0, 1.0)
                .SetSpecular(LandMat, 0.0, 0.0, 0.0, 1.0)
            End With
            Lx.SetMaterial(LandMat)
            Lx.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)

            ' Set camera position
            Boss.Cx.SetViewFrustum(60, 19000)
            ' cRenderer creates the clouds after this constructor has run, so they are centred on
            ' this camera position.
            Boss.Cx.SetPosition(1792, 350, -280)
            Boss.Cx.SetRotation(0.4, 0, 0)
        Catch ex As Exception
            MsgBox("An error happened while trying to create the landscape. " & ex.Message)
            Boss.ErrorHappened = True
        End Try

    End Sub

    Public Sub Render()
        ' Render land and water
        Lx.Render()
        Water.Render()
    End Sub

    Public Sub OffsetTexts(ByVal x As Single, ByVal z As Single)
        Water.SetTextureModTranslationScale(x, z)
    End Sub

    ''' <summary>
    ''' SX and SZ stay within 0 to 127, e.g. -1 becomes 127 and 128 becomes 0. Indices wrap with
    ''' period 128: SX = 5 and DX = 126 give 131, and 131 Mod 128 = 3.
    ''' </summary>
    Public Sub OffsetLandPoints(ByVal OffsetX As Integer, ByVal OffsetZ As Integer)
        ' Given a flag of movement, displace the environment grid
        Dim DX As Integer, DZ As Integer
        Dim XX As Integer, ZX As Integer


        ' Code 1 moves the offset forward and 2 moves it back; any other value, such as 0, leaves
        ' it unchanged.
        If OffsetX = 1 Then SX = SX + 1
        If OffsetX = 2 Then SX = SX - 1
        If OffsetZ = 1 Then SZ = SZ + 1
        If OffsetZ = 2 Then SZ = SZ - 1
        If SX < 0 Then SX += 128
        If SZ < 0 Then SZ += 128
        If SX > 127 Then SX -= 128
        If SZ > 127 Then SZ -= 128
        For DX = 0 To 127
            For DZ = 0 To 127
                XX = SX + DX
                ZX = SZ + DZ
                ' Mod keeps the shifted index inside the grid, so Map cell (DX, DZ) lands at ((SX
                ' + DX) Mod 128, (SZ + DZ) Mod 128).
                XX = XX Mod 128
                ZX = ZX Mod 128
                MapOfs(XX, ZX) = Map(DX, DZ)
                ' Same height rules as LoadMap: positive values are divided by 6 and raised by 3,
                ' while others, such as the -36 left by LoadMap, are added to the base unchanged.
                If MapOfs(XX, ZX) > 0 Then
                    SetLandHeight(XX, ZX, ((MapOfs(XX, ZX) / 6) + 3 + MapBase(XX, ZX)))
                Else
                    SetLandHeight(XX, ZX, (MapOfs(XX, ZX) + MapBase(XX, ZX)))
                End If

            Next
        Next
        ' A single flush, after all 16384 cells are set, applies the whole shift at once.
        Lx.FlushHeightChanges()

        ' Offset water texture
        If OffsetX = 1 Then
            ' Each OffsetTexts call sets the whole translation, so a Z move in the same call
            ' replaces the value set for an X move. With a tick count of 5000 the amount is 0.1 *
            ' 10 = 1.0.
            OffsetTexts(-0.1 * (Boss.Ex.TickCount() * 0.002), 0)
        ElseIf OffsetX = 2 Then
            OffsetTexts(0.1 * (Boss.Ex.TickCount() * 0.002), 0)
        End If
        If OffsetZ = 1 Then
            OffsetTexts(0, -0.1 * (Boss.Ex.TickCount() * 0.002))
        ElseIf OffsetZ = 2 Then
            OffsetTexts(0, 0.1 * (Boss.Ex.TickCount() * 0.002))
        End If
    End Sub

    Public Function GetLandHeight(ByVal X As Integer, ByVal Z As Integer) As Integer
        ' Converts grid cells to world coordinates; for example, cell (3, 5) samples world point
        ' (96, 160).
        Return Lx.GetHeight(X * 32, Z * 32)
    End Function

    Public Function GetLandBaseHeight(ByVal X As Integer, ByVal Z As Integer) As Integer
        'Returns the base height of the landscape
        If X / 32 < 126 And Z / 32 < 126 Then
            ' The division rounds to the nearest cell. Points at cell 126 or beyond return 70000,
            ' so water vertices there are raised to 70004.
            Return MapBase(X / 32, Z / 32)
        Else
            Return 70000
        End If
    End Function

    Public Sub SetLandHeight(ByVal X As Integer, ByVal Z As Integer, ByVal NewHeight As Single)
        ' Each caller in this class follows a complete loop of these calls with
        ' FlushHeightChanges.
        Lx.SetHeight(X * 32, Z * 32, NewHeight, True, True)
    End Sub
End Class
