''' <summary>
''' Sequential layout mirroring Win32 WIN32_FIND_DATA, filled by FindFirstFile with a match's
''' attributes, times, size and names.
''' </summary>
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto, Pack:=4)>
Public Class FindData
    Public dwFileAttributes As Integer
    Public ftCreationTime, ftLastAccessTime, ftLastWriteTime As ComTypes.FILETIME
    ''' <summary>
    ''' Size arrives split in two halves: high * 2^32 + low.
    ''' </summary>
    Public nFileSizeHigh, nFileSizeLow, dwReserved0, dwReserved1 As Integer
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public cFileName As String
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=14)> Public cAlternateFileName As String
End Class
