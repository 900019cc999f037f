' Owns the 3D engine objects and the preview's managers, builds them in a fixed order and drives
' each frame. The constructor initialises the engine in the given window, then creates the
' atmosphere, objects, buildings, units and land, and finally the clouds, which read the camera
' position set by the land. LoadMap clears everything, loads the file and scrolls all four
' managers by the same step. Run, called repeatedly by the host, handles keys and draws one frame
' while a map is loaded and no error has been flagged.
Imports MTV3D65

Public Class cRenderer
    ' Main renderer contaioner

    ' Active path of the viewer for textures and models
    Public BasePath As String = Application.StartupPath & "\previewdata\"

    ' The engine itself
    Public Ex As TVEngine
    Public Cx As TVCamera
    Public Sx As TVScene
    Public TG As TVGlobals
    Public Tx As TVTextureFactory
    Public Mx As TVMaterialFactory
    Public Px As TVLightEngine
    Public Ix As TVInputEngine

    ' Other stuff
    Public AR As cAtmosphere
    Public oManager As New ObjectManager
    Public Land As cLands
    Public Objs As cObjects
    Public BuildMgr As cBuildings
    Public UnitMgr As cUnits
    ''' <summary>
    ''' Set by any component on failure; Run stops drawing while it is True, and nothing in this
    ''' class clears it.
    ''' </summary>
    Public ErrorHappened As Boolean = False

    Private R As Boolean = True
    Private Odd As Boolean

    ' On creation initiate all classes so they are ready for use
    Public Sub New(ByVal VP As IntPtr)        ' Form needs to be sent to pick it up.
        ' Create engine and input
        Ex = New TVEngine
        Cx = New TVCamera
        Sx = New TVScene
        Tx = New TVTextureFactory
        Px = New TVLightEngine
        Ix = New TVInputEngine
        Mx = New TVMaterialFactory
        TG = New TVGlobals


        ' Runs before any manager is built, because their constructors load textures and create
        ' lights and materials through these objects.
        InitEngine(VP)

        AR = New cAtmosphere(Me)

        Objs = New cObjects(Me)
        BuildMgr = New cBuildings(Me)
        UnitMgr = New cUnits(Me)

        Land = New cLands(Me)


        ' Called last so the clouds are placed at the camera position that cLands set in its
        ' constructor.
        AR.CreateCloud()

    End Sub

    Private Sub InpUpdate()

        ' A takes precedence over D, and S over W, through ElseIf. Each accepted key moves the
        ' land, objects, buildings and units by the same code so they stay aligned. Run calls this
        ' once per frame, so a held key shifts the view one cell per frame.
        If Ix.IsKeyPressed(CONST_TV_KEY.TV_KEY_A) Then
            Land.OffsetLandPoints(1, 0)
            Objs.OffsetObjectPoints(1, 0)
            BuildMgr.OffsetBuildingPoints(1, 0)
            UnitMgr.OffsetUnitPoints(1, 0)
        ElseIf Ix.IsKeyPressed(CONST_TV_KEY.TV_KEY_D) Then
            Land.OffsetLandPoints(2, 0)
            Objs.OffsetObjectPoints(2, 0)
            BuildMgr.OffsetBuildingPoints(2, 0)
            UnitMgr.OffsetUnitPoints(2, 0)
        End If
        If Ix.IsKeyPressed(CONST_TV_KEY.TV_KEY_S) Then
            Land.OffsetLandPoints(0, 1)
            Objs.OffsetObjectPoints(0, 1)
            BuildMgr.OffsetBuildingPoints(0, 1)
            UnitMgr.OffsetUnitPoints(0, 1)
        ElseIf Ix.IsKeyPressed(CONST_TV_KEY.TV_KEY_W) Then
            Land.OffsetLandPoints(0, 2)
            Objs.OffsetObjectPoints(0, 2)
            BuildMgr.OffsetBuildingPoints(0, 2)
            UnitMgr.OffsetUnitPoints(0, 2)
        End If
    End Sub

    Private Sub InitEngine(ByVal wnd As IntPtr)
        ' Delete the 3DDEBUG.log file if it exists
        If IO.File.Exists(Application.StartupPath & "\3Debug.log") Then
            IO.File.Delete(Application.StartupPath & "\3Debug.log")
        End If

        ' Init engine itself
        Ex.Init3DWindowed(wnd, True)

        ' Initialiser le watermark
        Ex.SetWatermarkParameters(CONST_TV_WATERMARKPLACE.TV_WATERMARK_BOTTOMRIGHT, 1.01)

        ' Set engine parameters
        Ex.SetDebugFile(Application.StartupPath & "\3Debug.log")
        Ix.Initialize()
    End Sub

    Public Sub LoadMap(ByVal fn As String)
        UnloadAll()
        ' A failure inside Land.LoadMap is caught there and not rethrown, so the steps after it
        ' still run; ErrorHappened then keeps Run from drawing.
        Land.LoadMap(fn)
        Objs.CreateObjectsInLevel()
        ' One scroll step of (0, 1) reapplies the loaded heights through OffsetLandPoints and
        ' leaves SZ at 1, and the other managers are moved by the same step.
        Land.OffsetLandPoints(0, 1)
        Objs.OffsetObjectPoints(0, 1)
        BuildMgr.OffsetBuildingPoints(0, 1)
        UnitMgr.OffsetUnitPoints(0, 1)
    End Sub

    Public Sub UnloadAll()
        ' Cleared first, so Run skips drawing until a new map has finished loading.
        Land.Loaded = False
        BuildMgr.FlushAllBuildings()
        UnitMgr.FlushAllUnits()
        Objs.FlushAllObjects()
        Land.FlushLand()
    End Sub

    Public Sub Run()
        ' Render scene
        If Land.Loaded And Not ErrorHappened Then
            Try
                ' Input Update
                InpUpdate()

                ' Clear screen
                Ex.Clear()

                ' Render Sky
                AR.SkyRender()

                ' Render land and objects
                Land.Render()
                Objs.render()
                ' render buildings and units
                BuildMgr.Render()
                UnitMgr.Render()

                ' Render to screen
                Ex.RenderToScreen()

                ' Process pending windows events
                Application.DoEvents()
            Catch exc As Exception
                ' Adds the inner exception's message when there is one, then flags the error so
                ' later calls to Run draw nothing.
                Dim innerMessage As String = ""
                If exc.InnerException IsNot Nothing Then innerMessage = exc.InnerException.Message
                MsgBox("An error happened trying during rendering, " & vbCrLf & exc.Message & vbCrLf & innerMessage)
                ErrorHappened = True
            End Try
        End If
    End Sub
End Class
