''' <summary>
''' Form nesting CDROM_TOC, the fixed-size buffer DeviceIoControl fills with a disc's table of
''' contents.
''' </summary>
Public Class Form1
    Inherits Windows.Forms.Form

    Public Structure CDROM_TOC
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Public Length() As Byte
        Public FirstTrack, LastTrack As Byte
        ' 100 TRACK_DATA of 8 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=800)> Public TrackData() As Byte
    End Structure
End Class
