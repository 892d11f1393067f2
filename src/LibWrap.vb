' Declares the Win32 kernel32 functions that the rest of the program calls directly, grouped in
' one class. File calls are chained by handle: CreateFile returns a SafeFileHandle that
' SetFilePointer, ReadFile, SetEndOfFile and DeviceIoControl take, so the handle must be opened
' first. Drive functions take root path strings instead of handles.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32.SafeHandles

Public Class LibWrap
    ''' <summary>
    ''' The In and Out attributes make the marshaller copy the filled search record back into the
    ''' passed object after the call.
    ''' </summary>
    Declare Auto Function FindFirstFile Lib "Kernel32.dll" (ByVal fileName As String, <[In], Out> ByVal findFileData As SRP.FindData) As Integer
    Declare Auto Function CreateFile Lib "kernel32.dll" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As SafeFileHandle
    Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal hObject As SafeFileHandle) As SafeFileHandle
    ''' <summary>
    ''' Aliasing CloseHandle lets callers close a handle held as a plain number rather than a
    ''' SafeFileHandle.
    ''' </summary>
    Declare Auto Function CloseHandle2 Lib "kernel32.dll" Alias "CloseHandle" (ByVal hObject As Long) As Integer
    Declare Auto Function SetFilePointer Lib "kernel32.dll" (ByVal hFile As SafeFileHandle, ByVal lDistanceToMove As Integer, ByVal lpDistanceToMoveHigh As Integer, ByVal dwMoveMethod As Integer) As Integer

    ''' <summary>
    ''' The byte count actually read comes back through the ByRef argument, which can be smaller
    ''' than the requested count.
    ''' </summary>
    Declare Auto Function ReadFile Lib "kernel32.dll" (ByVal hndRef As SafeFileHandle, ByVal buffer() As Byte, ByVal numberOfBytesToRead As Integer, ByRef numberOfBytesRead As Integer, ByVal flag As Integer) As Integer
    Declare Auto Function SetEndOfFile Lib "kernel32.dll" (ByVal hFile As SafeFileHandle) As Integer

    Declare Auto Function GetLogicalDriveStrings Lib "kernel32.dll" Alias "GetLogicalDriveStringsA" (ByVal nBufferLength As Long, ByVal lpBuffer As String) As Long

    Declare Auto Function GetDriveType Lib "kernel32.dll" (ByVal lpRootPathName As String) As Integer

    Declare Auto Function GetVolumeInformation Lib "kernel32.dll" (ByVal lpRootPathName As String, _
    ByVal lpVolumeNameBuffer As String, ByRef nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, _
    ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, _
    ByVal lpFileSystemNameBuffer As String, ByRef nFileSystemNameSize As Integer) As Integer

    ''' <summary>
    ''' The output buffer is typed as the CDROM_TOC structure, so this declaration only suits
    ''' control codes whose output fills that structure.
    ''' </summary>
    Declare Auto Function DeviceIoControl Lib "kernel32" (ByVal hDevice As SafeFileHandle, ByVal dwIoControlCode As Integer, ByVal lpInBuffer As Integer, ByVal nInBufferSize As Integer, ByRef lpOutBuffer As Form1.CDROM_TOC, ByVal nOutBufferSize As Integer, ByRef lpBytesReturned As Integer, ByVal lpOverlapped As Integer) As Integer
    Declare Function GetLastError Lib "kernel32" () As Integer
    ''' <summary>
    ''' Each ByRef Long receives a byte count from the call.
    ''' </summary>
    Declare Auto Function GetDiskFreeSpaceEx Lib "kernel32" (ByVal lpRootPathName As String, ByRef lpFreeBytesAvailable As Long, _
            ByRef lpTotalNumberOfBytes As Long, ByRef lpTotalNumberOfFreeBytes As Long) As Integer
    Declare Auto Function GetFileSizeEx Lib "kernel32" (ByVal hFile As IntPtr, ByRef lpFileSize As Long) As Boolean

End Class
