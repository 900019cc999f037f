''' <summary>
''' Wraps one target process and one native handle for reading and writing its memory.
''' SetTargetProcess and OpenProcessHandle must run before ReadMemory or WriteMemory, both of which
''' use the stored handle. CloseProcessHandle releases the handle and throws if the close fails.
''' </summary>
Public NotInheritable Class ProcessMemory
    Dim _process As Process = Nothing
    Dim _handle As IntPtr = IntPtr.Zero

    Public Function GetTargetProcess() As Process
        Return _process
    End Function

    Public Sub SetTargetProcess(ByVal e As Process)
        _process = e
    End Sub

    Public Sub CloseProcessHandle()
        Dim result As Integer = NativeMethods.CloseHandle(_handle)
        If result = 0 Then Throw New Exception("Exception when attempting to close process handle")
    End Sub


    Public Sub OpenProcessHandle()
        Dim access As NativeMethods.ProcessRights = NativeMethods.ProcessRights.VmOperation Or NativeMethods.ProcessRights.VmRead Or NativeMethods.ProcessRights.VmWrite
        ' Passing 1 as bInheritHandle makes the handle inheritable by child processes. The new
        ' handle replaces the one stored before.
        _handle = NativeMethods.OpenProcess(CUInt(access), 1, CUInt(_process.Id))

    End Sub


    Public Function ReadMemory(ByVal address As IntPtr, ByVal size As UInteger, ByRef bytesRead As Integer) As Byte()
        ' New Byte(size - 1) has size elements, so a size of 1 gives a one-byte buffer.
        Dim buffer As Byte() = New Byte(size - 1) {}
        Dim read As IntPtr = Nothing
        ' The API's return value is ignored. Callers learn the outcome only through bytesRead.
        NativeMethods.ReadProcessMemory(_handle, address, buffer, size, read)
        bytesRead = read.ToInt32
        Return buffer
    End Function

    Public Sub WriteMemory(ByVal address As IntPtr, ByVal data() As Byte, ByRef bytesWritten As Integer)
        Dim written As IntPtr = Nothing
        NativeMethods.WriteProcessMemory(_handle, address, data, CUInt(data.Length), written)
        bytesWritten = written.ToInt32
    End Sub

End Class
