' Shows a 128 by 128 height map as a coloured 3D surface in an OpenGL UserControl, with markers
' and small models for units read from the same map data. Initialize must run first: it takes the
' control's device context, creates a rendering context, loads the stone and tree models and
' compiles two display lists. LoadMap (by file name or stream) and ReadMap (by byte array) fill
' Map, Map2 and Unit and pick the wrap shift sX and sY, while _Loading makes Render return early.
' Render recompiles both lists through Triangle and draws them with RenderRM, and mouse drags only
' change the rotation angles and replay the lists.
Imports Tao.OpenGl
Imports Tao.Platform.Windows
Imports System.Runtime.InteropServices

Public Class MapPreviewDotNet
    Inherits System.Windows.Forms.UserControl

    Public Structure glVertex
        Dim U As Double
        Dim V As Double
    End Structure
#Region "Map stuff"
    ''' <summary>
    ''' Triangle chooses what to draw for a record from UnitID, UnitID2 and UnitPlayer, and places
    ''' it from PositionX and PositionY.
    ''' </summary>
    Public Structure Units
        Dim UnitID As Byte
        Dim UnitID2 As Byte
        Dim UnitPlayer As Byte
        Dim Extra1 As Byte
        Dim PositionY As Byte
        Dim Extra2 As Byte
        Dim PositionX As Byte
        Dim Extra3 As Byte
        Dim Direction As Byte
        Dim ExtraInfo() As Byte
    End Structure

    Public Structure XY
        Dim X As Double
        Dim Y As Double
    End Structure

    Public Structure XYZ
        Dim X, Y, Z As Double
    End Structure
    ''' <summary>
    ''' Mesh filled by ReadMS3D: Vertices are filled from index 0 and Polygons from index 1, and
    ''' each polygon holds three indices into Vertices.
    ''' </summary>
    Public Structure ModelInfo
        Dim Vertices() As XYZ
        Dim Polygons() As Pols
        Dim NumVert As Integer
        Dim NumPol As Integer
    End Structure
    Public Structure Pols
        Dim Pol1, Pol2, Pol3 As Integer
    End Structure

    ''' <summary>
    ''' Both arrays hold the same signed 16-bit heights from LoadMap. Map2 feeds the colouring and
    ''' the wrap shift search, and the Double copy Map gives the heights for terrain, markers and
    ''' models.
    ''' </summary>
    Public Map2(127, 127) As Integer, Map(127, 127) As Double
    Public Const PI As Double = 3.14159265
    Public YNeg, XNeg, ZNeg As Boolean
    Public minDegY As Double
    Public maxDegY As Double
    Public minDegX As Double
    Public maxDegX As Double
    Public UseHeight As Boolean
    Public DispObjects As Boolean
    ''' <summary>
    ''' Multiplies the Y of each terrain vertex in Triangle, but not of markers or models. A height
    ''' of 1000 rises 1000 × 0.00013 × 1.12 = 0.1456.
    ''' </summary>
    Public HCONST As Single = 1.12

    Dim hRC As Long 'OpenGL rendering context
    Public lastreadmodel, StoneModel, TreeModel, ModelToPut As ModelInfo
    ''' <summary>
    ''' Wrap shift chosen by LoadMap. Triangle offsets the cells it reads by it, and PutMan and
    ''' PutMod offset unit positions by it.
    ''' </summary>
    Public sX, sY As Long
    ''' <summary>
    ''' Terrain vertices, written and read by Triangle through the same double shift of the cell
    ''' index, so a point's slot differs from the cell it shows.
    ''' </summary>
    Public P(127, 127) As XYZ
    ''' <summary>
    ''' LoadMap fills entries 0 to 1023, and Triangle scans the same range.
    ''' </summary>
    Public Unit(1024) As Units
    ''' <summary>
    ''' Primitive count: Triangle resets it, each quad, model polygon and marker line adds one, and
    ''' Triangle shows the total in Text.
    ''' </summary>
    Public Poly As Long
    Public lastlandshift As Double
    Public ObjectsDrawn As Boolean
#End Region
#Region "GL stuff"

    Public Const PFD_TYPE_RGBA As UInteger = 0
    Public Const PFD_TYPE_COLORINDEX As UInteger = 1
    Public Const PFD_MAIN_PLANE As UInteger = 0
    Public Const PFD_OVERLAY_PLANE As UInteger = 1
    Public Const PFD_UNDERLAY_PLANE As Integer = (-1)
    Public Const PFD_DOUBLEBUFFER As UInteger = 1
    Public Const PFD_STEREO As UInteger = 2
    Public Const PFD_DRAW_TO_WINDOW As UInteger = 4
    Public Const PFD_DRAW_TO_BITMAP As UInteger = 8
    Public Const PFD_SUPPORT_GDI As UInteger = 16
    Public Const PFD_SUPPORT_OPENGL As UInteger = 32
    Public Const PFD_GENERIC_FORMAT As UInteger = 64
    Public Const PFD_NEED_PALETTE As UInteger = 128
    Public Const PFD_NEED_SYSTEM_PALETTE As UInteger = 256
    Public Const PFD_SWAP_EXCHANGE As UInteger = 512
    Public Const PFD_SWAP_COPY As UInteger = 1024
    Public Const PFD_SWAP_LAYER_BUFFERS As UInteger = 2048
    Public Const PFD_GENERIC_ACCELERATED As UInteger = 4096
    Public Const PFD_SUPPORT_DIRECTDRAW As UInteger = 8192
    Public Const PFD_DEPTH_DONTCARE As UInteger = &H20000000UI
    Public Const PFD_DOUBLEBUFFER_DONTCARE As UInteger = &H40000000UI
    Public Const PFD_STEREO_DONTCARE As Integer = &H80000000

    Structure RGBTRIPLE
        Dim rgbBlue As Byte
        Dim rgbGreen As Byte
        Dim rgbRed As Byte
    End Structure

    Structure BITMAPINFOHEADER
        Dim biSize As Integer
        Dim biWidth As Integer
        Dim biHeight As Integer
        Dim biPlanes As Integer
        Dim biBitCount As Integer
        Dim biCompression As Integer
        Dim biSizeImage As Integer
        Dim biXPelsPerMeter As Integer
        Dim biYPelsPerMeter As Integer
        Dim biClrUsed As Integer
        Dim biClrImportant As Integer
    End Structure

    Structure BITMAPINFO
        Dim bmiHeader As BITMAPINFOHEADER
        Dim bmColors() As RGBTRIPLE
    End Structure

    Public Structure PIXELFORMATDESCRIPTOR
        Dim nSize As Short
        Dim nVersion As Short
        Dim dwFlags As UInteger
        Dim iPixelType As Byte
        Dim cColorBits As Byte
        Dim cRedBits As Byte
        Dim cRedShift As Byte
        Dim cGreenBits As Byte
        Dim cGreenShift As Byte
        Dim cBlueBits As Byte
        Dim cBlueShift As Byte
        Dim cAlphaBits As Byte
        Dim cAlphaShift As Byte
        Dim cAccumBits As Byte
        Dim cAccumRedBits As Byte
        Dim cAccumGreenBits As Byte
        Dim cAccumBlueBits As Byte
        Dim cAccumAlphaBits As Byte
        Dim cDepthBits As Byte
        Dim cStencilBits As Byte
        Dim cAuxBuffers As Byte
        Dim iLayerType As Byte
        Dim bReserved As Byte
        Dim dwLayerMask As UInteger
        Dim dwVisibleMask As UInteger
        Dim dwDamageMask As UInteger
    End Structure


    Private Declare Sub ZeroMemory Lib "kernel32.dll" Alias "RtlZeroMemory" (ByRef Destination As Tao.Platform.Windows.Gdi.PIXELFORMATDESCRIPTOR, ByVal Length As Integer)


    ''' <summary>
    ''' Gives the device context a double-buffered RGBA format with 16-bit colour and 16-bit depth,
    ''' then makes a new rendering context current on the calling thread. The format must be set on
    ''' the DC before wglCreateContext. If no format matches, it returns with hRC unchanged and no
    ''' context is made current.
    ''' </summary>
    Public Sub EnableOpenGL(ByVal ghDC As Long)
        Dim pfd As Gdi.PIXELFORMATDESCRIPTOR
        Dim iFormat As Integer

        ' Clears the descriptor so every field not set below is zero.
        ZeroMemory(pfd, Len(pfd))

        ' Set up pixel format
        With pfd
            .Size = Len(pfd)
            .Version = 1
            ' Each flag is a distinct bit, so adding them acts as a bitwise OR: 4 + 32 + 1 + 64 =
            ' 101.
            .Flags = PFD_DRAW_TO_WINDOW +
                      PFD_SUPPORT_OPENGL +
                      PFD_DOUBLEBUFFER +
                      PFD_GENERIC_FORMAT
            .PixelType = PFD_TYPE_RGBA
            .ColorBits = 16
            .DepthBits = 16
            .LayerType = PFD_MAIN_PLANE

        End With

        ' Get a pixel format that matches our discription
        iFormat = Gdi.ChoosePixelFormat(ghDC, pfd)


        If iFormat = 0 Then
            Exit Sub
        End If

        ' Set the pixel format for our device context to 
        ' that which was found by ChoosePixelFormat()
        Gdi.SetPixelFormat(ghDC, iFormat, pfd)

        ' Create a new rendering context
        hRC = Wgl.wglCreateContext(ghDC)
        ' Make this rendering context the current one
        Wgl.wglMakeCurrent(ghDC, hRC)
    End Sub
    ''' <summary>
    ''' Undoes EnableOpenGL: the context is first released from the thread and then deleted through
    ''' the handle kept in hRC.
    ''' </summary>
    Public Sub DisableOpenGL()
        ' Deletes the context and then releases it

        ' Delete the rendering context
        Wgl.wglMakeCurrent(0, 0)

        ' Release the rendering context
        Wgl.wglDeleteContext(hRC)

    End Sub
#End Region

    ''' <summary>
    ''' Reads a plain text mesh into lastreadmodel: a vertex count, then that many lines whose
    ''' second to fourth space-separated fields are X, Y and Z, then a polygon count, then that many
    ''' lines whose second to fourth fields are vertex indices. The first field is skipped. CDbl and
    ''' CInt parse by the current culture.
    ''' </summary>
    Public Sub ReadMS3D(ByVal fname As String)
        Dim cs() As String
        Dim vs() As String
        Dim sr As IO.StreamReader
        Dim i, j As Integer
        Try
            lastreadmodel = New ModelInfo
            sr = New IO.StreamReader(fname)
            lastreadmodel.NumVert = CInt(sr.ReadLine())
            ' ReDim takes an upper bound, so NumVert + 1 slots exist. Vertices fill 0 to NumVert -
            ' 1, so polygon indices in the file are zero-based.
            ReDim lastreadmodel.Vertices(lastreadmodel.NumVert)
            For i = 0 To lastreadmodel.NumVert - 1
                cs = Split(sr.ReadLine(), " ")
                lastreadmodel.Vertices(i).X = CDbl(cs(1))
                lastreadmodel.Vertices(i).Y = CDbl(cs(2))
                lastreadmodel.Vertices(i).Z = CDbl(cs(3))
            Next
            lastreadmodel.NumPol = CInt(sr.ReadLine())
            ReDim lastreadmodel.Polygons(lastreadmodel.NumPol)
            ' Polygons start at index 1 and leave slot 0 empty, which matches the 1 to NumPol loop
            ' in CreateModel.
            For j = 1 To lastreadmodel.NumPol
                vs = Split(sr.ReadLine(), " ")
                lastreadmodel.Polygons(j).Pol1 = CInt(vs(1))
                lastreadmodel.Polygons(j).Pol2 = CInt(vs(2))
                lastreadmodel.Polygons(j).Pol3 = CInt(vs(3))
            Next
            sr.Close()
        Catch ex As Exception
            ' On any error, the message goes to the console and lastreadmodel keeps whatever was
            ' read of this file so far (nothing if it is missing); Initialize still copies it.
            Console.WriteLine(ex.Message())
            If sr IsNot Nothing Then sr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the viewport to the whole control and resets both matrices to identity. With no
    ''' projection applied, the scene is drawn straight in the -1 to 1 cube, and anything rotated
    ''' outside it is clipped.
    ''' </summary>
    Public Sub GlxResize(ByVal w As Integer, ByVal h As Integer)

        If h = 0 Then  ' Prevent divide by zero
            h = 1
        End If
        Dim ratio As Single = (1.0 * w / h)

        Gl.glMatrixMode(Gl.GL_PROJECTION)    ' Select the projection matrix
        Gl.glLoadIdentity()                 ' Reset the projection matrix
        Gl.glViewport(0, 0, w, h)           ' Make our viewport the whole window
        Gl.glMatrixMode(Gl.GL_MODELVIEW)     ' Select the modelview matrix
        Gl.glLoadIdentity()                 ' Reset the modelview matrix

    End Sub
    ''' <summary>
    ''' Emits each polygon of md as a three-vertex polygon, scaled by scl and moved to the base
    ''' point, with up to 0.15 of random tint per channel added to the base colour. When called
    ''' while a list is compiling, the tints stay fixed in that list until Triangle compiles it
    ''' again.
    ''' </summary>
    Public Sub CreateModel(ByVal md As ModelInfo, ByVal BaseX As Double, ByVal BaseY As Double, ByVal BaseZ As Double, ByVal BaseCR As Double, ByVal BaseCG As Double, ByVal BaseCB As Double, ByVal scl As Double)
        'Renders a model with a number of polygons
        Dim i As Integer
        For i = 1 To md.NumPol
            Gl.glBegin(Gl.GL_POLYGON)
            Gl.glColor3f(BaseCR + Rnd() * 0.15, _
                         BaseCG + Rnd() * 0.15, _
                         BaseCB + Rnd() * 0.15)


            Gl.glVertex3f(md.Vertices(md.Polygons(i).Pol1).X * scl + BaseX, _
                          md.Vertices(md.Polygons(i).Pol1).Y * scl + BaseY, _
                          md.Vertices(md.Polygons(i).Pol1).Z * scl + BaseZ)
            Gl.glVertex3f(md.Vertices(md.Polygons(i).Pol2).X * scl + BaseX, _
                                              md.Vertices(md.Polygons(i).Pol2).Y * scl + BaseY, _
                                              md.Vertices(md.Polygons(i).Pol2).Z * scl + BaseZ)
            Gl.glVertex3f(md.Vertices(md.Polygons(i).Pol3).X * scl + BaseX, _
                                             md.Vertices(md.Polygons(i).Pol3).Y * scl + BaseY, _
                                             md.Vertices(md.Polygons(i).Pol3).Z * scl + BaseZ)
            Gl.glEnd()
            Poly += 1
        Next
    End Sub
    ''' <summary>
    ''' Maps a grid position onto a flat square: X and Y become (value - 64) / 64, so 0 gives -1, 64
    ''' gives 0 and 127 gives 0.984375. The height minus 0.75 goes to Y, and since callers pass 0.75
    ''' plus a scaled height, zero height sits at Y = 0, just above the blue plane at -0.005.
    ''' </summary>
    Public Function CalcSpherePoint(ByVal CoordsXY As XY, ByVal height As Double) As XYZ
        Dim ConsX, ConsY As Double
        Dim CoordsXYZ As XYZ
        ConsX = CoordsXY.X
        ConsX -= 64
        ConsX /= 64

        ConsY = CoordsXY.Y
        ConsY -= 64
        ConsY /= 64
        CoordsXYZ.X = ConsX
        CoordsXYZ.Y = -0.75 + height
        CoordsXYZ.Z = ConsY
        Return CoordsXYZ
    End Function
    ''' <summary>
    ''' Draws a vertical line for a unit, from the terrain point up by height, starting in the
    ''' colour picked by Color and ending white. The shifted position wraps into 1 to 127: X = 10
    ''' with sX = 20 gives -10, then 117, then (116 Mod 127) + 1 = 117. The height is looked up at
    ''' the unshifted, rounded cell, raised to at least 1.
    ''' </summary>
    Public Sub PutMan(ByVal X As Double, ByVal Y As Double, ByVal Color As Byte, ByVal height As Double)
        Dim rX, rY As Double
        Dim CoordsXY As XY
        Dim CoordsXYZ As XYZ
        Dim cr, cg, cb As Single
        rX = X - sX
        rY = Y - sY
        If rX < 0 Then rX += 127
        If rY < 0 Then rY += 127
        rY = ((rY - 1) Mod 127) + 1
        rX = ((rX - 1) Mod 127) + 1
        X = CLng(X) \ 1
        Y = CLng(Y) \ 1
        If X < 1 Then X = 1
        If Y < 1 Then Y = 1
        ' Only Color values 0 to 4 set a colour. Any other value leaves all three channels at 0.
        If Color = 0 Then cr = 0 : cg = 1 : cb = 0
        If Color = 1 Then cr = 1 : cg = 0 : cb = 0
        If Color = 2 Then cr = 1 : cg = 0 : cb = 1
        If Color = 3 Then cr = 0 : cg = 0 : cb = 1
        If Color = 4 Then cr = 1 : cg = 1 : cb = 1

        CoordsXY.X = rX
        CoordsXY.Y = rY
        ' Per unit of height the base rises 0.000151 here, a little more than the terrain's
        ' 0.00013 × 1.12 = 0.0001456.
        CoordsXYZ = CalcSpherePoint(CoordsXY, 0.75 + Map(CInt(X), CInt(Y)) * 0.000151)
        Gl.glBegin(Gl.GL_LINES)
        Gl.glColor3f(cr, cb, cg)
        Gl.glVertex3f(CoordsXYZ.X, CoordsXYZ.Y, CoordsXYZ.Z)
        Gl.glColor3f(1, 1, 1)
        Gl.glVertex3f(CoordsXYZ.X, CoordsXYZ.Y + height, CoordsXYZ.Z)
        Gl.glEnd()
        Poly += 1
    End Sub
    ''' <summary>
    ''' Places ModelToPut on the terrain with the same shift and height lookup as PutMan, except
    ''' that positions wrap into 0 to 126, so the 117 above becomes 116. ModelToPut must be set
    ''' before the call, as Triangle does for trees and stones.
    ''' </summary>
    Public Sub PutMod(ByVal X As Double, ByVal Y As Double, ByVal scl As Double, ByVal colR As Double, ByVal colG As Double, ByVal colB As Double)
        Dim rX, rY As Double
        Dim CoordsXY As XY
        Dim CoordsXYZ As XYZ
        rX = X - sX
        rY = Y - sY

        If rX < 0 Then rX += 127
        If rY < 0 Then rY += 127
        rY = ((rY - 1) Mod 127) + 0
        rX = ((rX - 1) Mod 127) + 0
        X = CLng(X) \ 1
        Y = CLng(Y) \ 1
        If X < 1 Then X = 1
        If Y < 1 Then Y = 1

        CoordsXY.X = rX
        CoordsXY.Y = rY
        CoordsXYZ = CalcSpherePoint(CoordsXY, 0.75 + Map(CInt(X), CInt(Y)) * 0.000151)
        CreateModel(ModelToPut, CoordsXYZ.X, CoordsXYZ.Y, CoordsXYZ.Z, colR, colG, colB, scl)
    End Sub
    ''' <summary>
    ''' Opens the file and hands the stream to the stream overload, which closes it.
    ''' </summary>
    Public Sub LoadMap(ByVal FileName As String)
        LoadMap(New IO.FileStream(FileName, IO.FileMode.Open))
    End Sub

    ''' <summary>Reads a level held in memory (as the random map generators give it) and draws it</summary>
    Public Sub ReadMap(ByVal data As Byte())
        LoadMap(New IO.MemoryStream(data))
        Render()
    End Sub

    ''' <summary>
    ''' Reads 128 × 128 little-endian Int16 heights (32768 bytes, first index outer), then the unit
    ''' block, then picks sX and sY from the zero cells of Map2. _Loading is True for the whole run,
    ''' so Render does nothing meanwhile.
    ''' </summary>
    Private Sub LoadMap(ByVal InfoStr As IO.Stream)
        Dim InfoRead As IO.BinaryReader
        Dim i, j As Integer
        Dim sbx, sby As Long
        _Loading = True
        InfoRead = New IO.BinaryReader(InfoStr)
        Try
            For i = 0 To 127
                For j = 0 To 127
                    Map2(i, j) = InfoRead.ReadInt16()
                    Map(i, j) = Map2(i, j)
                Next
            Next
            ' The unit block is read from this fixed byte offset. 1024 records of 55 bytes (9 fields
            ' plus 46 extra) need the file to be at least 81987 + 56320 = 138307 bytes, otherwise
            ' ReadByte throws EndOfStreamException. Nothing here catches it (Finally still closes the
            ' file), so _Loading stays True and Render keeps returning early.
            InfoStr.Seek(81987, IO.SeekOrigin.Begin)
            For i = 0 To 1023
                Unit(i).UnitID = InfoRead.ReadByte()
                Unit(i).UnitID2 = InfoRead.ReadByte()
                Unit(i).UnitPlayer = InfoRead.ReadByte()
                Unit(i).Extra1 = InfoRead.ReadByte()
                ' The fifth byte goes to PositionX and the seventh to PositionY, which is not the
                ' order the fields are declared in.
                Unit(i).PositionX = InfoRead.ReadByte()
                Unit(i).Extra2 = InfoRead.ReadByte()
                Unit(i).PositionY = InfoRead.ReadByte()
                Unit(i).Extra3 = InfoRead.ReadByte()
                Unit(i).Direction = InfoRead.ReadByte()
                ReDim Unit(i).ExtraInfo(45)
                For j = 0 To 45
                    Unit(i).ExtraInfo(j) = InfoRead.ReadByte()
                Next
            Next
        Finally
            InfoRead.Close()
            InfoStr.Close()
        End Try
        ' Row search over the first index: a row whose count of zero cells is at least the largest
        ' count so far extends the current run, and a smaller count resets the run to 0. sbx
        ' becomes the middle of the latest longest run. For an all-zero map every row counts 128,
        ' the run reaches 128 at row 127, and sbx = 127 - 64 = 63.
        Dim longX, longY, toplyX, toplyY As Long
        longX = 0
        longY = 0
        toplyY = 0
        For j = 0 To 127
            toplyX = 0
            For i = 0 To 127
                If Map2(j, i) = 0 Then toplyX += 1
            Next
            If toplyX >= longX Then
                longX = toplyX
                toplyY += 1
                If toplyY >= longY Then
                    longY = toplyY
                    ' longY / 2 is a Double, and the result is rounded to even on assignment to
                    ' Long: row 5 with a run of 3 gives 3.5, stored as 4.
                    sbx = j - longY / 2
                End If
            Else
                toplyY = 0
            End If
        Next

        ' The same search over the second index picks sby.
        longX = 0
        longY = 0
        toplyY = 0
        For i = 0 To 127
            toplyX = 0
            For j = 0 To 127
                If Map2(j, i) = 0 Then toplyX += 1
            Next
            If toplyX >= longX Then
                longX = toplyX
                toplyY += 1
                If toplyY >= longY Then
                    longY = toplyY
                    sby = i - longY / 2
                End If
            Else
                toplyY = 0
            End If
        Next
        sX = sbx
        sY = sby
        _Loading = False
    End Sub
    Private _IsWireframe As Boolean
    ''' <summary>
    ''' Untyped property. The value is converted to Boolean when stored, and RenderRM reads it to
    ''' choose line or fill polygon mode.
    ''' </summary>
    Public Property WireFrame()
        Get
            Return _IsWireframe
        End Get
        Set(ByVal value)
            _IsWireframe = value
        End Set
    End Property
    Private _DoObjects As Boolean
    ''' <summary>
    ''' Decides only whether RenderRM calls the objects list. Render always compiles that list with
    ''' objects.
    ''' </summary>
    Public Property RenderObjects()
        Get
            Return _DoObjects
        End Get
        Set(ByVal value)
            _DoObjects = value
        End Set
    End Property
    Private _Loading As Boolean
    Public Sub LoadLevel(ByVal ilev As String)
        LoadMap(ilev)
    End Sub
    ''' <summary>
    ''' Fixed display list names, used without glGenLists. Triangle compiles both lists and RenderRM
    ''' calls them.
    ''' </summary>
    Const triangl_list = 1
    Const objects_list = 2
    ''' <summary>
    ''' Needs the control's window handle, and must run before Render, RenderRM or a mouse drag,
    ''' since those use the context and device context set here. Before any map is loaded, Map2 and
    ''' Unit are all zero, so the first lists hold only the blue plane.
    ''' </summary>
    Public Sub Initialize()
        hdc = User.GetDC(Handle)
        EnableOpenGL(hdc)
        Gl.glClearColor(0, 0, 0, 0)
        Gl.glShadeModel(Gl.GL_SMOOTH)
        Gl.glHint(Gl.GL_PERSPECTIVE_CORRECTION_HINT, Gl.GL_NICEST)
        Gl.glEnable(Gl.GL_DEPTH_TEST)
        Gl.glEnable(Gl.GL_BLEND) 'BEGIN TRANSPERANCY
        Gl.glBlendFunc(Gl.GL_SRC_ALPHA, Gl.GL_ONE_MINUS_SRC_ALPHA)
        Gl.glMatrixMode(Gl.GL_MODELVIEW)
        LoadModels()
        Triangle(True)
    End Sub
    ''' <summary>Reads the stone and tree models from the program's folder</summary>
    Public Sub LoadModels()
        ReadMS3D(Application.StartupPath & "\stone.txt")
        StoneModel = lastreadmodel
        ReadMS3D(Application.StartupPath & "\tree.txt")
        TreeModel = lastreadmodel
    End Sub
    ''' <summary>
    ''' Compiles the terrain into list 1 and the unit markers and models into list 2, recomputing
    ''' every vertex and colour from Map, Map2, Unit and the shift. The first pass fills P for all
    ''' 128 × 128 positions, and the second draws one quad per cell for positions 1 to 126.
    ''' </summary>
    Private Sub Triangle(Optional ByVal DoObjects As Boolean = True)
        Dim red, ccy, green, blue As Single
        Dim ConsXY As XY
        Dim O, A, B, C As XYZ
        Dim neighbourX, neighbourY, sX1, sY1 As Byte
        Dim sX2, sY2 As Single
        Poly = 0
        Gl.glNewList(triangl_list, Gl.GL_COMPILE)
        Gl.glBegin(Gl.GL_QUADS)
        For i = 0 To 127
            For j = 0 To 127
                sX1 = sX + i
                sY1 = sY + j
                ' Wraps the shifted cell into 1 to 127: sX = 63 and i = 100 give 163, then (162
                ' Mod 127) + 1 = 36. sX2 applies the shift a second time to find the slot in P.
                sX1 = ((sX1 - 1) Mod 127) + 1
                sY1 = ((sY1 - 1) Mod 127) + 1
                sX2 = CByte(sX1) + sX
                sY2 = CByte(sY1) + sY
                sY2 = ((sY2 - 1) Mod 127) + 1
                sX2 = ((sX2 - 1) Mod 127) + 1
                ConsXY.X = i
                ConsXY.Y = j
                ' A point's place on screen comes from the unshifted i and j, while its height
                ' comes from the shifted cell.
                P(sX2, sY2) = CalcSpherePoint(ConsXY, 0.75 + Map(sX1, sY1) * 0.00013)
            Next
        Next

        Gl.glColor3f(0, 0, 0.35)
        Gl.glVertex3f(-1, -0.005, -1)
        Gl.glVertex3f(1, -0.005, -1)
        Gl.glVertex3f(1, -0.005, 1)
        Gl.glVertex3f(-1, -0.005, 1)
        Poly += 1
        For i = 1 To 126
            For j = 1 To 126

                sX1 = sX + i
                sY1 = sY + j
                sX1 = ((sX1 - 1) Mod 127) + 1
                sY1 = ((sY1 - 1) Mod 127) + 1
                sX2 = CByte(sX1) + sX
                sY2 = CByte(sY1) + sY
                sY2 = ((sY2 - 1) Mod 127) + 1
                sX2 = ((sX2 - 1) Mod 127) + 1
                ' Colour value: the cell's Map2 / 8 plus the same for all nine cells of its 3 × 3
                ' block (the cell itself counted twice), divided by 9. Ten cells of 80 give 100 /
                ' 9 = 11.1, so red = (48 - 11.1) / 128 = 0.288, green = 32 / 128 = 0.25 (its
                ' floor) and blue = 0.069. Ten cells of 400 give 55.6, with red and blue at 0 and
                ' green at 0.434.
                ccy = Map2(sX1, sY1) / 8
                For k = -1 To 1
                    For m = -1 To 1
                        neighbourX = sX1 + k
                        neighbourY = sY1 + m
                        If neighbourX < 0 Then neighbourX += 127
                        If neighbourY < 0 Then neighbourY += 127
                        If neighbourX > 127 Then neighbourX -= 127
                        If neighbourY > 127 Then neighbourY -= 127
                        ccy = ccy + Map2(neighbourX, neighbourY) / 8
                    Next
                Next
                ccy /= 9
                red = 48 - ccy
                If red < 0 Then red = 0
                green = ccy
                If green < 32 Then green = 32
                If green > 256 Then green = 256
                blue = 20 - ccy
                If blue < 0 Then blue = 0
                If (red = 0) And (green = 0) And (blue = 0) Then red = 1
                red /= 128
                green /= 128
                blue /= 128
                sX2 = CByte(sX1) + sX
                sY2 = CByte(sY1) + sY
                sY2 = ((sY2 - 1) Mod 127) + 1
                sX2 = ((sX2 - 1) Mod 127) + 1
                ' O, A, B and C are the stored points for this cell and for its next cells in X,
                ' in Y and in both, found with the same double shift used to store P.
                O = P(sX2, sY2)
                sX2 = CInt(sX1 + 1) + sX
                sY2 = CByte(sY1) + sY
                sY2 = ((sY2 - 1) Mod 127) + 1
                sX2 = ((sX2 - 1) Mod 127) + 1
                A = P(sX2, sY2)
                sX2 = CByte(sX1) + sX
                sY2 = CInt(sY1 + 1) + sY
                sY2 = ((sY2 - 1) Mod 127) + 1
                sX2 = ((sX2 - 1) Mod 127) + 1
                B = P(sX2, sY2)
                sX2 = CInt(sX1 + 1) + sX
                sY2 = CInt(sY1 + 1) + sY
                sY2 = ((sY2 - 1) Mod 127) + 1
                sX2 = ((sX2 - 1) Mod 127) + 1
                C = P(sX2, sY2)
                sX2 = CByte(sX1) + sX
                sY2 = CByte(sY1) + sY
                sY2 = ((sY2 - 1) Mod 127) + 1
                sX2 = ((sX2 - 1) Mod 127) + 1
                ' A zero colour value draws no quad, which leaves the blue plane visible there.
                If ccy <> 0 Then
                    Gl.glColor3f(red, green, blue)
                    ' The order O, A, C, B takes the corners around the cell rather than across
                    ' it.
                    Gl.glVertex3f(O.X, O.Y * HCONST, O.Z)
                    Gl.glVertex3f(A.X, A.Y * HCONST, A.Z)
                    Gl.glVertex3f(C.X, C.Y * HCONST, C.Z)
                    Gl.glVertex3f(B.X, B.Y * HCONST, B.Z)
                    Poly += 1
                End If


            Next
        Next
        Gl.glEnd()
        Gl.glEndList()


        Gl.glNewList(objects_list, Gl.GL_COMPILE)

        ' UnitID/UnitID2 pairs pick the drawing: 7/1 gives a tall marker and 2 to 6 with 1 give
        ' short markers in the player's colour, 1/1 gives a short colour 4 marker, 1 to 5 with 5
        ' owned by player 255 give a green tree, and 9/5 gives a grey stone.
        If DoObjects Then
            For i = 0 To 1023
                If Unit(i).UnitID = 7 And Unit(i).UnitID2 = 1 Then
                    ' Positions are halved and moved down one, so PositionY = 40 gives 19.
                    ' PositionY is passed as X and PositionX as Y.
                    PutMan(Unit(i).PositionY / 2 - 1, Unit(i).PositionX / 2 - 1, Unit(i).UnitPlayer, 0.15)
                End If
                If Unit(i).UnitID >= 2 And Unit(i).UnitID <= 6 And Unit(i).UnitID2 = 1 Then
                    PutMan(Unit(i).PositionY / 2 - 1, Unit(i).PositionX / 2 - 1, Unit(i).UnitPlayer, 0.01)
                End If
                If Unit(i).UnitID = 1 And Unit(i).UnitID2 = 1 Then
                    PutMan(Unit(i).PositionY / 2 - 1, Unit(i).PositionX / 2 - 1, 4, 0.01)
                End If

                If (Unit(i).UnitID2 = 5) And (Unit(i).UnitID >= 1 And Unit(i).UnitID <= 5) And (Unit(i).UnitPlayer = 255) Then
                    ModelToPut = TreeModel
                    PutMod(Unit(i).PositionY / 2 - 1, Unit(i).PositionX / 2 - 1, 0.033, 0.1, 0.3, 0.1)
                End If
                If Unit(i).UnitID2 = 5 And Unit(i).UnitID = 9 Then
                    ModelToPut = StoneModel
                    PutMod(Unit(i).PositionY / 2 - 1, Unit(i).PositionX / 2 - 1, 0.02, 0.3, 0.3, 0.3)
                End If
            Next i
        End If
        Gl.glEndList()
        Text = "Polygons: " & CStr(Poly)
        ObjectsDrawn = DoObjects
    End Sub
    ''' <summary>
    ''' Draws from the compiled lists without recompiling them. It rotates by angleY degrees about X
    ''' and then by angleX about Y, calls the terrain list, adds the objects list when RenderObjects
    ''' is set, and swaps buffers on the device context from Initialize.
    ''' </summary>
    Public Sub RenderRM()
        ' Draws the Triangle
        ' Clear the screen, the depth buffer and the stencil buffer
        Gl.glClear(Gl.GL_COLOR_BUFFER_BIT Or Gl.GL_DEPTH_BUFFER_BIT Or Gl.GL_STENCIL_BUFFER_BIT)
        ' Reset the view
        Gl.glLoadIdentity()
        If _IsWireframe Then

            Gl.glPolygonMode(Gl.GL_FRONT, Gl.GL_LINE)
            Gl.glPolygonMode(Gl.GL_BACK, Gl.GL_LINE)
        Else
            Gl.glPolygonMode(Gl.GL_FRONT, Gl.GL_FILL)
            Gl.glPolygonMode(Gl.GL_BACK, Gl.GL_FILL)
        End If
        Gl.glMatrixMode(Gl.GL_MODELVIEW)    ' Select the modelview matrix
        Gl.glPushMatrix()
        Gl.glRotatef(angleY, 1, 0, 0)
        Gl.glRotatef(angleX, 0, 1, 0)
        Gl.glCallList(triangl_list)
        If _DoObjects Then Gl.glCallList(objects_list)
        Gl.glPopMatrix()
        ' Exchange buffers
        Gdi.SwapBuffers(hdc)
        ' Flush

        Gl.glFlush()
    End Sub
    ''' <summary>
    ''' Rebuilds both lists with objects and then draws. It does nothing while LoadMap runs or after
    ''' a load that threw.
    ''' </summary>
    Public Sub Render()
        If _Loading = True Then Exit Sub
        Triangle(True)
        RenderRM()
    End Sub

    Private Sub iMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        moving = True
        startX = e.X
        startY = e.Y
    End Sub

    ''' <summary>
    ''' Each pixel dragged turns the view one degree, so dragging 30 pixels right lowers angleX by
    ''' 30. Both buttons rotate the same way, and only RenderRM runs, so a drag replays the lists
    ''' without recompiling them.
    ''' </summary>
    Private Sub iMouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If moving Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                angleX -= (e.X - startX)
                angleY -= (e.Y - startY)

            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                angleX -= (e.X - startX)
                angleY -= (e.Y - startY)

            End If
            startX = e.X
            startY = e.Y
            RenderRM()
        End If
    End Sub

    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        GlxResize(Width, Height)
    End Sub
    Private theta, theta2 As Long
    Private xBla, yBla As Integer
    ''' <summary>
    ''' Rotation in degrees, changed by mouse drags and read by RenderRM.
    ''' </summary>
    Private angleX As Double
    Private angleY As Double
    ''' <summary>
    ''' Last mouse position, so each move applies only the change since the previous event.
    ''' </summary>
    Private startX As Double
    Private startY As Double
    Private moving As Boolean

    ''' <summary>
    ''' Device context from GetDC in Initialize, used by SwapBuffers.
    ''' </summary>
    Private hdc As IntPtr
    Private glObject As Tao.OpenGl.Gl



End Class
