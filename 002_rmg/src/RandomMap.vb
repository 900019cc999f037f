' Builds a 128 by 128 tile random map from a script of up to 100 commands and packs it into two
' byte buffers held as strings, one for the level data and one for its header. GenerateMap resets
' all shared state and runs ProcessScript, which sends each command to a land builder (Island,
' Smoothmap) or an object placer (PlaceSOR, Wildies, Trees, Create_Head, AddObject); it then
' optionally runs CalcStats and finally writes the heightmap with BuildDATString. Every step
' shares the Land grid, the SOR site table and the object write offset, so command order matters:
' objects look at the land already raised and the sites already placed. Failures are reported
' through IsError and ErrorText rather than thrown. GetLevelFile and GetHeaderFile read the
' buffers only after GenerateMap has filled them.
Imports System.Runtime.InteropServices
''' <summary>
''' One instance holds one map at a time; calling GenerateMap again clears the previous map, its
''' objects, sites, statistics, log text and error state.
''' </summary>
Public Class RandomMap

    ' Random Map Generator Library.
    ' The library is designed to accept a stream of commands from a map editor
    ' in the exported script format and use the RMG class and its
    ' exposed functions to build a custom random map.

    Private Const objstart As Integer = &H14044
    ''' <summary>
    ''' Every random draw in the class comes from this generator through Rnd, so a fixed seed
    ''' replays the same map only while the commands and their order stay unchanged.
    ''' </summary>
    Dim RandomG As System.Random

    ''' <summary>
    ''' When True and ProgressBar is set, UpdateProgress pushes CurrentProgress and MaxProgress to
    ''' the bar.
    ''' </summary>
    Public Progress As Boolean
    ''' <summary>
    ''' Whole percent of steps done, recomputed on each UpdateProgress; it can be read even when no
    ''' bar is attached.
    ''' </summary>
    Public ProgressPercent As Byte
    Public ProgressBar As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' When True, every progress step rebuilds the heightmap part of LEVELDAT, so a caller can
    ''' preview the map while commands run, at the cost of a full 32768-character rebuild per step.
    ''' </summary>
    Public AutoRefresh As Boolean
    ''' <summary>
    ''' Optional log box; TextProgress appends one line per stage, and GenerateMap clears it at the
    ''' start.
    ''' </summary>
    Public ProcessText As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Multi-line report written by CalcStats; it stays empty unless GenerateMap is asked for
    ''' statistics.
    ''' </summary>
    Public Statistics As String

    ''' <summary>
    ''' Holds the latest error message only; a later error overwrites an earlier one.
    ''' </summary>
    Public ErrorText As String
    Public IsError As Boolean

    ''' <summary>
    ''' Level data as a string with one character per byte: the heightmap from position 1, and
    ''' 55-character object records from objstart onward.
    ''' </summary>
    Public LEVELDAT As String
    ''' <summary>
    ''' Header buffer, filled only by Createheader; positions it doesn't write stay zero.
    ''' </summary>
    Public LEVELHEADER As String

    ''' <summary>
    ''' 1-based number of the record AddObject wrote last; Create_Head copies it into a later record
    ''' so that record can refer back to it.
    ''' </summary>
    Dim RecordObject As Integer
    ''' <summary>
    ''' Heightmap indexed (x, y), each from 0 to 127; 0 is sea, other values are land heights, and
    ''' TempLandHeight marks tiles of an island still being drawn.
    ''' </summary>
    Dim Land(127, 127) As Integer
    ''' <summary>
    ''' Characters of object records written so far, always a multiple of 55, so dividing by 55
    ''' gives the record count.
    ''' </summary>
    Dim LastObjectOffset As Integer

    ''' <summary>
    ''' Site position for tribes 0 to 3; (0, 0) means no site, and CheckSORRange skips such entries.
    ''' </summary>
    Dim SOR(3) As mPoint

    ''' <summary>
    ''' Number of sites ProcessScript will place and of SOR entries CheckSORRange looks at; capped
    ''' at 4.
    ''' </summary>
    Dim Players As Byte
    ''' <summary>
    ''' Total progress steps expected, summed before any command runs so the bar has a fixed
    ''' maximum.
    ''' </summary>
    Dim MaxProgress As Integer
    Dim CurrentProgress As Integer

    ''' <summary>
    ''' Counters filled while objects are placed, then completed by CalcStats.
    ''' </summary>
    Dim pStatistics As StatisticsStruct

    ''' <summary>
    ''' Marker for tiles of the island being built; Fillmap turns every such tile into the island's
    ''' height before the next command runs.
    ''' </summary>
    Private Const TempLandHeight As Integer = -1


    ''' <summary>
    ''' IslandSize is filled from index 1, largest island first; index 0 stays unused.
    ''' </summary>
    Public Structure StatisticsStruct
        Dim HighestLand As Integer
        Dim LandMass As Integer
        Dim Islands As Integer
        Dim IslandSize() As Integer
        Dim Objects As Integer
        Dim Wildies As Integer
        Dim Trees As Integer
        Dim Heads As Integer
    End Structure

    ''' <summary>
    ''' Tile coordinate on the 128 by 128 grid.
    ''' </summary>
    Public Structure mPoint
        Dim x As Integer
        Dim y As Integer
    End Structure

    ''' <summary>
    ''' Resets the map, runs the script and builds the level and header buffers, returning True only
    ''' when no step set IsError. A seed of -1 asks for a time-based generator; any other value
    ''' gives a repeatable sequence. numPlayers above 4 is cut to 4, and as a Byte it can't be
    ''' negative. Command errors come back through IsError and ErrorText; only an exception escaping
    ''' ProcessScript lands in the catch with its generic message.
    ''' </summary>
    Public Function GenerateMap(ByVal RMS As RMS.RandomMapScript, ByVal numPlayers As Byte, Optional ByVal Seed As Integer = -1, Optional ByVal CalculateStats As Boolean = False) As Boolean

        Try
            If Seed = -1 Then
                RandomG = New System.Random()

            Else
                RandomG = New System.Random(Seed)
            End If

            If numPlayers > 4 Or numPlayers < 0 Then
                numPlayers = 4
            End If
            Players = numPlayers

            Dim l, j As Integer

            ' Every tile starts as sea, so islands from an earlier run don't carry over.
            For l = 0 To 127
                For j = 0 To 127
                    Land(l, j) = 0
                Next j
            Next l

            LastObjectOffset = 0 ' size of object buffer
            ' Fresh zero-filled buffers; AddObject and BuildDATString write into them with Mid,
            ' which never changes their length.
            LEVELDAT = New String(Chr(0), 192137)
            LEVELHEADER = New String(Chr(0), 616)


            ' Clearing the sites matters: CheckSORRange treats any non-zero entry as a placed site
            ' and would otherwise keep objects away from the last run's positions.
            For j = 0 To 3
                SOR(j).x = 0
                SOR(j).y = 0
            Next


            If Not ProcessText Is Nothing Then
                ProcessText.Text = Nothing
            End If

            ErrorText = Nothing
            Statistics = Nothing
            IsError = False
            ' A new struct empties the counters, and IslandSize stays Nothing until CalcStats
            ' runs.
            pStatistics = New StatisticsStruct()
            CurrentProgress = 0
            ProgressPercent = 0
            MaxProgress = 0

            ' CalcStats reports one step per map row, hence 128 steps reserved before
            ' ProcessScript adds the script's own.
            If CalculateStats = True Then
                MaxProgress = MaxProgress + 128
            End If
            If Progress = True Then
                If Not ProgressBar Is Nothing Then
                    ProgressBar.Value = 0
                End If
            End If

            ' ProcessScript catches exceptions raised by commands, so command failures still reach
            ' the statistics and buffer steps below.
            ProcessScript(RMS)

            If CalculateStats = True Then
                Call TextProgress("Calculating Statistics")
                Call CalcStats()
            End If

            '//Create map and header
            Call BuildDATString()
            ' The buffers are filled even after a command error, so the caller can still read a
            ' partial map; only the return value tells the two cases apart.
            GenerateMap = Not IsError

        Catch ex As Exception
            ErrorText = "Unknown error during generation"
            GenerateMap = False
        End Try

    End Function


    ''' <summary>
    ''' Converts each character with Asc, the counterpart of the Chr calls that filled the buffer;
    ''' Mid never changes the length, so a generated map always yields 192137 bytes.
    ''' </summary>
    Public Function GetLevelFile() As Byte()
        Dim buff(LEVELDAT.Length - 1) As Byte
        Dim pos As Integer
        For pos = 0 To LEVELDAT.Length - 1
            buff(pos) = Asc(LEVELDAT.Substring(pos, 1))
        Next pos
        Return buff
    End Function
    ''' <summary>
    ''' Same conversion for the header buffer, 616 bytes after GenerateMap.
    ''' </summary>
    Public Function GetHeaderFile() As Byte()
        Dim buff(LEVELHEADER.Length - 1) As Byte
        Dim pos As Integer
        For pos = 0 To LEVELHEADER.Length - 1
            buff(pos) = Asc(LEVELHEADER.Substring(pos, 1))
        Next pos
        Return buff
    End Function

    ''' <summary>
    ''' Works through the 100 command slots in two passes: the first draws the island repeat counts
    ''' and sizes the progress total, the second runs each command against the shared Land grid and
    ''' object buffer. Slots with type 0 or above 11 are skipped. An exception in any command stops
    ''' the remaining commands and records which slot failed, but the header is still built from
    ''' whatever header values were read before it.
    ''' </summary>
    Private Sub ProcessScript(ByVal rms As RMS.RandomMapScript)
        ' Number of sites placed so far; as a local it starts at 0, so RSGen commands after
        ' Players sites are ignored.
        Dim spot As Integer
        Dim HUTSPERTRIBE As Integer
        Dim treestyle As Byte
        Dim landscape As Byte
        Dim spells As Integer
        Dim godmode As Boolean
        Dim percentage As Single
        Dim headspell As Integer
        Dim landxcounter, landycounter, attempt As Integer
        Dim i, j As Integer

        'Calculate land heights
        Dim IslandHeight(99) As Integer
        ' Island repeat counts are drawn here, before any other command runs, so these draws come
        ' first in the random sequence for a given seed; each Island call later adds one progress
        ' step, matching the count added to MaxProgress.
        For j = 0 To 99
            If rms.Commands(j).CommandType = 1 Then
                IslandHeight(j) = Rnd(rms.Commands(j).FromParameters(0), rms.Commands(j).ToParameters(0))
                MaxProgress += IslandHeight(j)

            ElseIf rms.Commands(j).CommandType > 0 And rms.Commands(j).CommandType < 12 Then
                MaxProgress += 1
            End If
        Next


        Call TextProgress("Processing Script")


        Try
            For j = 0 To 99

                ' The type number picks the builder; for each argument slot, FromParameters and
                ' ToParameters give a range that Rnd draws from inclusively, so equal ends fix the
                ' value.
                Select Case rms.Commands(j).CommandType
                    Case 1 'Land:Island
                        Call TextProgress("Creating Land/Lakes")

                        ' Parameter 0 gave the repeat count above; each repetition draws a fresh
                        ' type, diameter, height and box from parameters 1 to 7, while the corner
                        ' range is fixed at 3 to 15.
                        For i = 1 To IslandHeight(j)
                            Call Island(Rnd(rms.Commands(j).FromParameters(1), rms.Commands(j).ToParameters(1)), _
                            Rnd(rms.Commands(j).FromParameters(2), rms.Commands(j).ToParameters(2)), _
                            Rnd(rms.Commands(j).FromParameters(3), rms.Commands(j).ToParameters(3)), _
                            3, 15, Rnd(rms.Commands(j).FromParameters(4), rms.Commands(j).ToParameters(4)), _
                            Rnd(rms.Commands(j).FromParameters(5), rms.Commands(j).ToParameters(5)), _
                            Rnd(rms.Commands(j).FromParameters(6), rms.Commands(j).ToParameters(6)), _
                            Rnd(rms.Commands(j).FromParameters(7), rms.Commands(j).ToParameters(7)))
                        Next
                    Case 2 'Object:RSGen
                        ' Site commands beyond the player count do nothing.
                        If spot < Players Then
                            spot = spot + 1
                            Call TextProgress("Creating Reincarnation site")

                            ' Parameter 0 selects the SOR slot and parameter 1 the flatten
                            ' half-width; PlaceSOR receives parameter 2 as its start wildies count
                            ' and parameters 3 to 6 as its search box.
                            Dim TribeNumber As Integer = Rnd(rms.Commands(j).FromParameters(0), rms.Commands(j).ToParameters(0))
                            Dim FlattenRange As Integer = Rnd(rms.Commands(j).FromParameters(1), rms.Commands(j).ToParameters(1))

                            Call PlaceSOR(TribeNumber, _
                             Rnd(rms.Commands(j).FromParameters(2), rms.Commands(j).ToParameters(2)), _
                             Rnd(rms.Commands(j).FromParameters(3), rms.Commands(j).ToParameters(3)), _
                             Rnd(rms.Commands(j).FromParameters(4), rms.Commands(j).ToParameters(4)), _
                             Rnd(rms.Commands(j).FromParameters(5), rms.Commands(j).ToParameters(5)), _
                             Rnd(rms.Commands(j).FromParameters(6), rms.Commands(j).ToParameters(6)))


                            ' Flattens the square of half-width FlattenRange around the site to the
                            ' site's own height, clipped at the map edge rather than wrapped. A
                            ' tribe number outside 0..3 makes SOR(TribeNumber) throw, which ends
                            ' the script as a command error.
                            For landxcounter = SOR(TribeNumber).x - FlattenRange To SOR(TribeNumber).x + FlattenRange
                                For landycounter = SOR(TribeNumber).y - FlattenRange To SOR(TribeNumber).y + FlattenRange
                                    If landxcounter >= 0 And landxcounter <= 127 And landycounter >= 0 And landycounter <= 127 Then
                                        Land(landxcounter, landycounter) = Land(SOR(TribeNumber).x, SOR(TribeNumber).y)
                                    End If
                                Next landycounter
                            Next landxcounter
                        End If

                    Case 3 'Land:Smooth
                        Call TextProgress("Smoothing Land")
                        ' Parameter 0 is the number of smoothing passes; zero passes leave the
                        ' land unchanged but still count a progress step.
                        Call Smoothmap(Rnd(rms.Commands(j).FromParameters(0), rms.Commands(j).ToParameters(0)))

                    Case 4 'Object:Wildies
                        Call TextProgress("Creating Wildies")
                        ' Parameter 1 becomes the fraction: it is divided by 10 until it falls
                        ' below 1, so 25 gives 0.25; parameter 0 then adds the whole part, so 3
                        ' gives 3.25 percent of the land tiles in the box.
                        percentage = Rnd(rms.Commands(j).FromParameters(1), rms.Commands(j).ToParameters(1))
                        Do While percentage >= 1
                            percentage = percentage / 10
                        Loop
                        percentage = percentage + Rnd(rms.Commands(j).FromParameters(0), rms.Commands(j).ToParameters(0))

                        Call Wildies(percentage, _
                          Rnd(rms.Commands(j).FromParameters(2), rms.Commands(j).ToParameters(2)), _
                          Rnd(rms.Commands(j).FromParameters(3), rms.Commands(j).ToParameters(3)), _
                          Rnd(rms.Commands(j).FromParameters(4), rms.Commands(j).ToParameters(4)), _
                          Rnd(rms.Commands(j).FromParameters(5), rms.Commands(j).ToParameters(5)))

                    Case 5 'Object:Trees
                        Call TextProgress("Creating Trees")
                        ' Same percentage build as for wildies; parameters 2 to 5 give the box.
                        percentage = Rnd(rms.Commands(j).FromParameters(1), rms.Commands(j).ToParameters(1))
                        Do While percentage >= 1
                            percentage = percentage / 10
                        Loop
                        percentage = percentage + Rnd(rms.Commands(j).FromParameters(0), rms.Commands(j).ToParameters(0))

                        Call Trees(percentage, _
                               Rnd(rms.Commands(j).FromParameters(2), rms.Commands(j).ToParameters(2)), _
                               Rnd(rms.Commands(j).FromParameters(3), rms.Commands(j).ToParameters(3)), _
                               Rnd(rms.Commands(j).FromParameters(4), rms.Commands(j).ToParameters(4)), _
                               Rnd(rms.Commands(j).FromParameters(5), rms.Commands(j).ToParameters(5)))


                    Case 6 'Object:Head
                        Call TextProgress("Creating Stone Heads")
                        ' One of three spell ranges, parameters 5, 6 or 7, is picked with equal
                        ' chance, and the spell is then drawn from that range.
                        headspell = Rnd(1, 3)
                        If headspell = 1 Then
                            headspell = Rnd(rms.Commands(j).FromParameters(5), rms.Commands(j).ToParameters(5))
                        ElseIf headspell = 2 Then
                            headspell = Rnd(rms.Commands(j).FromParameters(6), rms.Commands(j).ToParameters(6))
                        ElseIf headspell = 3 Then
                            headspell = Rnd(rms.Commands(j).FromParameters(7), rms.Commands(j).ToParameters(7))
                        End If


                        ' Parameters 0 to 4 give the head type, the keep-away range from sites,
                        ' the two counts and the time; parameters 8 to 10 give X1, Y1 and X2, and
                        ' Y2 is fixed at 117.
                        Call Create_Head(Rnd(rms.Commands(j).FromParameters(0), rms.Commands(j).ToParameters(0)), _
                                         Rnd(rms.Commands(j).FromParameters(1), rms.Commands(j).ToParameters(1)), _
                                         Rnd(rms.Commands(j).FromParameters(2), rms.Commands(j).ToParameters(2)), _
                                         Rnd(rms.Commands(j).FromParameters(3), rms.Commands(j).ToParameters(3)), _
                                         Rnd(rms.Commands(j).FromParameters(4), rms.Commands(j).ToParameters(4)), _
                                         headspell, _
                                         Rnd(rms.Commands(j).FromParameters(8), rms.Commands(j).ToParameters(8)), _
                                         Rnd(rms.Commands(j).FromParameters(9), rms.Commands(j).ToParameters(9)), _
                                         Rnd(rms.Commands(j).FromParameters(10), rms.Commands(j).ToParameters(10)), 117)

                    Case 7 'Object:Object
                        Call TextProgress("Creating Custom Objects")

                        ' Parameter 0 is the number of objects; each one tries up to 32001 random
                        ' spots for land and, if none is land, still uses the last spot tried.
                        For i = 1 To Rnd(rms.Commands(j).FromParameters(0), rms.Commands(j).ToParameters(0))
                            For attempt = 0 To 32000
                                ' The box ends are drawn again on each try: parameters 4 and 6
                                ' give the low and high x ranges, 5 and 7 the y ranges, and a spot
                                ' beyond 127 makes the Land lookup throw and fails the command.
                                landxcounter = Rnd(Rnd(rms.Commands(j).FromParameters(4), rms.Commands(j).ToParameters(4)), Rnd(rms.Commands(j).FromParameters(6), rms.Commands(j).ToParameters(6)))
                                landycounter = Rnd(Rnd(rms.Commands(j).FromParameters(5), rms.Commands(j).ToParameters(5)), Rnd(rms.Commands(j).FromParameters(7), rms.Commands(j).ToParameters(7)))
                                If Land(landxcounter, landycounter) <> 0 Then
                                    Exit For
                                End If
                            Next

                            ' Parameters 1 to 3 supply the first three bytes of the 55-character
                            ' record; the rest stays zero until AddObject writes the position.
                            Dim ObjectTemplate As String = Chr(Rnd(rms.Commands(j).FromParameters(1), rms.Commands(j).ToParameters(1))) & Chr(Rnd(rms.Commands(j).FromParameters(2), rms.Commands(j).ToParameters(2))) & Chr(Rnd(rms.Commands(j).FromParameters(3), rms.Commands(j).ToParameters(3))) & New String(Chr(0), 52)
                            Call AddObject(landxcounter, landycounter, ObjectTemplate)
                        Next
                    Case 8 'Header:Landscape
                        ' Both values go into Byte locals, so a draw outside 0 to 255 raises an
                        ' overflow and fails this command.
                        landscape = Rnd(rms.Commands(j).FromParameters(0), rms.Commands(j).ToParameters(0))
                        treestyle = Rnd(rms.Commands(j).FromParameters(1), rms.Commands(j).ToParameters(1))
                        Call UpdateProgress()

                    Case 9 'Header:Spells
                        ' Only the two low bytes of each parameter are used, taken from
                        ' FromParameters with no random draw: on a little-endian machine parameter
                        ' 0 becomes the low 16 bits and parameter 1 the high 16 bits, so 0x1234
                        ' and 0x0001 give 0x00011234.
                        Dim TempBytes1 As Byte() = BitConverter.GetBytes(rms.Commands(j).FromParameters(0))
                        Dim TempBytes2 As Byte() = BitConverter.GetBytes(rms.Commands(j).FromParameters(1))

                        spells = BytesToInt(TempBytes2(1), TempBytes2(0), TempBytes1(1), TempBytes1(0))
                        Call UpdateProgress()

                    Case 10 'Header:Huts
                        Dim TempBytes3 As Byte() = BitConverter.GetBytes(rms.Commands(j).FromParameters(0))
                        Dim TempBytes4 As Byte() = BitConverter.GetBytes(rms.Commands(j).FromParameters(1))
                        ' Same packing for the huts value.
                        HUTSPERTRIBE = BytesToInt(TempBytes4(1), TempBytes4(0), TempBytes3(1), TempBytes3(0))
                        Call UpdateProgress()


                    Case 11 'Header:God
                        ' Any non-zero draw turns god mode on.
                        godmode = Rnd(rms.Commands(j).FromParameters(0), rms.Commands(j).ToParameters(0))
                        Call UpdateProgress()
                End Select

            Next


            If IsError = False Then
                Call TextProgress("Script processing OK")
            End If

        Catch Ex As Exception

            IsError = True
            ' j still holds the failing slot, so the message numbers it from 1 and names its type;
            ' slot index 4 is reported as command 5.
            ErrorText = "Error on command : " & (j + 1) & " (" & TypeCommand(rms.Commands(j).CommandType) & ")"

        End Try

        Call TextProgress("Creating Header")

        ' This runs after the try block, so header values read before a failure are kept, and any
        ' never set stay 0 or False.
        Call Createheader(landscape, treestyle, spells, HUTSPERTRIBE, godmode)

        Call UpdateProgress()

    End Sub

    ''' <summary>
    ''' Draws one island into Land in one of three styles, then fills and raises it with Fillmap.
    ''' Type 1 traces a random polygon, type 2 fills the whole box, and any other type walks outward
    ''' from a centre until it has marked as many tiles as a circle of the given diameter. The tiles
    ''' drawn are first set to TempLandHeight so Fillmap can tell this island's shape apart from
    ''' land already present.
    ''' </summary>
    Private Sub Island(Optional ByVal IslandType As Integer = 0, _
    Optional ByVal MaxIslandDiameter As Integer = 30, _
    Optional ByVal LandHeight As Integer = 15, _
    Optional ByVal LowCorners As Byte = 6, _
    Optional ByVal HighCorners As Byte = 15, _
    Optional ByVal X1 As Integer = 10, _
    Optional ByVal Y1 As Integer = 10, _
    Optional ByVal X2 As Integer = 117, _
    Optional ByVal Y2 As Integer = 117)

        Dim i, j, area As Integer
        Dim walk As mPoint
        Dim lastpoint(1) As mPoint
        Dim vertex(255) As mPoint

        ' Clamping and ordering the box first keeps the diameter limits below meaningful.
        Call CheckBoundry(X1, Y1, X2, Y2)

        ' The diameter can't exceed the box, so a box 20 tiles wide caps a diameter of 30 at 20.
        If MaxIslandDiameter > (X2 - X1) Then
            MaxIslandDiameter = (X2 - X1)
        End If

        If MaxIslandDiameter > (Y2 - Y1) Then
            MaxIslandDiameter = (Y2 - Y1)
        End If

        ' Target tile count for the ring style, a circle's area: diameter 20 gives 400 \ 4 = 100,
        ' times pi, stored as 314.
        area = Math.PI * CSng((MaxIslandDiameter * MaxIslandDiameter) \ 4)

        Select Case IslandType
            Case 1
                ' At least three corners so the outline encloses an area, and at most 40, well
                ' inside the 256-entry vertex array.
                If LowCorners < 3 Then
                    LowCorners = 3
                End If

                If HighCorners > 40 Then
                    HighCorners = 40
                End If

                Dim NumberCorners As Byte = Rnd(LowCorners, HighCorners)

                ' generate the random vertexes
                vertex(0).x = Rnd(X1, X2)
                vertex(0).y = Rnd(Y1, Y2)

                ' Each corner is redrawn until it lies within the diameter of the first corner on
                ' each axis, which keeps the polygon inside a square twice the diameter wide,
                ' centred on vertex 0.
                For i = 1 To NumberCorners
                    vertex(i).x = Rnd(X1, X2)

                    Do While System.Math.Abs(vertex(i).x - vertex(0).x) > MaxIslandDiameter
                        vertex(i).x = Rnd(X1, X2)
                    Loop

                    Do
                        vertex(i).y = Rnd(Y1, Y2)
                    Loop While System.Math.Abs(vertex(i).y - vertex(0).y) > MaxIslandDiameter
                Next

                ' start placing dots
                lastpoint(1).x = vertex(0).x
                lastpoint(1).y = vertex(0).y
                ' The first corner gets height 15 directly; every later outline tile is marked
                ' TempLandHeight.
                Land(vertex(0).x, vertex(0).y) = 15

                For i = 1 To NumberCorners
                    ' j is the corner being walked to; on the last leg i Mod NumberCorners is 0,
                    ' which closes the outline back at the first corner.
                    j = i Mod NumberCorners
                    Dim loops As Integer

                    ' Each leg takes up to 32000 single-tile steps and ends early on reaching its
                    ' corner.
                    For loops = 1 To 32000
                        Dim tempx As Integer = lastpoint(1).x
                        Dim tempy As Integer = lastpoint(1).y
                        Dim choice As Integer

                        ' Outside the box the step is forced toward the target through choice 99;
                        ' inside it, 40 of 100 draws take a random step and the rest head for the
                        ' corner.
                        If tempx < X1 Or tempx > X2 Or tempy < Y1 Or tempy > Y2 Then
                            choice = 99
                        Else
                            choice = Rnd(0, 99)
                        End If

                        If choice < 40 Then
                            ' choice Mod 9 over 0 to 39 gives 0 to 8: values 1 to 7 pick one of
                            ' seven moves, and both 0 and 8 fall through to the (-1, -1) diagonal.
                            Select Case choice Mod 9
                                Case 1
                                    tempx = tempx + 1

                                Case 2
                                    tempy = tempy + 1

                                Case 3
                                    tempx = tempx - 1

                                Case 4
                                    tempy = tempy - 1

                                Case 5
                                    tempx = tempx + 1
                                    tempy = tempy + 1

                                Case 6
                                    tempx = tempx - 1
                                    tempy = tempy + 1

                                Case 7
                                    tempx = tempx + 1
                                    tempy = tempy - 1

                                Case Else
                                    tempx = tempx - 1
                                    tempy = tempy - 1

                            End Select
                        Else
                            walk.x = vertex(j).x - tempx
                            walk.y = vertex(j).y - tempy

                            ' x moves when its distance is at least half that of y, and y moves
                            ' when its distance is more than half that of x: distances (3, 2) move
                            ' both, a diagonal step, while (5, 2) move only x.
                            If (System.Math.Abs(walk.x * 2) >= System.Math.Abs(walk.y)) Then
                                If walk.x > 0 Then
                                    tempx = tempx + 1

                                ElseIf walk.x < 0 Then
                                    tempx = tempx - 1
                                End If

                            End If

                            If (System.Math.Abs(walk.y * 2) > System.Math.Abs(walk.x)) Then
                                If walk.y > 0 Then
                                    tempy = tempy + 1
                                ElseIf walk.y < 0 Then
                                    tempy = tempy - 1
                                End If
                            End If
                        End If

                        ' Steps are clamped at the grid edge, not wrapped.
                        If tempx < 0 Then
                            tempx = 0

                        ElseIf tempx > 127 Then
                            tempx = 127
                        End If

                        If tempy < 0 Then
                            tempy = 0

                        ElseIf tempy > 127 Then
                            tempy = 127
                        End If

                        Land(tempx, tempy) = TempLandHeight
                        lastpoint(1).x = tempx
                        lastpoint(1).y = tempy

                        If (vertex(j).x = tempx And vertex(j).y = tempy) Then Exit For
                    Next
                Next

            Case 2
                ' Type 2 marks every tile of the box, which gives a rectangular island after
                ' Fillmap.
                For i = X1 To X2
                    For j = Y1 To Y2
                        Land(i, j) = TempLandHeight
                    Next
                Next

            Case Else ' is isle
                Dim land_count As Integer = 0
                ' The centre stays half a diameter inside the box so a full circle could fit;
                ' since the diameter was already capped at the box size, this range can't invert.
                vertex(0).x = Rnd(X1 + (MaxIslandDiameter \ 2), X2 - (MaxIslandDiameter \ 2))
                vertex(0).y = Rnd(Y1 + (MaxIslandDiameter \ 2), Y2 - (MaxIslandDiameter \ 2))

                i = vertex(0).x
                j = vertex(0).y
                Land(i, j) = TempLandHeight

                Dim last_direction As Char = "N"
                ' The walk starts one tile north of the centre, heading north.
                j = j - 1

                ' Runs until land_count reaches area; the count includes only tiles marked during
                ' the walk, not the centre.
                Do
                    ' Inside the box each visit marks the tile with a 50% chance, and landing on
                    ' an already marked tile on such a draw ends the walk early.
                    If j >= Y1 And j <= Y2 And i >= X1 And i <= X2 Then
                        If Rnd(0, 1) = 0 Then
                            If Land(i, j) = TempLandHeight Then Exit Do
                            Land(i, j) = TempLandHeight
                            land_count = land_count + 1
                        End If
                    End If

                    ' Each heading first tries a right turn, then straight on, then a left turn,
                    ' taking the first unmarked neighbour, with coordinates wrapping at the map
                    ' edge; if all three are marked, it backs up across marked tiles until it
                    ' finds an unmarked one or reaches row or column 1 or 126.
                    Select Case last_direction
                        Case "N"
                            If Land((i + 1) Mod 128, j) <> TempLandHeight Then
                                last_direction = "E"
                                i = (i + 1) Mod 128

                            ElseIf Land(i, (j + 127) Mod 128) <> TempLandHeight Then
                                last_direction = "N"
                                j = (j + 127) Mod 128

                            ElseIf Land((i + 127) Mod 128, j) <> TempLandHeight Then
                                last_direction = "W"
                                i = (i + 127) Mod 128

                            Else
                                Do
                                    last_direction = "S"
                                    j = (j + 1) Mod 128
                                Loop Until Not (Land(i, j) = TempLandHeight) Or j = 126
                            End If
                        Case "E"

                            If Land(i, (j + 1) Mod 128) <> TempLandHeight Then
                                last_direction = "S"
                                j = (j + 1) Mod 128

                            ElseIf Land((i + 1) Mod 128, j) <> TempLandHeight Then
                                last_direction = "E"
                                i = (i + 1) Mod 128

                            ElseIf Land(i, (j + 127) Mod 128) <> TempLandHeight Then
                                last_direction = "N"
                                j = (j + 127) Mod 128

                            Else
                                Do
                                    last_direction = "W"
                                    i = (i + 127) Mod 128
                                Loop Until Not (Land(i, j) = TempLandHeight) Or i = 1
                            End If

                        Case "S"
                            If Land((i + 127) Mod 128, j) <> TempLandHeight Then
                                last_direction = "W"
                                i = (i + 127) Mod 128

                            ElseIf Land(i, (j + 1) Mod 128) <> TempLandHeight Then
                                last_direction = "S"
                                j = (j + 1) Mod 128

                            ElseIf Land((i + 1) Mod 128, j) <> TempLandHeight Then
                                last_direction = "E"
                                i = (i + 1) Mod 128

                            Else
                                Do
                                    last_direction = "N"
                                    j = (j + 127) Mod 128
                                Loop Until Not (Land(i, j) = TempLandHeight) Or j = 1
                            End If

                        Case "W"

                            If Land(i, (j + 127) Mod 128) <> TempLandHeight Then
                                last_direction = "N"
                                j = (j + 127) Mod 128

                            ElseIf Land((i + 127) Mod 128, j) <> TempLandHeight Then
                                last_direction = "W"
                                i = (i + 127) Mod 128

                            ElseIf Land(i, (j + 1) Mod 128) <> TempLandHeight Then
                                last_direction = "S"
                                j = (j + 1) Mod 128

                            Else
                                Do
                                    last_direction = "E"
                                    i = (i + 1) Mod 128
                                Loop Until Not (Land(i, j) = TempLandHeight) Or i = 126

                            End If

                    End Select
                Loop While Not (land_count = area)
        End Select

        ' Fillmap closes the outline and writes LandHeight over it, including any earlier land it
        ' encloses, so where islands overlap the later one sets the height.
        Call Fillmap(LandHeight)

        Call UpdateProgress()

    End Sub

    ''' <summary>
    ''' Fills the current island's interior, then gives every marked tile LandHeight. An unmarked
    ''' tile counts as inside when its row holds a marked tile on both sides and its column holds
    ''' one above and below, for example (5, 5) with marks at (2, 5), (9, 5), (5, 1) and (5, 8).
    ''' Marks are made in place during the scan, so tiles filled earlier count as outline for tiles
    ''' checked after them.
    ''' </summary>
    Private Sub Fillmap(Optional ByVal LandHeight As Integer = 15)
        Dim y_up As Boolean
        Dim y_down As Boolean
        Dim x_left As Boolean
        Dim x_right As Boolean
        Dim x, y, i As Integer

        For x = 0 To 127
            For y = 0 To 127

                If Land(x, y) <> TempLandHeight Then
                    x_left = False
                    x_right = False
                    y_up = False
                    y_down = False

                    For i = 0 To x
                        If (Land(i, y) = TempLandHeight) Then x_left = True
                    Next

                    For i = 127 To x Step -1
                        If (Land(i, y) = TempLandHeight) Then x_right = True
                    Next

                    For i = 0 To y
                        If (Land(x, i) = TempLandHeight) Then y_up = True
                    Next

                    For i = 127 To y Step -1
                        If (Land(x, i) = TempLandHeight) Then y_down = True
                    Next

                    If (x_left And x_right And y_up And y_down) Then
                        Land(x, y) = TempLandHeight
                    End If
                End If
            Next
        Next

        ' Only tiles marked during this island's drawing change; other land keeps its height.
        For x = 0 To 127
            For y = 0 To 127
                If Land(x, y) = TempLandHeight Then
                    Land(x, y) = LandHeight
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Each pass sets every non-zero tile to the integer average of its eight neighbours, wrapping
    ''' at the map edge, so sea never rises and coasts sink: a tile with five neighbours at 15 and
    ''' three at 0 becomes 75 \ 8 = 9. Tiles are updated in place, so a tile already smoothed in
    ''' this pass feeds the ones after it.
    ''' </summary>
    Private Sub Smoothmap(Optional ByVal Smoothing As Integer = 1)
        Dim neighbours(8) As Integer

        For cyc As Integer = 1 To Smoothing
            For x_tile As Integer = 0 To 127
                Dim rightx As Integer = (x_tile + 1) Mod 128
                Dim leftx As Integer = (x_tile + 127) Mod 128

                For y_tile As Integer = 0 To 127
                    Dim righty As Integer = (y_tile + 1) Mod 128
                    Dim lefty As Integer = (y_tile + 127) Mod 128

                    ' A non-zero height converts to True, so only land tiles are averaged.
                    If Land(x_tile, y_tile) Then
                        neighbours(1) = Land(leftx, lefty)
                        neighbours(2) = Land(leftx, y_tile)
                        neighbours(3) = Land(leftx, righty)
                        neighbours(4) = Land(rightx, lefty)
                        neighbours(5) = Land(rightx, y_tile)
                        neighbours(6) = Land(rightx, righty)
                        neighbours(7) = Land(x_tile, lefty)
                        neighbours(8) = Land(x_tile, righty)
                        Land(x_tile, y_tile) = ((neighbours(1) + neighbours(2) + neighbours(3) + neighbours(4) + neighbours(5) + neighbours(6) + neighbours(7) + neighbours(8)) \ 8)
                    End If
                Next
            Next
        Next

        Call UpdateProgress()

    End Sub


    ''' <summary>
    ''' Places objects on land within a box, as many as Percentage percent of the box's land tiles.
    ''' Each object gets up to 32001 tries to find a land tile outside range 4 of every site; when
    ''' no try succeeds, the last spot tried is used anyway, land or not.
    ''' </summary>
    Private Sub Wildies(ByVal Percentage As Single, Optional ByVal X1 As Integer = 0, Optional ByVal Y1 As Integer = 0, Optional ByVal X2 As Integer = 127, Optional ByVal Y2 As Integer = 127)
        Dim count, i, j As Integer
        Dim x, y As Byte

        Call CheckBoundry(X1, Y1, X2, Y2)

        For x = X1 To X2
            For y = Y1 To Y2
                If Land(x, y) Then
                    count = count + 1
                End If
            Next
        Next

        ' For 3.25 percent of 1000 land tiles, the bound is 3250 \ 100 = 32, so i runs from 0 to
        ' 32.
        For i = 0 To (Percentage * count) \ 100
            For j = 0 To 32000
                x = Rnd(X1, X2)
                y = Rnd(Y1, Y2)
                If Land(x, y) <> 0 And CheckSORRange(x, y, 4) Then Exit For
            Next

            ' Every wildie uses the same fixed three-byte start; only the position differs.
            Call AddObject(x, y, Chr(1) & Chr(1) & Chr(255) & New String(Chr(0), 52))
            pStatistics.Wildies = pStatistics.Wildies + 1
        Next

        Call UpdateProgress()
    End Sub

    ''' <summary>
    ''' Same placement as Wildies, but each tree's first byte is drawn from 1 to 3.
    ''' </summary>
    Private Sub Trees(ByVal Percentage As Single, Optional ByVal X1 As Integer = 0, Optional ByVal Y1 As Integer = 0, Optional ByVal X2 As Integer = 127, Optional ByVal Y2 As Integer = 127)
        Dim count, i, j As Integer
        Dim x, y As Byte

        Call CheckBoundry(X1, Y1, X2, Y2)

        For x = X1 To X2
            For y = Y1 To Y2
                If Land(x, y) Then
                    count = count + 1
                End If
            Next y
        Next x

        For i = 0 To (Percentage * count) \ 100
            For j = 0 To 32000
                x = Rnd(X1, X2)
                y = Rnd(Y1, Y2)
                If Land(x, y) <> 0 And CheckSORRange(x, y, 4) Then Exit For
            Next
            Call AddObject(x, y, Chr(Rnd(1, 3)) & Chr(5) & Chr(255) & New String(Chr(0), 52))

            pStatistics.Trees = pStatistics.Trees + 1
        Next


        Call UpdateProgress()

    End Sub

    ''' <summary>
    ''' Returns False when (X, Y) lies in the square of side 2 * Range around any placed site, from
    ''' Range below to Range - 1 above on each axis, wrapping at the edges: with Range 4 and a site
    ''' at (10, 10), x and y from 6 to 13 are refused. Sites still at (0, 0) and slots at or beyond
    ''' Players are ignored.
    ''' </summary>
    Private Function CheckSORRange(ByVal X As Byte, ByVal Y As Byte, Optional ByVal Range As Byte = 4) As Boolean
        Dim i, j, k, x_tile, y_tile As Integer

        For i = 0 To Players - 1
            If (SOR(i).x <> 0 Or SOR(i).y <> 0) Then
                For j = 0 To Range * 2 - 1
                    For k = 0 To Range * 2 - 1
                        ' Adding 128 before Mod keeps the index non-negative near the low edge: a
                        ' site at x 2 with Range 4 gives 126 for j = 0.
                        x_tile = (SOR(i).x - Range + j + 128) Mod 128
                        y_tile = (SOR(i).y - Range + k + 128) Mod 128
                        If X = x_tile And Y = y_tile Then
                            Return False
                        End If

                    Next
                Next

            End If

        Next i
        Return True
    End Function


    ''' <summary>
    ''' Writes one 55-character record into the next free slot of the object area, then stores X * 2
    ''' and (127 - Y) * 2 at positions 5 and 7 of the record, flipping y to match the row order
    ''' BuildDATString writes.
    ''' </summary>
    Private Sub AddObject(ByVal X As Byte, ByVal Y As Byte, ByVal ObjectTemplate As String)
        ' Static keeps the flag between calls and between maps, which is why it is cleared when
        ' the buffer is empty.
        Static ObjectLimitReached As Boolean
        Dim y_tile As Byte

        ' A new map starts with an empty object buffer, and so with the limit cleared.
        If LastObjectOffset = 0 Then ObjectLimitReached = False

        If Not ObjectLimitReached Then
            y_tile = 127 - Y

            ' The check runs before the write, so the record that trips it is still stored and
            ' later calls do nothing; the error stays set for the rest of the run.
            If (LastObjectOffset / 55) > 2000 Then
                ErrorText = "More than 2000 objects generated! "
                IsError = True
                ObjectLimitReached = True
            End If

            ' Records are numbered from 1, so the first record written gets 1.
            RecordObject = LastObjectOffset \ 55 + 1

            Mid(LEVELDAT, objstart + LastObjectOffset, 55) = ObjectTemplate
            ' Coordinates are doubled, so tile 127 is stored as 254 and still fits one byte.
            Mid(LEVELDAT, (objstart + LastObjectOffset) + 4, 1) = Chr(X * 2)
            Mid(LEVELDAT, (objstart + LastObjectOffset) + 6, 1) = Chr(y_tile * 2)
            LastObjectOffset = LastObjectOffset + 55
        End If

    End Sub

    ''' <summary>
    ''' Searches for a site tile in two rounds of 1000 random tries, first inside the given bounds
    ''' and then over the whole map. A tile qualifies when it is land and not (0, 0), when the 8 by
    ''' 8 block from 3 before to 4 after it on each axis is all land, and when it lies outside range
    ''' 15 of the sites already placed. On failure, or on any exception, it sets IsError and returns
    ''' (0, 0).
    ''' </summary>
    Private Sub FindSORSpot(ByRef SORX As Byte, ByRef SORY As Byte, Optional ByVal XLowBound As Integer = 10, Optional ByVal YLowbound As Integer = 10, Optional ByVal XHighBound As Integer = 117, Optional ByVal YHighBound As Integer = 117)
        ' original works on 10,10 to 117,117
        ' The original always searched in the range of 10,10 -> 117,117
        ' and retries the range 0,0 -> 127,127 if it fails

        Dim x, y As Byte
        Dim j, k As Byte
        Dim i, l As Integer
        Dim abort As Boolean
        Try
            For l = 1 To 2
                For i = 1 To 1000
                    ' abort is True for an accepted spot; any failed test clears it.
                    abort = 1
                    x = Rnd(XLowBound, XHighBound)
                    y = Rnd(YLowbound, YHighBound)
                    If (Land(x, y) = 0 Or (x = 0 And y = 0)) Then
                        abort = 0

                    Else
                        For j = 0 To 7
                            For k = 0 To 7
                                If (Land((x + j - 3 + 128) Mod 128, (y + k - 3 + 128) Mod 128) = 0) Then abort = 0
                            Next
                        Next

                        If (Not CheckSORRange(x, y, 15)) Then abort = 0
                    End If

                    If abort Then Exit For
                Next i
                If abort Then Exit For
                ' The bounds widen to the whole map only after the first round fails.
                XLowBound = 0
                XHighBound = 127
                YLowbound = 0
                YHighBound = 127

            Next l
            If (abort = 0) Then
                ErrorText = "Insufficient land for SOR! "
                IsError = True
                SORX = 0
                SORY = 0
                Exit Sub
            End If

            SORX = x
            SORY = y
        Catch

            ErrorText = "Insufficient land for SOR! "
            IsError = True
            SORX = 0
            SORY = 0

        End Try


    End Sub

    ''' <summary>
    ''' Clears the tribe's old site so it doesn't block its own search, finds a spot with
    ''' FindSORSpot and writes the site record, then adds wildies around it in pairs: 2 or more give
    ''' the (-1, -1) and (+1, +1) neighbours, 4 the other two diagonals, 6 the left and right tiles,
    ''' 8 the tiles above and below. An odd count rounds down, so 5 gives four. A tribe outside 0 to
    ''' 3 places nothing but still counts a progress step.
    ''' </summary>
    Private Sub PlaceSOR(ByVal Tribe As Integer, ByVal StartWildies As Integer, Optional ByVal X1 As Integer = 0, Optional ByVal Y1 As Integer = 0, Optional ByVal X2 As Integer = 127, Optional ByVal Y2 As Integer = 127)
        Dim x, y As Byte

        Call CheckBoundry(X1, Y1, X2, Y2)

        If Tribe >= 0 And Tribe < 4 Then
            SOR(Tribe).x = 0
            SOR(Tribe).y = 0

            Call FindSORSpot(SOR(Tribe).x, SOR(Tribe).y, X1, Y1, X2, Y2)
            Call AddObject(SOR(Tribe).x, SOR(Tribe).y, Chr(7) & Chr(1) & Chr(Tribe) & New String(Chr(0), 52))

            x = SOR(Tribe).x
            y = SOR(Tribe).y

            If (StartWildies >= 2) Then
                Call AddObject((x - 1 + 128) Mod 128, (y - 1 + 128) Mod 128, Chr(1) & Chr(1) & Chr(255) & New String(Chr(0), 52))
                Call AddObject((x + 1) Mod 128, (y + 1) Mod 128, Chr(1) & Chr(1) & Chr(255) & New String(Chr(0), 52))
                pStatistics.Wildies = pStatistics.Wildies + 2
            End If

            If (StartWildies >= 4) Then
                Call AddObject((x + 1) Mod 128, (y - 1 + 128) Mod 128, Chr(1) & Chr(1) & Chr(255) & New String(Chr(0), 52))
                Call AddObject((x - 1 + 128) Mod 128, (y + 1) Mod 128, Chr(1) & Chr(1) & Chr(255) & New String(Chr(0), 52))
                pStatistics.Wildies = pStatistics.Wildies + 2
            End If

            If (StartWildies >= 6) Then
                Call AddObject((x - 1 + 128) Mod 128, y, Chr(1) & Chr(1) & Chr(255) & New String(Chr(0), 52))
                Call AddObject((x + 1) Mod 128, y, Chr(1) & Chr(1) & Chr(255) & New String(Chr(0), 52))
                pStatistics.Wildies = pStatistics.Wildies + 2
            End If

            If (StartWildies >= 8) Then
                Call AddObject(x, (y - 1 + 128) Mod 128, Chr(1) & Chr(1) & Chr(255) & New String(Chr(0), 52))
                Call AddObject(x, (y + 1) Mod 128, Chr(1) & Chr(1) & Chr(255) & New String(Chr(0), 52))
                pStatistics.Wildies = pStatistics.Wildies + 2
            End If

        End If

        Call UpdateProgress()

    End Sub


    ''' <summary>
    ''' Places one head as three records on the same random land tile: a base object, a spell
    ''' record, and the head record, which carries the spell record's number in its bytes 14 and 15.
    ''' Headtype 1 maps to 0, 2 to 3 and 3 to 5, with Count forced to 1 for the last two; anything
    ''' else maps to 0. Up to 1000 tiles are tried, each needing land and distance SORRange from
    ''' every site; if all fail, IsError is set and no records are written.
    ''' </summary>
    Private Sub Create_Head(Optional ByVal Headtype As Integer = 1, _
            Optional ByVal SORRange As Integer = 25, _
            Optional ByVal Occurences As Integer = 5, _
            Optional ByVal Count As Integer = 5, _
            Optional ByVal Time As Integer = 10, _
            Optional ByVal Spell As Integer = 16, _
            Optional ByVal X1 As Integer = 10, _
            Optional ByVal Y1 As Integer = 10, _
            Optional ByVal X2 As Integer = 117, _
            Optional ByVal Y2 As Integer = 117)

        Dim i As Integer
        Dim x, y As Byte
        Dim ObjectTemplate As String
        Dim tselected As String
        Call CheckBoundry(X1, Y1, X2, Y2)


        Select Case Headtype
            Case 1
                Headtype = 0 ' Stonehead
            Case 2
                Headtype = 3 ' ExplodeHead
                Count = 1
            Case 3
                Headtype = 5 ' BribeHead
                Count = 1
            Case Else
                Headtype = 0 ' Stone head

        End Select


        ObjectTemplate = New String(Chr(0), 55)
        Mid(ObjectTemplate, 1, 1) = Chr(6)
        Mid(ObjectTemplate, 2, 1) = Chr(6)
        Mid(ObjectTemplate, 8, 1) = Chr(Headtype)
        Mid(ObjectTemplate, 9, 1) = Chr(1)
        Mid(ObjectTemplate, 11, 1) = Chr(Occurences)
        Mid(ObjectTemplate, 12, 1) = Chr(Count)
        ' Time is stored tripled as two little-endian bytes, so 10 becomes 30, written as 30 then
        ' 0.
        Mid(ObjectTemplate, 34, 2) = MKI(CShort(Time * 3))
        Mid(ObjectTemplate, 38, 1) = Chr(1)


        tselected = New String(Chr(0), 55)
        Mid(tselected, 1, 1) = Chr(2)
        Mid(tselected, 2, 1) = Chr(6)
        Mid(tselected, 3, 1) = Chr(255)
        Mid(tselected, 8, 1) = Chr(11)
        Mid(tselected, 9, 1) = Chr(Spell)
        Mid(tselected, 10, 1) = Chr(3)
        Mid(tselected, 11, 1) = Chr(1)


        For i = 1 To 1000
            x = Rnd(X1, X2)
            y = Rnd(Y1, Y2)
            If Land(x, y) <> 0 Then
                If CheckSORRange(x, y, SORRange) Then

                    ' The base record is built inline, with its ninth byte drawn from 0 to 7.
                    Call AddObject(x, y, Chr(9) & Chr(5) & Chr(255) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(Rnd(0, 7)) & New String(Chr(0), 46))
                    Call AddObject(x, y, tselected)
                    ' RecordObject now holds the number of the spell record just written, so the
                    ' head record refers to it; these three calls must stay in this order.
                    Mid$(ObjectTemplate, 14, 2) = MKI(CShort(RecordObject))
                    Call AddObject(x, y, ObjectTemplate)
                    Exit For
                End If
            End If
        Next

        ' The loop counter reaches 1001 only when every try failed without Exit For.
        If i = 1001 Then
            ErrorText = "Insufficient land for Stonehead! "
            IsError = True
        Else
            pStatistics.Heads = pStatistics.Heads + 1
        End If

        Call UpdateProgress()

    End Sub

    ''' <summary>
    ''' Writes the header values into fixed positions of LEVELHEADER, counted from 1 as Mid does:
    ''' spells as four little-endian bytes at 1 to 4, huts at 5 to 8, the player count at 89,
    ''' constant bytes at 90 to 96, landscape and tree style reduced Mod 256 at 97 and 98, and 2 or
    ''' 0 at 99 for god mode.
    ''' </summary>
    Private Sub Createheader(ByVal Landscape As Integer, ByVal Treestyle As Integer, ByVal Spells As Integer, ByVal Huts As Integer, ByVal GodMode As Boolean)

        Mid(LEVELHEADER, 1, 4) = MKI(Spells)
        Mid(LEVELHEADER, 5, 4) = MKI(Huts)
        Mid(LEVELHEADER, 89, 1) = Chr(Players)
        Mid(LEVELHEADER, 90, 1) = Chr(&H82)
        Mid(LEVELHEADER, 91, 1) = Chr(&H82)
        Mid(LEVELHEADER, 92, 1) = Chr(&H82)
        Mid(LEVELHEADER, 93, 1) = Chr(1)
        Mid(LEVELHEADER, 94, 1) = Chr(2)
        Mid(LEVELHEADER, 95, 1) = Chr(4)
        Mid(LEVELHEADER, 96, 1) = Chr(8)
        Mid(LEVELHEADER, 97, 1) = Chr(Landscape Mod 256)
        Mid(LEVELHEADER, 98, 1) = Chr(Treestyle Mod 256)

        If GodMode = True Then
            Mid(LEVELHEADER, 99, 1) = Chr(&H2)
        Else
            Mid(LEVELHEADER, 99, 1) = Chr(&H0)
        End If

    End Sub

    ''' <summary>
    ''' Counts land tiles and the highest height, labels connected land, then counts tiles per label
    ''' and sorts the counts largest first for the report. Land connects through all eight
    ''' neighbours, wrapping at the edges as in Smoothmap. Each land tile can trigger a scan of the
    ''' whole grid, so this step is far slower than the others and reports one progress step per
    ''' row.
    ''' </summary>
    Private Sub CalcStats()
        Dim i, j As Integer
        Dim x, y, h, k As Integer
        Dim row, col As Integer
        Dim sorted As Boolean
        Dim t(8) As Integer
        Dim IslandNumbers(127, 127) As Integer
        ' Row 0 is swap space for the sort, and each later row holds a label and its tile count;
        ' the map has at most 16384 land tiles, so 17000 rows always suffice.
        Dim TieList(17000, 1) As Integer ' max size

        pStatistics.Islands = 0
        pStatistics.HighestLand = 0

        pStatistics.LandMass = 0
        Dim neighbour As Integer

        ' Every land tile starts with its own label, from 1 up to the land count, so Islands
        ' briefly holds the land total.
        For h = 0 To 127
            For i = 0 To 127
                If Land(i, h) > 0 Then
                    pStatistics.LandMass = pStatistics.LandMass + 1
                    pStatistics.Islands = pStatistics.Islands + 1
                    IslandNumbers(i, h) = pStatistics.Islands

                Else
                    IslandNumbers(i, h) = 0
                End If

                If Land(i, h) > pStatistics.HighestLand Then
                    pStatistics.HighestLand = Land(i, h)
                End If
            Next
        Next

        For h = 0 To 127
            y = (h + 1) Mod 128
            k = (h + 127) Mod 128

            Call UpdateProgress(0)

            For i = 0 To 127
                x = (i + 1) Mod 128
                j = (i + 127) Mod 128

                If Land(i, h) > 0 Then

                    t(1) = IslandNumbers(x, h)
                    t(2) = IslandNumbers(j, h)
                    t(3) = IslandNumbers(i, k)
                    t(4) = IslandNumbers(i, y)
                    t(5) = IslandNumbers(j, k)
                    t(6) = IslandNumbers(j, y)
                    t(7) = IslandNumbers(x, k)
                    t(8) = IslandNumbers(x, y)

                    ' Takes the smallest non-zero label among this tile and its neighbours, then
                    ' relabels, across the whole map, every tile whose label equals one of the
                    ' neighbours' labels to that smallest value.
                    pStatistics.Islands = IslandNumbers(i, h)

                    For neighbour = 1 To 8
                        If (t(neighbour) <> 0 And t(neighbour) < pStatistics.Islands) Then
                            pStatistics.Islands = t(neighbour)
                        End If
                    Next

                    For row = 0 To 127
                        For col = 0 To 127
                            If (IslandNumbers(col, row) <> 0 And IslandNumbers(col, row) <> pStatistics.Islands) Then
                                For neighbour = 1 To 8
                                    If (IslandNumbers(col, row) = t(neighbour)) Then
                                        IslandNumbers(col, row) = pStatistics.Islands
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    Next
                End If

            Next
        Next

        ' Islands is reused: it is reset here and then counts distinct labels.
        pStatistics.Islands = 0

        For h = 0 To 127
            For i = 0 To 127
                If IslandNumbers(i, h) > 0 Then
                    ' Looks the label up among the rows found so far; a new label opens the next
                    ' row with a count of 1.
                    For j = 0 To pStatistics.Islands
                        If (TieList(j, 0) = IslandNumbers(i, h)) Then
                            TieList(j, 1) = TieList(j, 1) + 1
                            GoTo donestatspois
                        End If
                    Next j
                    pStatistics.Islands = pStatistics.Islands + 1
                    TieList(pStatistics.Islands, 0) = IslandNumbers(i, h)
                    TieList(pStatistics.Islands, 1) = TieList(pStatistics.Islands, 1) + 1
                End If
donestatspois:
            Next i
        Next

        ReDim pStatistics.IslandSize(pStatistics.Islands)

        ' Bubble sort, largest count first, using row 0 as the temporary.
        Do
            sorted = True

            For i = 2 To pStatistics.Islands

                If TieList(i, 1) > TieList(i - 1, 1) Then
                    sorted = False
                    TieList(0, 0) = TieList(i, 0)
                    TieList(i, 0) = TieList(i - 1, 0)
                    TieList(i - 1, 0) = TieList(0, 0)
                    TieList(0, 1) = TieList(i, 1)
                    TieList(i, 1) = TieList(i - 1, 1)
                    TieList(i - 1, 1) = TieList(0, 1)
                End If

                pStatistics.IslandSize(1) = TieList(1, 1)
                pStatistics.IslandSize(i) = TieList(i, 1)
            Next i
        Loop Until sorted = True

        ' Fills index 1 when the sort loop never ran, as happens with a single island.
        If pStatistics.Islands > 0 Then pStatistics.IslandSize(1) = TieList(1, 1)

        ' GenerateMap clears Statistics, so it holds this map's report alone.
        Statistics = Statistics & "Land : " & pStatistics.LandMass & " (" & ((pStatistics.LandMass * 100) \ 16384) & "%)" & vbCrLf
        ' The land share on the line before is out of 16384 tiles, so 4096 land tiles give 25%.
        Statistics = Statistics & "Islands : " & pStatistics.Islands & vbCrLf

        ' At most the four largest islands are listed.
        For i = 1 To Math.Min(4, pStatistics.Islands)
            Statistics = Statistics & "Island " & i & " : " & pStatistics.IslandSize(i) & vbCrLf
        Next

        Statistics = Statistics & "Highest Land : " & pStatistics.HighestLand & vbCrLf
        Statistics = Statistics & "Wildies : " & pStatistics.Wildies & vbCrLf
        Statistics = Statistics & "Trees : " & pStatistics.Trees & vbCrLf
        Statistics = Statistics & "Heads : " & pStatistics.Heads & vbCrLf
        Statistics = Statistics & "Players : " & Players & vbCrLf
    End Sub

    ''' <summary>
    ''' Clamps X1 and Y1 into 0 to 127, then swaps each pair if reversed, so X1 &lt;= X2 and Y1
    ''' &lt;= Y2 on return; X2 and Y2 are not clamped. For example, X1 = 200 and X2 = 50 become X1 =
    ''' 127, then swap to 50 and 127.
    ''' </summary>
    Private Sub CheckBoundry(ByRef X1 As Integer, ByRef Y1 As Integer, ByRef X2 As Integer, ByRef Y2 As Integer)

        If (X1 > 127) Then X1 = 127
        If (X1 < 0) Then X1 = 0
        If (Y1 > 127) Then Y1 = 127
        If (Y1 < 0) Then Y1 = 0

        If (X1 > X2) Then
            Dim X3 As Integer = X2
            X2 = X1
            X1 = X3

        End If

        If (Y1 > Y2) Then
            Dim Y3 As Integer = Y2
            Y2 = Y1
            Y1 = Y3
        End If
    End Sub


    ''' <summary>
    ''' Writes the heightmap into the first 32768 characters of LEVELDAT as 128 rows of 128 two-byte
    ''' little-endian heights, starting with row y = 127 of Land, which matches the flipped y in
    ''' AddObject. A height of 300 becomes Chr(44) followed by Chr(1).
    ''' </summary>
    Private Sub BuildDATString()
        Dim x, y As Integer
        Dim temp_str As String = Nothing

        For y = 0 To 127
            For x = 0 To 127
                temp_str = temp_str & Chr(Land(x, 127 - y) Mod 256) & Chr(Land(x, 127 - y) \ 256)
            Next
        Next

        ' Mid overwrites the start of the buffer without changing its length, so the object
        ' records after it stay in place.
        Mid$(LEVELDAT, 1, Len(temp_str)) = temp_str

    End Sub

    ''' <summary>
    ''' Names a command type for error messages, using the same numbers as the Select Case in
    ''' ProcessScript.
    ''' </summary>
    Private Function TypeCommand(ByVal Type As Integer) As String
        Select Case Type
            Case 1
                Return "Land:Island"
            Case 2
                Return "Object:RSGen"
            Case 3
                Return "Land:Smooth"
            Case 4
                Return "Object:Wildies"
            Case 5
                Return "Object:Trees"
            Case 6
                Return "Object:Head"
            Case 7
                Return "Object:Object"
            Case 8
                Return "Header:Landscape"
            Case 9
                Return "Header:Spells"
            Case 10
                Return "Header:Huts"
            Case 11
                Return "Header:God"
            Case Else
                Return "Unknown Command"
        End Select

    End Function


    ''' <summary>
    ''' Advances one step only while at least two steps remain, so CurrentProgress stops at
    ''' MaxProgress - 1, and a total of 0 or 1 never reaches the division. For example, step 50 of
    ''' 200 gives ProgressPercent 25. With AutoRefresh on, each step also rebuilds the heightmap in
    ''' LEVELDAT.
    ''' </summary>
    Private Sub UpdateProgress(Optional ByVal Refresh As Boolean = True)
        If MaxProgress > CurrentProgress + 1 Then
            CurrentProgress = CurrentProgress + 1
            ProgressPercent = (CurrentProgress * 100) \ MaxProgress

            If Progress = True Then
                If Not ProgressBar Is Nothing Then
                    ProgressBar.Maximum = MaxProgress
                    ProgressBar.Value = CurrentProgress
                End If
            End If


            If AutoRefresh = True Then
                Call BuildDATString()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Appends a line, moves the caret to the end, scrolls there and repaints at once so each stage
    ''' shows while generation is still running.
    ''' </summary>
    Private Sub TextProgress(ByVal Text As String)
        If Not ProcessText Is Nothing Then
            ProcessText.Text = ProcessText.Text & Text & vbCrLf
            ProcessText.Select(ProcessText.TextLength - 1, 0)
            ProcessText.ScrollToCaret()
            ProcessText.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Returns a value from Low to High inclusive by passing High + 1 as the exclusive upper bound
    ''' of Random.Next; equal ends return that value, and a Low more than one above High makes Next
    ''' throw, which ProcessScript reports as a command error.
    ''' </summary>
    Private Function Rnd(ByVal Low As Integer, ByVal High As Integer) As Integer
        Return RandomG.Next(Low, High + 1)
    End Function

    ''' <summary>
    ''' Builds an Integer with Byte1 as the most significant byte and Byte4 as the least, by
    ''' reversing them into the little-endian order that BitConverter.ToInt32 reads on such
    ''' machines.
    ''' </summary>
    Private Function BytesToInt(ByVal Byte1 As Byte, ByVal Byte2 As Byte, ByVal Byte3 As Byte, ByVal Byte4 As Byte) As Integer
        On Error Resume Next
        Dim bytes() As Byte = {Byte4, Byte3, Byte2, Byte1}
        Return BitConverter.ToInt32(bytes, 0)
    End Function

    ''' <summary>
    ''' Two characters, low byte first: 258 gives Chr(2) followed by Chr(1).
    ''' </summary>
    Private Function MKI(ByVal value As Short) As String
        MKI = Chr(value And &HFF) & Chr((value >> 8) And &HFF)
    End Function

    ''' <summary>
    ''' Four characters, low byte first, the layout Createheader uses for spells and huts.
    ''' </summary>
    Private Function MKI(ByVal value As Integer) As String
        MKI = Chr(value And &HFF) & Chr((value >> 8) And &HFF) & Chr((value >> 16) And &HFF) & Chr((value >> 24) And &HFF)
    End Function

End Class
