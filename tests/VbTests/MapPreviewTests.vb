Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports WindowsControlLibrary1
Imports WPMapPreview2
Imports Xunit

Public Class MapPreviewTests

    ' The controls read their files beside the program (Application.StartupPath). The test host runs from the SDK's
    ' folder, and under Mono StartupPath comes from argv[0]: point that at this test assembly, beside the files.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(argc As Integer, argv As String()) As Integer
    End Function

    Shared Sub New()
        mono_runtime_set_main_args(1, {GetType(MapPreviewTests).Assembly.Location})
    End Sub

    ' A level as 002 rmg writes it: 128 x 128 Int16 heights, then 55-byte unit records from byte 81987.
    Private Shared Function WriteLevel(heights As Func(Of Integer, Short), ParamArray units()() As Byte) As String
        Dim level(192136) As Byte
        For cell = 0 To 16383
            BitConverter.GetBytes(heights(cell)).CopyTo(level, cell * 2)
        Next
        For n = 0 To units.Length - 1
            units(n).CopyTo(level, 81987 + n * 55)
        Next
        Dim name = Path.GetTempFileName()
        File.WriteAllBytes(name, level)
        Return name
    End Function

    Private Shared Function Unit(id As Byte, id2 As Byte, player As Byte, x As Byte, y As Byte) As Byte()
        Return New Byte() {id, id2, player, 0, x, 0, y, 0, 0}
    End Function

    Private Shared Function RendererOf(viewer As WPMapViewer) As cRenderer
        Return CType(GetType(WPMapViewer).GetField("Render_S", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(viewer), cRenderer)
    End Function

    Private Shared Sub Press(c As Control, handler As String, key As Keys)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyEventArgs(key)})
    End Sub

    <Fact>
    Public Sub MapPreviewDotNetCountsTerrainQuadsMarkersAndModelsOfALoadedLevel()
        ' Site of tribe 0 (a line), a tree and a stone head (4 polygons each in tree.txt and stone.txt).
        Dim level = WriteLevel(Function(cell) 800, Unit(7, 1, 0, 100, 100), Unit(1, 5, 255, 60, 60), Unit(9, 5, 255, 30, 90))
        Using f As New Form(), preview As New MapPreviewDotNet()
            f.Controls.Add(preview)
            f.Show()
            preview.Initialize()
            preview.LoadLevel(level)
            preview.Render()
            ' Base quad + 126 x 126 terrain quads + 1 line + 4 + 4.
            Assert.Equal("Polygons: 15886", preview.Text)
            preview.WireFrame = True
            preview.RenderObjects = True
            preview.RenderRM()
            Assert.Equal("Polygons: 15886", preview.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MapPreviewDotNetCentresOnTheLongestRunOfEmptyRowsAndStopsRenderingAfterAShortFile()
        ' Rows 0..39 are sea: the view shifts to the middle of that run along the first index.
        Dim level = WriteLevel(Function(cell) If(cell < 40 * 128, 0S, 800S))
        Using f As New Form(), preview As New MapPreviewDotNet()
            f.Controls.Add(preview)
            f.Show()
            preview.Initialize()
            preview.LoadLevel(level)
            Assert.Equal(19L, preview.sX)
            Assert.Equal(63L, preview.sY)
            File.WriteAllBytes(level, New Byte(100000) {})
            Assert.Throws(Of EndOfStreamException)(Sub() preview.LoadLevel(level))
            preview.Text = ""
            preview.Render()
            Assert.Equal("", preview.Text)
        End Using
    End Sub

    <Fact>
    Public Sub WPMapViewerBuildsBuildingsUnitsAndObjectsFromALevelAndUnloadsThem()
        Dim level = WriteLevel(Function(cell) 800, Unit(7, 1, 0, 100, 100), Unit(1, 5, 255, 60, 60), Unit(1, 1, 255, 40, 40), Unit(1, 2, 1, 80, 20))
        Using f As New Form(), viewer As New WPMapViewer(), closer As Timer = PopMMToolsTests.ClosingDialogs()
            f.Controls.Add(viewer)
            f.Show()
            viewer.Initialize()
            ' A level without trees or stone heads (a site and a wild man) renders too.
            viewer.LoadMap(WriteLevel(Function(cell) 800, Unit(7, 1, 0, 100, 100), Unit(1, 1, 255, 40, 40)))
            viewer.Render()
            Dim r = RendererOf(viewer)
            Assert.False(r.ErrorHappened)
            viewer.UnloadWorld()
            viewer.LoadMap(level)
            viewer.Render()
            viewer.ResizeWnd()
            Assert.False(r.ErrorHappened)
            Assert.True(r.Land.Loaded)
            Assert.Equal(4, r.Land.UnitCount)
            ' The site gives the pillars and a shaman, the hut a building, the tree an object, the wild man a unit.
            Assert.Equal(2, r.BuildMgr.NumberOfBuildings)
            Assert.Equal(2, r.UnitMgr.NumberOfUnits)
            Assert.Equal(1, r.Objs.NumObj)
            viewer.UnloadWorld()
            viewer.Render()
            Assert.False(r.Land.Loaded)
            Assert.Equal(0, r.BuildMgr.NumberOfBuildings + r.UnitMgr.NumberOfUnits + r.Objs.NumObj + r.Land.UnitCount)
        End Using
    End Sub

    <Fact>
    Public Sub WPMapViewerKeysScrollLandAndObjectsOneCellAndWrap()
        ' Height 600 + 6 * (column + row): the land at a cell is 103 + column + row.
        Dim level = WriteLevel(Function(cell) CShort(600 + 6 * (cell Mod 128 + cell \ 128)), Unit(1, 5, 255, 60, 60))
        Using f As New Form(), viewer As New WPMapViewer()
            f.Controls.Add(viewer)
            f.Show()
            viewer.Initialize()
            viewer.LoadMap(level)
            Dim r = RendererOf(viewer)
            Dim tree = r.Objs.Obj(1).Mesh
            Dim x = tree.GetPosition().x
            Assert.Equal(0, r.Land.SX)
            Assert.Equal(1, r.Land.SZ)
            ' Land cell (5, z) holds row 127 - 5 = 122; with SZ = 1 column 127 wraps to z = 0 and column 0 is at z = 1.
            Assert.Equal(103 + 127 + 122, r.Land.GetLandHeight(5, 0))
            Assert.Equal(103 + 0 + 122, r.Land.GetLandHeight(5, 1))
            ' A click does not focus the viewer, so the keys arrive at its form.
            Press(f, "OnKeyDown", Keys.A)
            viewer.Render()
            Assert.Equal(1, r.Land.SX)
            Assert.Equal(x + 32, tree.GetPosition().x)
            ' A wins over D; once A is up, D steps back, twice past 0 to 127.
            Press(f, "OnKeyDown", Keys.D)
            viewer.Render()
            Assert.Equal(2, r.Land.SX)
            Press(f, "OnKeyUp", Keys.A)
            viewer.Render()
            viewer.Render()
            viewer.Render()
            Assert.Equal(127, r.Land.SX)
            Press(f, "OnKeyUp", Keys.D)
            Press(f, "OnKeyDown", Keys.W)
            viewer.Render()
            Assert.Equal(0, r.Land.SZ)
            Assert.Equal(127, r.Land.SX)
            ' With SX = 127 and SZ = 0 cell (5, 0) holds first index 6 (row 121) and column 0.
            Assert.Equal(103 + 0 + 121, r.Land.GetLandHeight(5, 0))
        End Using
    End Sub
End Class
