Imports System.IO
Imports iPhoneDevice
Imports PriviZo.Platform.iPhone.iPhoneInterface
Imports Xunit

Public Class Folder005Tests

    <Fact>
    Public Sub PathsOnThePhoneFollowTheFirmware()
        ' With the number 112 the paths resolve under /private/var/root; the parameterless form
        ' resolves them under /private/var/mobile.
        Dim old As New iPhoneCommonPath(112)
        Assert.Equal("/private/var/root/Library/SMS/sms.db", old.CheckPathByVersion(old.SMS_DB))
        Dim current As New iPhoneCommonPath()
        Assert.Equal("/private/var/mobile/Library/SMS/sms.db", current.CheckPathByVersion(current.SMS_DB))
        Assert.Equal("/private/var/mobile/Media/DCIM/100APPLE/", current.CheckPathByVersion(current.Camera_100APPLE_Folder))
        Assert.Equal("/private/var/mobile/Media/_ndshare/_ndsystemdata/inst_list.data", current.CheckPathByVersion(current.ipa_List))
        ' IniData changes an existing instance, so the same object now resolves paths under root.
        current.IniData(111)
        Assert.Equal("/private/var/root/Media/iBooks/", current.CheckPathByVersion(current.Books_Folder))
    End Sub

    <Fact>
    Public Sub ConnectAndDeleteEventsRunOnThePhone()
        Dim root As String = Path.Combine(Path.GetTempPath(), "privizo005-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(root, "Library", "SMS"))
        File.WriteAllText(Path.Combine(root, "Library", "SMS", "sms.db"), "x")
        ' Version "1.1.2" is expected to give the root layout, as the CommonPath check after Plug
        ' shows.
        Dim phone As New LocaliPhoneDevice(root, "1.1.2")
        Dim events As New List(Of String)
        AddHandler phone.Connect, Sub() events.Add("connect")
        AddHandler phone.Disconnect, Sub() events.Add("disconnect")
        AddHandler phone.DirectoryOrFileDeleting, Sub(s, e)
                                                      events.Add("deleting " & e.FileName)
                                                      ' The first delete comes after "connect" and its own
                                                      ' "deleting" entry, so Count is 2 and it is
                                                      ' cancelled: DeleteFile returns before touching the
                                                      ' file and raises no Deleted event. On the second
                                                      ' delete Count is 3, so it goes through.
                                                      e.Cancel = events.Count = 2
                                                  End Sub
        AddHandler phone.DirectoryOrFileDeleted, Sub(s, e) events.Add("deleted " & e.FileName)

        phone.Plug("Bob's phone")
        Assert.True(phone.IsConnected)
        Assert.Equal("Bob's phone", phone.DeviceName)
        Assert.Equal("/private/var/root/Library/SMS/sms.db", phone.CommonPath.CheckPathByVersion(phone.CommonPath.SMS_DB))

        Dim sms As String = phone.CommonPath.SMS_DB
        ' DeleteFile trims leading "\" or "/" and combines the rest with the root folder.
        phone.DeleteFile(sms)
        phone.DeleteFile(sms)
        phone.Unplug()
        Assert.False(phone.IsConnected)
        ' One connect, two deleting events, a single deleted event for the uncancelled call, then
        ' disconnect.
        Assert.Equal({"connect", "deleting " & sms, "deleting " & sms, "deleted " & sms, "disconnect"}, events)
        Directory.Delete(root, True)
    End Sub

End Class
