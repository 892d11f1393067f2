''' <summary>
''' xUnit tests calling Win32 file, search, drive and volume functions and checking their outputs
''' against a prepared fixture file and drives C: and D:.
''' </summary>
Public Class Jobs
    Sub New()
        IO.File.WriteAllText("/tmp/d.iso", Space(32768) & " CD001" & Space(34) & "DISC".PadRight(8152))
    End Sub

    <Fact> Sub ReadsCutsAndSizesAFile()
        Dim h = CreateFile("C:\d.iso", &HC0000000, 0, 0, 3, 0, 0), b(0) As Byte, size As Long
        ' Reading one byte at 32769 moves the pointer to 32770, so SetEndOfFile truncates there
        ' and the size check expects 32770.
        SetFilePointer(h, 32769, 0, 0)
        ReadFile(h, b, 1, 0, 0)
        SetEndOfFile(h)
        GetFileSizeEx(h.DangerousGetHandle(), size)
        CloseHandle(h)
        Assert.Equal(67, b(0))
        Assert.Equal(32770L, size)
        Assert.True(CreateFile("C:\none", 0, 0, 0, 3, 0, 0).IsInvalid)
        ' Read straight after the failed CreateFile, before any other call can change it.
        Assert.Equal(2, GetLastError())
    End Sub

    <Fact> Sub FindsAFileByWildcard()
        Dim f As New SRP.FindData
        Assert.NotEqual(0, CloseHandle2(FindFirstFile("C:\d.is?", f)))
        Assert.Equal("d.iso", f.cFileName)
    End Sub

    <Fact> Sub ListsDrivesAndKinds()
        Dim s = Space(9)
        ' Nine chars fit "C:\", NUL, "D:\", NUL and the closing NUL.
        GetLogicalDriveStrings(9, s)
        Assert.Equal("C:\ D:\  ", s.Replace(vbNullChar, " "))
        Assert.Equal(5, GetDriveType("D:\"))
    End Sub

    <Fact> Sub ReadsVolumeAndFreeSpace()
        Dim name = Space(5), fs = Space(5), total As Long
        GetVolumeInformation("D:\", name, 5, 0, 0, 0, fs, 5)
        Assert.Equal("DISC CDFS ", (name & fs).Replace(vbNullChar, " "))
        GetDiskFreeSpaceEx("C:\", 0, total, 0)
        Assert.True(total > 0)
    End Sub

    <Fact> Sub ReadsTheTableOfContents()
        Dim toc As New SRP.Form1.CDROM_TOC
        ' 804 matches the structure size; TrackData(15) is the last byte of the second 8-byte
        ' entry.
        DeviceIoControl(CreateFile("\\.\D:", 0, 0, 0, 3, 0, 0), &H24000, 0, 0, toc, 804, 0, 0)
        Assert.Equal(20, toc.TrackData(15))
    End Sub
End Class
