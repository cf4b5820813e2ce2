Imports System.IO
Imports PriviZo.Misc.Foundation
Imports WebServer
Imports Xunit

Public Class Folder018Tests

    ''' <summary>The web server stand-in on a free loopback port, serving folder.</summary>
    Friend Shared Function StartServer(ByVal folder As String) As FileServer
        ' Binding to port 0 lets the OS pick a free loopback port, which is read back and released
        ' so FileServer can listen on it.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim server As New FileServer(folder, port)
        server.Start()
        Return server
    End Function

    <Fact>
    Public Sub UrlDecoderReadsTheValuesOfTheLink()
        ' The link repeats "action", and the test expects the first value, case-insensitive key
        ' lookup, %20 decoded to a space, and an empty string for an absent key.
        Dim link As New UrlDecoder("91mobile://action=install&name=Panda%20Reader&id=12&action=remove")
        Assert.Equal("install", link("ACTION"))
        Assert.Equal("Panda Reader", link("name"))
        Assert.Equal("", link("missing"))

        ' A link of this other form yields an empty string even for a key it contains.
        Dim other As New UrlDecoder("http://host/?action=install")
        Assert.Equal("", other("action"))
    End Sub

    <Fact>
    Public Sub HttpDownloadsWithProgressAndStopsOnCancel()
        Dim root As String = Path.Combine(Path.GetTempPath(), "privizo018-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(root)
        ' VB array bounds are upper indexes, so New Byte(20000) holds 20001 bytes, which is the
        ' length asserted below.
        File.WriteAllBytes(Path.Combine(root, "pkg.bin"), New Byte(20000) {})
        Using server As FileServer = StartServer(root)
            Dim http As New Http()
            Dim seen As New List(Of Long)
            AddHandler http.ProgressChanged, Sub(s, e) seen.Add(e.ReceiveLength)
            Dim target As String = Path.Combine(root, "got.bin")
            Assert.True(http.DownLoad(server.Url & "pkg.bin", target))
            Assert.Equal(20001L, New FileInfo(target).Length)
            ' The last progress event must report the full received length.
            Assert.Equal(20001L, seen.Last())

            Dim stopper As New Http(False)
            ' Cancelling from the progress handler must make DownLoad return False and leave no
            ' target file behind.
            AddHandler stopper.ProgressChanged, Sub(s, e) e.Cancel = True
            Assert.False(stopper.DownLoad(server.Url & "pkg.bin", target))
            Assert.False(File.Exists(target))
            ' A failed download of a missing file must not overwrite an existing target.
            File.WriteAllText(target, "keep")
            Assert.False(http.DownLoad(server.Url & "missing.bin", target))
            Assert.Equal("keep", File.ReadAllText(target))
        End Using
        Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub FolderAndCountryTablesAreFilled()
        Assert.Equal(AppDomain.CurrentDomain.BaseDirectory, Folder.AppFolder)
        ' Subfolder paths are appended straight onto AppFolder, so it must end with a separator.
        Assert.Equal(Folder.AppFolder & "iPhone\Data\", Folder.iPhoneDataFolder)
        Assert.Equal(Folder.AppFolder & "Android\Backup\", Folder.AndroidBackupFolder)

        ' Single throws unless exactly one row has Alpha2 'CN'.
        Dim china As DataRow = ISOCountry.ISOTable.Select("Alpha2 = 'CN'").Single()
        Assert.Equal({"CHN", "156", "China"}, {china("Alpha3"), china("Numeric"), china("Name")})
        Assert.Equal(249, ISOCountry.ISOTable.Rows.Count)
    End Sub

End Class
