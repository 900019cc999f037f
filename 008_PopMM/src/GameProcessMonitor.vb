''' <summary>
''' Watches the game process, either one already running when the object is built or one started by
''' LaunchGame, using two Tick-driven timers. The launch timer polls every five seconds until the
''' process appears and a one-byte read from its memory turns nonzero; it then posts a room message
''' and requests a sync. After seven polls without that result it gives up and leaves the game. The
''' check timer polls every second, and once the process can no longer be found by name it runs
''' EndMonitoring, which undoes the table's script, card and mappack changes and reports slot
''' results, so SelectTable must have set the table by then.
''' </summary>
Public NotInheritable Class GameProcessMonitor

    ''' <summary>
    ''' UpdateSlots reads this: a non-empty value marks the user's slots Completed and sends a
    ''' score, while an empty value or Nothing marks them Failed and sends points. VB treats Nothing
    ''' as equal to String.Empty in this comparison.
    ''' </summary>
    Public PendingTarget As String
    Dim WithEvents _proc As Process
    Dim _memory As New ProcessMemory
    Dim WithEvents _checkTimer As New Timer
    Dim WithEvents _launchTimer As New Timer
    Dim _isActive As Boolean = False	'is process active?
    Dim _getMemory As Boolean = False	'should we get memory?
    ''' <summary>
    ''' Reset to 0 when the wait either succeeds or gives up, so the next launch starts counting
    ''' afresh.
    ''' </summary>
    Dim _waitTicks As Integer	'no of times the timer has to run and yet the process has not been detected

    ''' <summary>
    ''' Attaches to a process that is already running. Only the check timer starts here and
    ''' _getMemory stays False, so when that process ends EndMonitoring only logs and stops the
    ''' timer.
    ''' </summary>
    Public Sub New()
        _checkTimer.Enabled = False
        _launchTimer.Enabled = False
        _launchTimer.Interval = 5000
        _proc = FindGameProcess()
        If _proc Is Nothing = False Then
            AppState.Log.WriteLogEvent("Active game found - activating memory timer", bf.vf, False)
            _checkTimer.Enabled = True
            _checkTimer.Interval = 1000 '1 s per game tick
            _isActive = True
        End If
    End Sub

    ''' <summary>
    ''' _group is Nothing until SelectTable runs, so calling this earlier raises a
    ''' NullReferenceException.
    ''' </summary>
    Public Function GetTableId() As Integer
        Return _group.GetGroupId()
    End Function

    Public Sub SelectTable(ByVal tableId As Integer)
        _group = AppState.GetConnection().GameManager.FindGroup(tableId)
    End Sub

    ''' <summary>
    ''' The configured value picks which of two process names to search for, and the first process
    ''' found is returned. The result is Nothing if the value matches neither branch or no process
    ''' has that name. Both timers call this on every tick, so the process list is queried anew each
    ''' time.
    ''' </summary>
    Public Function FindGameProcess() As Process
        Dim found As Process
        If AppState.Config.GetOrSetValue(bb.vc, bb.vd) = bb.ve Then

            Dim processes() As Process = Process.GetProcessesByName(bb.vf)
            For Each found In processes
                If found Is Nothing = False Then Return found
            Next
        End If

        If AppState.Config.GetOrSetValue(bb.vc, bb.vd) = bb.vd Then
            Dim processes() As Process = Process.GetProcessesByName(bb.vg)
            For Each found In processes
                If found Is Nothing = False Then Return found
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Only logs. The end of the game is detected by the check timer's polling, not by this
    ''' handler.
    ''' </summary>
    Private Sub OnProcessExited(ByVal sender As Object, ByVal e As EventArgs) Handles _proc.Exited
        AppState.Log.WriteLogEvent("W3 Process Exited -> set ThreadIsRunning = False", bf.vf, False)
    End Sub

    Private Sub OnLaunchTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles _launchTimer.Tick
        ' The timer runs every 5000 ms, so this count measures the time since launch.
        _waitTicks += 1
        ' The eighth tick, about 40 seconds after launch (8 × 5 s), gives up without checking
        ' again. Ticks one to seven each check once.
        If _waitTicks > 7 Then
            AppState.GetConnection().RoomManager.GetRoom(AppState.GetConnection().CurrentTab, False).AppendText(bb.vh, bb.vi, RGB(132, 172, 192), 9, False, True, False)
            AppState.GetConnection().LeaveGame()
            _waitTicks = 0
            _launchTimer.Enabled = False
        Else
            ' On every tick where the process is seen, the process is handed to _memory and a
            ' handle with operation, read and write rights is opened. The Write helpers below use
            ' that handle.
            If FindGameProcess() Is Nothing = False Then
                AppState.GetConnection().RoomManager.GetRoom(AppState.GetConnection().CurrentTab, False).AppendText(bb.vj, bb.vi, RGB(132, 172, 192), 9, False, True, False)
                _memory.SetTargetProcess(FindGameProcess())
                _memory.OpenProcessHandle()

                Dim data As Byte()
                ' The same configured value that chose the process name chooses which fixed
                ' address is read. One byte is read and the byte count is discarded.
                If AppState.Config.GetOrSetValue(bb.vc, bb.vd) = bb.vd Then
                    data = _memory.ReadMemory(New IntPtr(&H894D04), 1, 0)
                Else
                    data = _memory.ReadMemory(New IntPtr(&H87D29C), 1, 0)
                End If
                ' A zero byte leaves both the timer and _waitTicks running, so the next tick tries
                ' again.
                If data(0) <> 0 Then
                    AppState.GetConnection().RoomManager.GetRoom(AppState.GetConnection().CurrentTab, False).AppendText(bb.vq, bb.vi, RGB(132, 172, 192), 9, False, True, False)
                    AppState.GetConnection().RequestSync()

                    ' The in-game patches (custom resolution, texture fix and the per-executable fixes) wrote
                    ' the game's memory at addresses that are not in the sources; the game is a stand-in here.

                    _waitTicks = 0
                    _launchTimer.Enabled = False	 'stop
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Set by SelectTable. GetTableId, UpdateSlots and EndMonitoring use it, so
    ''' SelectTable must run before the game ends.
    ''' </summary>
    Dim _group As SlotGroup	'table which has launched the game

    ''' <summary>
    ''' Looks up the logged-in user and scans every non-empty slot of _group whose item id equals
    ''' that user's id. Each match gets a status, a report to the server, a mark and a room message.
    ''' Which status and report is decided by PendingTarget.
    ''' </summary>
    Private Sub UpdateSlots()
        Dim character As CharacterInfo = AppState.GetConnection().UserManager.GetUser(AppState.GetConnection().LoggedInUserId)
        If PendingTarget <> String.Empty Then
            For i As Integer = 0 To _group.GetSlotCount() - 1
                If _group.GetSlot(i) IsNot Nothing AndAlso _group.GetSlot(i).GetItem().GetId() = character.GetId() Then
                    _group.GetSlot(i).SetStatus(Slot.SlotStatus.Completed)
                    AppState.GetConnection().SendScore(_group.GetGroupId(), i, AppState.GetConnection().LoggedInUserId)
                    _group.GetSlot(i).SetMarked(True)
                    AppState.GetConnection().RoomManager.GetRoom(AppState.GetConnection().CurrentTab, False).AppendText(bb.vr, bb.vs, RGB(66, 102, 132), 10, False, False, False)
                End If
            Next
        Else
            For i As Integer = 0 To _group.GetSlotCount() - 1
                If _group.GetSlot(i) Is Nothing = False Then
                    If _group.GetSlot(i).GetItem().GetId() = character.GetId() Then
                        _group.GetSlot(i).SetStatus(Slot.SlotStatus.Failed)
                        AppState.GetConnection().SendPoints(_group.GetGroupId(), i, AppState.GetConnection().LoggedInUserId)
                        _group.GetSlot(i).SetMarked(True)
                        AppState.GetConnection().RoomManager.GetRoom(AppState.GetConnection().CurrentTab, False).AppendText(bb.vt, bb.vs, RGB(66, 102, 132), 10, False, False, False)
                    End If
                End If
            Next
        End If
        ' Clearing PendingTarget means the next game reports Failed unless PendingTarget is set
        ' again.
        PendingTarget = String.Empty
        ' The user list is refreshed after the reports are sent.
        AppState.GetConnection().UserManager.Refresh()
    End Sub

    ''' <summary>
    ''' Once no process with the configured name remains, monitoring ends. A different process with
    ''' the same name keeps it alive.
    ''' </summary>
    Private Sub OnCheckTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles _checkTimer.Tick
        If FindGameProcess() Is Nothing = True Then
            _isActive = False
            EndMonitoring()
        End If
    End Sub

    Public Function IsMonitoring() As Boolean
        Return _isActive
    End Function

    Public Function IsLaunched() As Boolean
        Return _getMemory
    End Function

    ''' <summary>
    ''' Cleanup runs only for games started by LaunchGame (_getMemory True). The order is: reset the
    ''' script file if the table uses scripts, restore cards, restore mappack backups, clear the
    ''' table's started and expanded flags, report slots for tables that are not open, and mark the
    ''' user away. The check timer is stopped on both paths.
    ''' </summary>
    Private Sub EndMonitoring()
        AppState.Log.WriteLogEvent("W3 Process gone -> disable timer + set ThreadIsRunning = False", bf.vf, False)
        If _getMemory = True Then
            AppState.Log.WriteLogEvent("Running DoPurges + Saving Data", bf.vf, False)
            If _group.GetScriptOn() = True Then
                Dim writer As New ConfigWriter
                ' A fresh LineStore is reset to its template, and the config file named from
                ' StringTable is then rewritten.
                Dim store As New LineStore
                store.ResetToTemplate()
                writer.FileName = StringTable.GetString(98197975)
                writer.Write()
            End If

            If _group.GetCardsOn() = True Then
                AppState.Cards.Restore()
            End If

            If _group.GetMappackOn() = True Then
                AppState.Patcher.RestoreBackups()
            End If

            ' The group is fetched again from GameManager using the id held by _group, and the
            ' flags are set on that instance.
            Dim group As SlotGroup = AppState.GetConnection().GameManager.FindGroup(GetTableId())
            group.SetStarted(False)
            group.SetExpanded(False)
            If group.GetOpen() = False Then
                UpdateSlots()
            End If
            AppState.GetConnection().SendUserAway(AppState.GetConnection().LoggedInUserId)
        Else
            AppState.Log.WriteLogEvent("Requested not to get memory values, set to: ", bf.vf, False)
        End If

        _checkTimer.Enabled = False	 'stop
    End Sub

    ''' <summary>
    ''' The configured value is used as the executable to start, and e is passed as its argument
    ''' string, with the install directory as the working directory. Both timers start together: the
    ''' launch timer waits for the memory byte and the check timer waits for the process to end.
    ''' </summary>
    Public Sub LaunchGame(ByVal e As String)
        AppState.Log.WriteLogEvent(AppState.Config.GetOrSetValue(bb.vc, bb.vd) & " running path: " & e, String.Empty, False)
        Dim info As New ProcessStartInfo(AppState.Config.GetOrSetValue(bb.vc, bb.vd), e)
        info.WorkingDirectory = AppState.installDir
        _proc = Process.Start(info)

        _launchTimer.Enabled = True   'start process watchdog
        _launchTimer.Interval = 5000
        _checkTimer.Enabled = True '1sec update
        _checkTimer.Interval = 1000

        _isActive = True	'do check
        ' Setting _getMemory here makes EndMonitoring perform the full cleanup later.
        _getMemory = True	'get memory values
    End Sub

    ''' <summary>
    ''' BitConverter gives the bytes in the machine's order, so on a little-endian PC 800 (0x0320)
    ''' is written as {32, 3}. The handle must already have been opened by the launch timer, and the
    ''' count of bytes written is discarded.
    ''' </summary>
    Public Sub WriteMemoryShort(ByVal address As IntPtr, ByVal value As Short)
        Dim bytes As Byte() = BitConverter.GetBytes(value)

        Dim written As Integer
        _memory.WriteMemory(address, bytes, written)
    End Sub

    ''' <summary>
    ''' Writes four bytes in the machine's byte order. Like WriteMemoryShort, it relies on the
    ''' handle opened in OnLaunchTimerTick.
    ''' </summary>
    Public Sub WriteMemoryInt(ByVal address As IntPtr, ByVal value As Integer)
        Dim bytes As Byte() = BitConverter.GetBytes(value)

        Dim written As Integer
        _memory.WriteMemory(address, bytes, written)
    End Sub

    ''' <summary>
    ''' Writes a one-element array, so exactly one byte is written at the address.
    ''' </summary>
    Public Sub WriteMemoryByte(ByVal address As IntPtr, ByVal value As Byte)
        Dim bytes(0) As Byte
        bytes(0) = value

        Dim written As Integer
        _memory.WriteMemory(address, bytes, written)
    End Sub

End Class
