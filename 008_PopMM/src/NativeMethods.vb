' Declares the kernel32 functions used to open, read, write and close another process's memory,
' plus the access-right flags passed to OpenProcess. ProcessMemory combines VmOperation, VmRead
' and VmWrite into one mask: 0x8 | 0x10 | 0x20 = 0x38.
Imports System.Runtime.InteropServices

Partial Friend NotInheritable Class NativeMethods
    Public Declare Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Integer
    Public Declare Function OpenProcess Lib "kernel32.dll" (ByVal dwDesiredAccess As UInteger, ByVal bInheritHandle As Integer, ByVal dwProcessId As UInteger) As IntPtr
    ''' <summary>
    ''' Returns nonzero on success, and the number of bytes actually copied comes back through the
    ''' last argument.
    ''' </summary>
    Public Declare Function ReadProcessMemory Lib "kernel32.dll" (ByVal hProcess As IntPtr, ByVal lpBaseAddress As IntPtr, <[In](), Out()> ByVal lpBuffer As Byte(), ByVal nSize As UInteger, ByRef lpNumberOfBytesRead As IntPtr) As Integer
    ''' <summary>Access rights asked of OpenProcess</summary>
    <Flags()> Public Enum ProcessRights As UInteger
        VmOperation = &H8
        VmRead = &H10
        VmWrite = &H20
    End Enum

    Public Declare Function WriteProcessMemory Lib "kernel32.dll" (ByVal hProcess As IntPtr, ByVal lpBaseAddress As IntPtr, <[In](), Out()> ByVal lpBuffer As Byte(), ByVal nSize As UInteger, ByRef lpNumberOfBytesWritten As IntPtr) As Integer
End Class
