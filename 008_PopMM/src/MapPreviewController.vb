''' <summary>
''' Opens a map pack archive, reads its infoext.txt listing into an array of map records and fills
''' the main form's map list. On request it then takes one map's files from the same pack and passes
''' them to the 3D previewer. LoadMappack must run first, because it records the pack name that
''' LoadMap reopens and builds the 1-based array that LoadMap indexes. Each LoadMappack call throws
''' away the earlier records.
''' </summary>
Public NotInheritable Class MapPreviewController

#Region "Class Members"

    Private myArchive As ArchiveIndex
    Private mapcol() As MapItem
    Private maxmaps As Integer
    Private myLoadedCurrentPack As String

#End Region

#Region "Structures"
    Private Structure MapItem
        Public Name As String
        Public MapFile As String
        Public ImageFile As String
        Public ModelFile As String
    End Structure
#End Region

#Region "Constructors"
    Public Sub New()

        myArchive = New ArchiveIndex

    End Sub
#End Region

#Region "Subs"
#Region "Reload Maps"
    Private Sub ClearMaps()

        mapcol = Nothing
        maxmaps = 0

    End Sub
#End Region

    Public Sub LoadMappack(ByVal NewMapPack As String)
        Dim pos As Integer

        Dim element As String

        ' Reload Maps
        ClearMaps()

        ' Load infoext.txt file
        myLoadedCurrentPack = NewMapPack

        myArchive.Load(AppState.Patcher.GetBasePath() & NewMapPack)

        ' The listing is written to a Temp folder under the application path and read back from
        ' there.
        myArchive.ExtractFile( _
                  "infoext.txt", _
                  AppPaths.appPath & "Temp\infoext.txt")

        ' Open infoext.txt file
        Dim myInfoext As New IO.StreamReader( _
                  AppPaths.appPath & "Temp\infoext.txt")
        Dim myInfoextParse As New TokenReader( _
                myInfoext.ReadToEnd(), vbCrLf)

        myInfoext.Close()

        Do While myInfoextParse.HasMore

            element = myInfoextParse.Next()

            ' A line whose first six characters match the marker starts a record. The four lines
            ' after it hold the name, map file, image file and model file. Each is read from its
            ' sixth character on, which drops a five-character prefix.
            If Strings.Left(element, 6) = StringTable.GetString(98182588) Then
                maxmaps += 1
                pos = maxmaps

                ' maxmaps grows before the resize, so the first record goes into slot 1 and slot 0
                ' stays empty.
                ReDim Preserve mapcol(pos)
                mapcol(pos).Name = Mid$(myInfoextParse.Next(), 6)
                mapcol(pos).MapFile = Mid$(myInfoextParse.Next(), 6)
                mapcol(pos).ImageFile = Mid$(myInfoextParse.Next(), 6)
                mapcol(pos).ModelFile = Mid$(myInfoextParse.Next(), 6)
            End If
        Loop

        ' Add maps to map selection listbox  
        AppGlobals.Forms().MainForm().lstMaps.Items.Clear()
        ' List position p shows record p+1. For example, the first row, at position 0, is
        ' mapcol(1).
        For pos = 1 To maxmaps
            AppGlobals.Forms().MainForm().lstMaps.Items.Add(mapcol(pos).Name)
        Next


    End Sub

    ' Description: Extracts and previews the map at a given index
    Public Sub LoadMap(ByVal index As Integer)
        ' Load the map pack
        myArchive.Load( _
                  AppState.Patcher.GetBasePath() & myLoadedCurrentPack)

        ' Extract the map files
        myArchive.ExtractFile(mapcol(index).MapFile, AppPaths.appPath & StringTable.GetString(98182842))
        ' mapcol is 1-based, so index must be a lstMaps position plus 1.
        myArchive.ExtractFile(mapcol(index).ImageFile, AppPaths.appPath & StringTable.GetString(98182811))

        ' Add the map to the preview pane
        AppGlobals.Forms().MainForm().MapPreviewer3d.LoadModels()
        ' The map is loaded from the same path its map file was just extracted to, after which the
        ' previewer renders it.
        AppGlobals.Forms().MainForm().MapPreviewer3d.LoadMap(AppPaths.appPath & StringTable.GetString(98182842))
        AppGlobals.Forms().MainForm().MapPreviewer3d.Render()

    End Sub

#End Region

End Class
