Imports System.IO
Imports System.Data.SQLite
Imports PriviZo.Platform.iPhone.renroVo
Imports PriviZo.SDK.Utility
Imports WebServer
Imports Xunit
Imports Settings = PriviZo.Platform.iPhone.renroVo.My.MySettings

''' <summary>
''' Each fact below drives one renroVo or SDK type end to end, using only temporary files or the
''' settings it restores afterwards.
''' </summary>
Public Class Folder001Tests

    ''' <summary>
    ''' Writes the text to a fresh temp file; the "N" GUID format gives 32 hex digits with no
    ''' dashes, so tests running at once never share a file, and the caller deletes it.
    ''' </summary>
    Private Shared Function TempFile(ByVal text As String) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), "privizo001-" & Guid.NewGuid().ToString("N") & ".plist")
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    <Fact>
    Public Sub PlistFileParsesIntoKeysValuesAndChildNodes()
        Dim file As String = TempFile(PriviZo.Platform.iPhone.renroVo.My.Resources.pxlpickup_uninstall)
        Dim doc As New plistDocument(file)
        ' Title is everything before the plist element, trimmed, so for a text plist it begins
        ' with the XML declaration.
        Assert.StartsWith("<?xml", doc.Title)
        Dim root As plistNode = doc.DocumentElement
        Assert.Equal("dict", root.Name)
        Assert.Equal("ndPickup.app.scripts.Info-Mitm", root.ChildNodes("Label").InnerXML)
        Dim args As plistNode = root.ChildNodes("ProgramArguments")
        Assert.Equal({"string", "string"}, args.ChildNodes.Select(Function(n) n.Name))
        Assert.Equal("uninstall", args.ChildNodes()(1).InnerXML)
        ' A boolean value is an empty element, so its node's Name is "true" and it has no text.
        Assert.Equal("true", root.ChildNodes("RunAtLoad").Name)
        ' An unknown key yields Nothing rather than an exception.
        Assert.Null(root.ChildNodes("Missing"))
        Assert.Equal({"Label", "ProgramArguments", "RunAtLoad"}, root.Keys.Select(Function(k) k.Name))
        ' The boolean key's Value reads as "True", while a string key's Value is its text.
        Assert.Equal({"ndPickup.app.scripts.Info-Mitm", "True"}, {root.Keys(0).Value, root.Keys(2).Value})
        Assert.Contains("<string>uninstall</string>", root.Keys(1).Value)
        IO.File.Delete(file)

        Dim binary As String = TempFile("bplist00")
        ' This text holds no "<plist", so Load's search returns -1 and it throws FormatException.
        Assert.Throws(Of FormatException)(Function() New plistDocument(binary))
        IO.File.Delete(binary)
    End Sub

    <Fact>
    Public Sub RepoDBOpensTheDebPackageDatabaseFromItsSeed()
        Dim file As String = RepoDB.DataFolder & "DebSource\debPackages"
        ' Deleting the database first makes the existence check below prove that a new file was
        ' written from the resource seed.
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Dim db As RepoDB = RepoDB.GetInstance()
        Assert.Same(db, RepoDB.GetInstance())
        Assert.True(IO.File.Exists(file))
        db.Dispose()
        ' Dispose cleared the shared instance because it was the current one, so the next
        ' GetInstance builds a new RepoDB.
        Assert.NotSame(db, RepoDB.GetInstance())
        ' The new instance is disposed too, closing its connection before the test opens the file
        ' on its own.
        RepoDB.GetInstance().Dispose()
        Using conn As SQLiteConnection = SQLiteClass.GetSQLiteConnectionFromFile(file)
            Assert.NotNull(SQLiteClass.ExecuteSQL("SELECT * FROM sqlite_master", conn))
        End Using
    End Sub

    <Fact>
    Public Sub HttpChecksTheConnectionAndDownloadsWithProgress()
        Dim root As String = Path.Combine(Path.GetTempPath(), "privizo001-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(root)
        ' 10000 zero bytes; with an 8192-byte buffer, Read may return fewer bytes per call, so
        ' only the last progress value is checked.
        IO.File.WriteAllBytes(Path.Combine(root, "Packages"), New Byte(9999) {})
        Dim address As String = Settings.Default.ConnectTestUrl
        Try
            Using server As FileServer = Folder018Tests.StartServer(root)
                ' IsConnected reads ConnectTestUrl on every call, so pointing it at the served
                ' file makes the request succeed.
                Settings.Default("ConnectTestUrl") = server.Url & "Packages"
                Assert.True(Http.IsConnected)
                ' Progress and Cancel pass through PriviZo.Misc.Foundation's download (which tests what a cancel leaves).
                Dim progress As New List(Of Long)
                Dim client As New Http()
                AddHandler client.ProgressChanged, Sub(s, e)
                                                       progress.Add(e.ReceiveLength)
                                                       ' Cancelling once all 10000 bytes have arrived is
                                                       ' copied back to the foundation's arguments, so its
                                                       ' loop exits before the end-of-stream read, leaves
                                                       ' completed False and deletes the file; DownLoad
                                                       ' returns False even though every byte was received.
                                                       e.Cancel = e.ReceiveLength = 10000
                                                   End Sub
                Assert.False(client.DownLoad(server.Url & "Packages", Path.Combine(root, "got")))
                Assert.Equal(10000L, progress.Last())
            End Using
            ' Once the server is disposed the request fails, and the caught exception turns into
            ' False.
            Assert.False(Http.IsConnected)
        Finally
            ' Restores the setting even when an assertion fails, because the setting is shared
            ' with other tests.
            Settings.Default("ConnectTestUrl") = address
            Directory.Delete(root, True)
        End Try
    End Sub

End Class
