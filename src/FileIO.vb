#Region "Imports"


Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices

#End Region

''' <summary>
''' kernel32 declarations for opening the HID and for the read and write of its reports
''' </summary>
''' <remarks>Lib "kernel32" without ".dll": Mono maps the name "kernel32.dll" to its own functions.</remarks>
Friend NotInheritable Class FileIO

#Region "DEFINES / DECLARATIONS / GLOBALS"

    Friend Const WAIT_OBJECT_0 As Integer = 0

#End Region

#Region "API FUNCTIONS"

    ''' <summary>
    ''' DllImport rather than Declare: Declare passes a String by reference, which fails for Nothing.
    ''' </summary>
    <DllImport("kernel32", CharSet:=CharSet.Auto)> _
    Friend Shared Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As UInteger, _
        ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, _
        ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As SafeFileHandle
    End Function

    Friend Declare Auto Function CreateEvent Lib "kernel32" (ByVal lpEventAttributes As IntPtr, ByVal bManualReset As Boolean, _
        ByVal bInitialState As Boolean, ByVal lpName As IntPtr) As IntPtr

    Friend Declare Function ReadFile Lib "kernel32" (ByVal hFile As SafeFileHandle, ByVal lpBuffer As IntPtr, _
        ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As IntPtr) As Boolean

    Friend Declare Function WriteFile Lib "kernel32" (ByVal hFile As SafeFileHandle, ByVal lpBuffer() As Byte, _
        ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As IntPtr) As Boolean

    Friend Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As IntPtr, ByVal dwMilliseconds As Integer) As Integer

    Friend Declare Function CancelIo Lib "kernel32" (ByVal hFile As SafeFileHandle) As Boolean

    Friend Declare Function CloseHandle Lib "kernel32" (ByVal hObject As IntPtr) As Boolean

#End Region

End Class
