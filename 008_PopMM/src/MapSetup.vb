''' <summary>
''' Holds module-wide state for preparing a map before a launch and offers two routes. The Path
''' route builds and saves the files at once through MapFileWriter. The Script route only stores its
''' inputs, sets _isGenerating and asks the connection to check the script, and RunMapGeneration
''' later finishes the work with MapGenerator. Both routes end in MapGenerated.
''' </summary>
Public Module MapSetup
    Public _mapWriter As MapFileWriter
    Public _mapGenerator As MapGenerator
    Public MapIndex As Integer

    Public IsMapReady As Boolean
    Public CurrentAction As MapAction
    Public CurrentMapName As String
    Public _isGenerating As Boolean	'checks if a script needs to be generated before launching the game

    Private _playerCount As Integer
    Private _symmetrical As Integer
    Private _seed As Integer
    Private _scriptName As String

    ''' <summary>
    ''' The progress bar has one step, so it shows 0 until MapGenerated sets it to 1. Any action
    ''' other than the two enum values only clears IsMapReady and the bar.
    ''' </summary>
    Public Sub BeginMapAction(ByVal seed As Long, ByVal action As MapAction, ByVal playerCount As Integer, ByVal symmetrical As Boolean, ByVal scriptName As String)
        IsMapReady = False
        AppGlobals.Forms().MainForm.tedProgressGen.Max = 1
        AppGlobals.Forms().MainForm.tedProgressGen.Value = 0
        ' The Path route unlocks the current group. The Script route locks it and shows the script
        ' name as its tooltip.
        If action = MapAction.Path Then	 'path
            Dim group As SlotGroup = AppState.GetConnection().GameManager.FindGroup(AppState.GetConnection().State)
            group.SetLocked(False)
            _mapWriter = New MapFileWriter
            _mapWriter.SetLevelOption(playerCount)
            _mapWriter.SetFlagOption(symmetrical)
            _mapWriter.Generate(seed) 'seed 
            _mapWriter.FillLevelBuffer()
            _mapWriter.WriteHeader(playerCount)
            _mapWriter.ReadLevelFromGame()
            _mapWriter.SaveFiles()
            MapGenerated()

        ElseIf action = MapAction.Script Then	'script
            Dim group As SlotGroup = AppState.GetConnection().GameManager.FindGroup(AppState.GetConnection().State)
            group.SetLocked(True)
            group.SetTooltip(scriptName)
            _mapGenerator = New MapGenerator
            _isGenerating = True
            _playerCount = playerCount
            _symmetrical = CInt(symmetrical)
            _scriptName = scriptName
            ' CInt raises OverflowException for seeds outside the Integer range.
            _seed = CInt(seed)	'seed 
            AppState.GetConnection().CheckScript(scriptName)
        End If
    End Sub

    Public Sub RunMapGeneration()
        ' Depends on a prior Script-route BeginMapAction. Without one, _mapGenerator is Nothing
        ' and this call raises a NullReferenceException.
        _mapGenerator.GenerateMap(AppState.Loader.GetScriptPath(_scriptName), CByte(_playerCount), _seed)
        _mapGenerator.FetchMapFiles()
        _mapGenerator.LoadMapIntoGame()
        _mapGenerator.WriteMapFiles()
        ' The flag is cleared before MapGenerated, so IsMapReady is only set after generation is
        ' done.
        _isGenerating = False
        MapGenerated()
    End Sub

    ''' <summary>The level and header files are written for the game; the tab's bar shows it done.</summary>
    Private Sub MapGenerated()
        IsMapReady = True
        AppGlobals.Forms().MainForm.tedProgressGen.Value = 1
    End Sub

    Public Enum MapAction
        Path = 10
        Script = 20
    End Enum

End Module
