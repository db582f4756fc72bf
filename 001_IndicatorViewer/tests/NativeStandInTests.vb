''' <summary>
''' Tests two helpers of General against real files in the temp folder. One is archive extraction,
''' run on an archive that the jlha tool builds. The other is writing and reading profile files.
''' Each test makes its own files under a fresh name and removes them as its last step, so the tests
''' share no state.
''' </summary>
Public Class NativeStandInTests

    <Fact>
    Public Sub LhaExtractArchiveExtractsEveryFileAndRefusesADamagedArchive()
        ' The GUID keeps runs apart. The space in this folder and in "out dir" checks that paths
        ' with spaces reach the extractor intact.
        Dim work As String = IO.Path.Combine(IO.Path.GetTempPath(), "lzh test " & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(work, "sub"))
        IO.File.WriteAllText(IO.Path.Combine(work, "a.txt"), "hello lzh")
        IO.File.WriteAllText(IO.Path.Combine(work, "sub", "b.txt"), "inner")
        ' jlha runs inside work with relative names, so the archive holds a.txt and sub/b.txt with
        ' that folder layout; waiting for exit ensures the archive is complete before it is read.
        Process.Start(New ProcessStartInfo("jlha", "aq test.lzh a.txt sub/b.txt") With {.WorkingDirectory = work, .UseShellExecute = False}).WaitForExit()
        Dim archive As String = IO.Path.Combine(work, "test.lzh")

        Assert.True(General.CheckExistsLha())
        General.LhaExtractArchive(archive, IO.Path.Combine(work, "out dir"))
        Assert.Equal("hello lzh", IO.File.ReadAllText(IO.Path.Combine(work, "out dir", "a.txt")))
        Assert.Equal("inner", IO.File.ReadAllText(IO.Path.Combine(work, "out dir", "sub", "b.txt")))

        Dim bytes() As Byte = IO.File.ReadAllBytes(archive)
        ' Every byte from index 30 on is XORed with one constant, leaving only the first 30 bytes
        ' as written; extracting this damaged archive into a new folder must throw
        ' ApplicationException.
        For i As Integer = 30 To bytes.Length - 1
            bytes(i) = CByte(bytes(i) Xor &H5A)
        Next
        IO.File.WriteAllBytes(archive, bytes)
        Assert.Throws(Of ApplicationException)(Sub() General.LhaExtractArchive(archive, IO.Path.Combine(work, "damaged")))
        IO.Directory.Delete(work, True)
    End Sub

    <Fact>
    Public Sub AProfileValueReadsBackAndAMissingKeyGivesTheDefault()
        Dim ini As String = IO.Path.GetTempFileName()
        General.WritePrivateProfileString("Viewer", "Path", "C:\競馬", ini)
        General.WritePrivateProfileString("Other", "Path", "other", ini)
        ' Writing the same section and key a second time replaces the first value and must return
        ' non-zero; the Other section keeps its own Path.
        Assert.NotEqual(0, General.WritePrivateProfileString("Viewer", "Path", "D:\指数", ini))

        Dim value As New System.Text.StringBuilder(256)
        ' Section and key are given in lower case here, so the lookup must ignore case; the one
        ' buffer is reused and each call overwrites it.
        General.GetPrivateProfileString("viewer", "path", "default", value, value.Capacity, ini)
        Assert.Equal("D:\指数", value.ToString)
        General.GetPrivateProfileString("Other", "Path", "default", value, value.Capacity, ini)
        Assert.Equal("other", value.ToString)
        ' A key missing from a section that exists yields the default.
        General.GetPrivateProfileString("Viewer", "Missing", "default", value, value.Capacity, ini)
        Assert.Equal("default", value.ToString)
        IO.File.Delete(ini)
    End Sub

End Class
