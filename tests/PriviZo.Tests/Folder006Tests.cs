// Tests of PriviZo.Core.Provider.UI's logic that is not WPF and loads under Mono, one section a group of screens.
using Xunit;

public class Folder006Tests
{
    // contacts
    static string TempFile(string text)
    {
        // Writes the text to a fresh temporary file and returns its path, because the readers
        // under test take a file name.
        string file = System.IO.Path.GetTempFileName();
        System.IO.File.WriteAllText(file, text);
        return file;
    }

    [Fact]
    public void ContactImportReadsVcardCards()
    {
        // The four cards each cover different cases. The first has a folded FN line, whose
        // leading-space continuation joins without a space ("ZhangSan"), and two TEL lines, of
        // which only the first is kept. The second uses LF line ends and a structured N ("Li;Si"),
        // read given name first ("Si Li"). The third is a quoted-printable N with a soft line
        // break. The fourth escapes a comma, a semicolon and a backslash.
        var contacts = PriviZo.Core.Provider.UI.AddressBook.ContactHelper.ReadVcard(TempFile(
            "BEGIN:VCARD\r\nVERSION:3.0\r\nFN:Zhang\r\n San\r\nitem1.TEL;TYPE=CELL:13812345678\r\nTEL:010-1234\r\nCATEGORIES:Family\r\nEND:VCARD\r\n" +
            "BEGIN:VCARD\nN:Li;Si;;;\nEND:VCARD\n" +
            "BEGIN:VCARD\r\nVERSION:2.1\r\nN;CHARSET=UTF-8;ENCODING=QUOTED-PRINTABLE:=E8=B5=B5=\r\n=E5=85=AD;;;;\r\nEND:VCARD\r\n" +
            "BEGIN:VCARD\r\nVERSION:3.0\r\nFN:Wang\\, Wu\r\nCATEGORIES:a\\;b\\\\c\r\nEND:VCARD\r\n"));
        Assert.Equal(4, contacts.Count);
        Assert.Equal("ZhangSan", contacts[0].Name);
        Assert.Equal("13812345678", contacts[0].Number);
        Assert.Equal("Family", contacts[0].Category);
        Assert.Equal("Si Li", contacts[1].Name);
        // A card with no TEL gives an empty Number, not null.
        Assert.Equal("", contacts[1].Number);
        Assert.Equal("\u8D75\u516D", contacts[2].Name);
        Assert.Equal("Wang, Wu", contacts[3].Name);
        Assert.Equal("a;b\\c", contacts[3].Category);
    }

    [Fact]
    public void ContactImportReadsCsvByHeaderOrByPosition()
    {
        // The header row maps columns by their names, so "Group" fills Category. The test also
        // covers a quoted field with doubled quotes and a comma, and a quoted field spanning a
        // line break. The all-empty row ",," is dropped, which leaves 2 contacts.
        var contacts = PriviZo.Core.Provider.UI.AddressBook.ContactHelper.ReadCsv(TempFile(
            "Group,Full Name,Mobile Phone\r\nWork,\"Wang, \"\"Wu\"\"\",139\r\n,,\r\nHome,Zhao,\"line\nbreak\""));
        Assert.Equal(2, contacts.Count);
        Assert.Equal("Wang, \"Wu\"", contacts[0].Name);
        Assert.Equal("139", contacts[0].Number);
        Assert.Equal("Work", contacts[0].Category);
        Assert.Equal("line\nbreak", contacts[1].Number);
        // Without a recognisable header, the first line is data and columns are taken by position,
        // name then number.
        var plain = PriviZo.Core.Provider.UI.AddressBook.ContactHelper.ReadCsv(TempFile("Qian,137\nSun,136\n"));
        Assert.Equal(new[] { "Qian", "Sun" }, plain.ConvertAll(c => c.Name));
        // Excel on a Chinese system: code page 936 without a byte-order mark.
        var gbk = System.Text.Encoding.GetEncoding(936);
        string file = System.IO.Path.GetTempFileName();
        System.IO.File.WriteAllText(file, "\u8D75\u516D,137\n", gbk);
        // The overload with an encoding reads the file in that code page instead of the default.
        Assert.Equal("\u8D75\u516D", PriviZo.Core.Provider.UI.AddressBook.ContactHelper.ReadCsv(file, gbk)[0].Name);
    }

    [Theory]
    [InlineData(PriviZo.Core.Provider.UI.ExportType.VCard)]
    [InlineData(PriviZo.Core.Provider.UI.ExportType.Xml)]
    [InlineData(PriviZo.Core.Provider.UI.ExportType.Csv)]
    public void ContactExportIsReadBackByTheImport(PriviZo.Core.Provider.UI.ExportType type)
    {
        // The first name holds a comma, a quote, a semicolon, a non-ASCII character and a
        // backslash, so every format has something to escape. The second contact has no Category.
        var contacts = new[] {
            new PriviZo.Core.Provider.UI.Contact { Name = "Wang, \"Wu\"; \u8D75\\", Number = "138", Category = "Work" },
            new PriviZo.Core.Provider.UI.Contact { Name = "Li", Number = "139" } };
        string file = System.IO.Path.GetTempFileName();
        PriviZo.Core.Provider.UI.AddressBook.ContactHelper.Export(contacts, type, file);
        // Each export type is read back by its own reader.
        var back = type == PriviZo.Core.Provider.UI.ExportType.VCard ? PriviZo.Core.Provider.UI.AddressBook.ContactHelper.ReadVcard(file)
            : type == PriviZo.Core.Provider.UI.ExportType.Xml ? PriviZo.Core.Provider.UI.AddressBook.ContactHelper.ReadXml(file)
            : PriviZo.Core.Provider.UI.AddressBook.ContactHelper.ReadCsv(file);
        Assert.Equal(new[] { contacts[0].Name, "Li" }, back.ConvertAll(c => c.Name));
        Assert.Equal(new[] { "138", "139" }, back.ConvertAll(c => c.Number));
        // A Category that was never set comes back as "", not null.
        Assert.Equal(new[] { "Work", "" }, back.ConvertAll(c => c.Category));
    }

    [Fact]
    public void ContactSearchAndGroups()
    {
        var zhang = new PriviZo.Core.Provider.UI.Contact { Name = "Zhang San", Number = "13812345678", GroupIdList = new System.Collections.Generic.List<int> { 1, 2 } };
        var li = new PriviZo.Core.Provider.UI.Contact { Name = "Li Si", Number = "010-1234" };
        // Matching is case-insensitive on the name ("zhang" finds "Zhang San"). It also matches a
        // part of the number ("1234"), and an empty query matches every contact.
        Assert.True(PriviZo.Core.Provider.UI.AddressBook.ContactHelper.Match(zhang, "zhang"));
        Assert.True(PriviZo.Core.Provider.UI.AddressBook.ContactHelper.Match(li, "1234"));
        Assert.False(PriviZo.Core.Provider.UI.AddressBook.ContactHelper.Match(li, "zhang"));
        Assert.True(PriviZo.Core.Provider.UI.AddressBook.ContactHelper.Match(li, ""));
        var friends = new PriviZo.Core.Provider.Contact.ContactGroup { Id = 2 };
        var empty = new PriviZo.Core.Provider.Contact.ContactGroup { Id = 3 };
        // li is put into friends beforehand. After Group, friends holds only zhang, so Group
        // rebuilds each group's Contacts from the contacts' GroupIdList rather than adding to
        // them. Id 1 has no group and is ignored, and group 3, named by nobody, stays empty.
        friends.Contacts.Add(li);
        PriviZo.Core.Provider.UI.AddressBook.ContactHelper.Group(new[] { zhang, li }, new[] { friends, empty });
        Assert.Equal(new[] { zhang }, friends.Contacts);
        Assert.Empty(empty.Contacts);
    }

    [Fact]
    public void TelephoneStringGroupsMobileNumbers()
    {
        // After trimming, an 11-digit number is split 3-4-4. A number with a dash or a "+86"
        // prefix passes unchanged, and null gives "".
        Assert.Equal("138-1234-5678", PriviZo.Core.Provider.UI.Common.StringFormat.GetTelephoneString(" 13812345678 "));
        Assert.Equal("010-1234", PriviZo.Core.Provider.UI.Common.StringFormat.GetTelephoneString("010-1234"));
        Assert.Equal("+8613812345678", PriviZo.Core.Provider.UI.Common.StringFormat.GetTelephoneString("+8613812345678"));
        Assert.Equal("", PriviZo.Core.Provider.UI.Common.StringFormat.GetTelephoneString(null));
    }

    // messages and calls
    class FakeSms : PriviZo.Core.Provider.Message.ISMSProvider
    {
        /// <summary>
        /// An in-memory ISMSProvider. Setting Messages to null makes GetSMS throw an IOException,
        /// which the sync test uses to stand for a lost phone.
        /// </summary>
        public System.Collections.Generic.List<PriviZo.Core.Provider.Message.SMS> Messages = new System.Collections.Generic.List<PriviZo.Core.Provider.Message.SMS>();
        public System.Collections.Generic.List<PriviZo.Core.Provider.Message.SMSFolder> GetFolders() { return new System.Collections.Generic.List<PriviZo.Core.Provider.Message.SMSFolder>(); }
        public System.Collections.Generic.List<PriviZo.Core.Provider.Message.SMS> GetSMS() { if (Messages == null) throw new System.IO.IOException("phone gone"); return Messages; }
        public bool SendSMS(string number, string content) { return true; }
        public bool AddSMS(PriviZo.Core.Provider.Message.SMS sms) { Messages.Add(sms); return true; }
        public bool UpdateSMS(PriviZo.Core.Provider.Message.SMS sms) { return true; }
        public bool DeleteSMS(PriviZo.Core.Provider.Message.SMS sms) { return Messages.Remove(sms); }
    }

    [Fact]
    public void SmsExportThenImportKeepsTheMessagesAndFindsTheFolderByName()
    {
        var time = new System.DateTime(2020, 1, 2, 3, 4, 5);
        var list = new[] {
            new PriviZo.Core.Provider.Message.SMS { FolderId = new byte[] { 1 }, Number = "138", Name = "Zhang", Content = "a,b\n\"c\"", Time = time },
            new PriviZo.Core.Provider.Message.SMS { FolderId = new byte[] { 9 }, Number = "139", Content = "x", Time = time, IsSend = true, IsRead = true } };
        string file = System.IO.Path.GetTempFileName();
        // The export records folders by name. The message in folder 1 ("Inbox") is imported into
        // the target folder of the same name even though its id there is 7. Folder 9 has no match,
        // so its FolderId becomes null.
        PriviZo.Core.Provider.UI.SMSHelper.Export(list, new[] { new PriviZo.Core.Provider.Message.SMSFolder { Id = new byte[] { 1 }, Name = "Inbox" } }, file);
        var back = PriviZo.Core.Provider.UI.SMSHelper.Import(file, new[] { new PriviZo.Core.Provider.Message.SMSFolder { Id = new byte[] { 7 }, Name = "Inbox" } });
        Assert.Equal(2, back.Count);
        Assert.Equal(new byte[] { 7 }, back[0].FolderId);
        Assert.Null(back[1].FolderId);
        // A Name that was null on export comes back as "".
        Assert.Equal("", back[1].Name);
        Assert.Equal("a,b\n\"c\"", back[0].Content);
        // Content with a comma, a newline and quotes survives, and the time round-trips to the
        // second.
        Assert.Equal(time, back[0].Time);
        Assert.False(back[0].IsSend || back[0].IsRead);
        Assert.True(back[1].IsSend && back[1].IsRead);
        // A file of other hands: missing or bad values take their defaults.
        var other = PriviZo.Core.Provider.UI.SMSHelper.Import(TempFile("<SMSs><SMS><Number>10086</Number><IsSend>yes</IsSend></SMS></SMSs>"), new PriviZo.Core.Provider.Message.SMSFolder[0]);
        Assert.Equal("10086", other[0].Number);
        Assert.Equal("", other[0].Content);
        Assert.False(other[0].IsSend);
        Assert.True(other[0].IsRead);
    }

    [Fact]
    public void SmsAreNamedGroupedBySenderAndFiltered()
    {
        var a1 = new PriviZo.Core.Provider.Message.SMS { Number = "138-0000 1111", Content = "Hello", Time = new System.DateTime(2020, 1, 1) };
        var b = new PriviZo.Core.Provider.Message.SMS { Number = "10086", Content = "Bill", Time = new System.DateTime(2020, 1, 2) };
        var a2 = new PriviZo.Core.Provider.Message.SMS { Number = "13800001111", Content = "Bye", Time = new System.DateTime(2020, 1, 3) };
        // Numbers are compared without spaces and dashes, so "13800001111" finds the contact
        // stored as "138 0000 1111". A number with no contact gets "".
        PriviZo.Core.Provider.UI.SMSHelper.FillNames(new[] { a1, b, a2 }, new[] { new PriviZo.Core.Provider.UI.Contact { Name = "Zhang", Number = "138 0000 1111" } });
        Assert.Equal("Zhang", a2.Name);
        Assert.Equal("", b.Name);
        // The two messages of the same number, written differently, form one group. That group
        // holds a1 before a2 (time order, though passed in reverse) and comes ahead of b's group.
        var groups = PriviZo.Core.Provider.UI.SMSHelper.GroupByNumber(new[] { a2, b, a1 });
        Assert.Equal(new[] { a1, a2 }, groups[0]);
        Assert.Equal(new[] { b }, groups[1]);
        // Match is case-insensitive over the name and the content. An empty query matches every
        // message.
        Assert.True(PriviZo.Core.Provider.UI.SMSHelper.Match(a1, "zHANG"));
        Assert.True(PriviZo.Core.Provider.UI.SMSHelper.Match(b, "bill"));
        Assert.False(PriviZo.Core.Provider.UI.SMSHelper.Match(b, "hello"));
        Assert.True(PriviZo.Core.Provider.UI.SMSHelper.Match(b, ""));
    }

    [Fact]
    public void SmsSyncReportsEachMessageStopsOnCancelAndReportsErrors()
    {
        var phone = new FakeSms();
        phone.AddSMS(new PriviZo.Core.Provider.Message.SMS { Number = "1", Content = "a" });
        phone.AddSMS(new PriviZo.Core.Provider.Message.SMS { Number = "2", Content = "b" });
        // A new Guid name ensures the file does not exist beforehand, so its absence after a
        // cancelled run shows nothing was written.
        string file = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid() + ".xml");
        var helper = new PriviZo.Core.Provider.UI.SMSHelper();
        var steps = new System.Collections.Generic.List<int>();
        PriviZo.Core.Provider.UI.SyncCompletedEventArgs done = null;
        bool cancel = true;
        // The handler cancels at the first report on the first run, then lets later runs finish.
        helper.SyncProgress += (s, e) => { steps.Add(e.Step); e.Cancel = cancel; };
        helper.SyncCompleted += (s, e) => done = e;
        helper.Sync(phone, file);
        Assert.True(done.IsCancel);
        Assert.False(System.IO.File.Exists(file));
        cancel = false;
        steps.Clear();
        helper.Sync(phone, file);
        // Two messages give three reports, numbered 0 to 2.
        Assert.Equal(new[] { 0, 1, 2 }, steps);
        Assert.False(done.IsCancel);
        Assert.Equal(2, PriviZo.Core.Provider.UI.SMSHelper.Import(file, new PriviZo.Core.Provider.Message.SMSFolder[0]).Count);
        phone.Messages = null;
        // The provider now throws. The test expects Sync not to rethrow; instead SyncCompleted
        // reports IsCancel with the exception in LastErr. Because the previous run left IsCancel
        // false, a true value here comes from a new event.
        helper.Sync(phone, file);
        Assert.True(done.IsCancel);
        Assert.IsType<System.IO.IOException>(done.LastErr);
    }

    // organizer
    static PriviZo.Core.Provider.UI.Bookmark.BookmarkTreeNode Node(PriviZo.Core.Provider.UI.Bookmark.BookmarkTreeNode parent, int type)
    {
        // Builds a tree node of the given type and links it both ways. Parent is set first, then
        // the node is added to the parent's Nodes.
        var node = new PriviZo.Core.Provider.UI.Bookmark.BookmarkTreeNode { NodeType = type };
        // Parent is internal; the PriviZo.Core.Provider.UI assembly names no friend (Mono cannot read friends beside its WPF ThemeInfo).
        typeof(PriviZo.Core.Provider.UI.Bookmark.BookmarkTreeNode).GetProperty("Parent", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).SetValue(node, parent);
        if (parent != null) parent.Nodes.Add(node);
        return node;
    }

    [Fact]
    public void BookmarkTreeChecksDownAndUpAndCountsCheckedBookmarksOnTheRoot()
    {
        var root = Node(null, 0);
        var folder = Node(root, 0);
        var b1 = Node(folder, 1);
        var b2 = Node(folder, 1);
        var b3 = Node(root, 1);
        folder.IsChecked = true;
        // Checking a folder checks its children. The root stays unchecked because b3 is still
        // unchecked.
        Assert.True(b1.IsChecked && b2.IsChecked);
        Assert.False(root.IsChecked);
        b3.IsChecked = true;
        // Once b3 is checked, every child of the root is checked, so the root becomes checked too.
        Assert.True(root.IsChecked);
        // Three type-1 nodes are checked: b1, b2 and b3. The checked folder is not counted.
        Assert.Equal(3, root.SelectedCount);
        b1.IsChecked = false;
        // Unchecking one bookmark unchecks its folder and the root, but leaves its siblings
        // checked.
        Assert.False(folder.IsChecked || root.IsChecked);
        Assert.True(b2.IsChecked && b3.IsChecked);
        Assert.Equal(2, root.SelectedCount);
        // Root is reached by following Parent up from any node.
        Assert.Same(root, b1.Root);
        root.IsChecked = false;
        // Unchecking the root clears every node below it.
        Assert.Equal(0, root.SelectedCount);
    }

    // applications
    [Fact]
    public void ContextCommon_FileRenameNamesThePictureAfterItsAppAndReplacesTheOldOne()
    {
        string dir = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName());
        System.IO.Directory.CreateDirectory(dir);
        System.IO.File.WriteAllText(System.IO.Path.Combine(dir, "game1.png"), "new");
        System.IO.File.WriteAllText(System.IO.Path.Combine(dir, "game.png"), "old");
        // The target is given without an extension. The test expects the source's ".png" to be
        // kept and the existing game.png to be replaced, leaving a single file with the new
        // content.
        PriviZo.Core.Provider.Context.Common.FileRename(System.IO.Path.Combine(dir, "game1.png"), System.IO.Path.Combine(dir, "game"));
        Assert.Equal(new[] { System.IO.Path.Combine(dir, "game.png") }, System.IO.Directory.GetFiles(dir));
        Assert.Equal("new", System.IO.File.ReadAllText(System.IO.Path.Combine(dir, "game.png")));
        System.IO.Directory.Delete(dir, true);
    }

    // media and pictures
    // A 2 s wave file: 1 s of silence, then 1 s at half loudness.
    static string RingFile()
    {
        string file = System.IO.Path.GetTempFileName() + ".wav";
        // 8000 Hz, 16-bit, mono. 16000 samples make 2 s; the first 8000 are zero, then the samples
        // alternate +0.5 and -0.5.
        using (var writer = new NAudio.Wave.WaveFileWriter(file, new NAudio.Wave.WaveFormat(8000, 16, 1)))
            for (int i = 0; i < 16000; i++)
                writer.WriteSample(i < 8000 ? 0f : (i % 2 == 0 ? 0.5f : -0.5f));
        return file;
    }

    [Fact]
    public void RingMakerDecodesTheWaveAndSavesTheCut()
    {
        string file = RingFile(), cut = file + ".cut.wav";
        var encode = new PriviZo.Core.Provider.UI.RingEncode();
        var finished = new System.Collections.Generic.List<bool>();
        encode.decodeFinish += ok => finished.Add(ok);
        encode.encodeFinish += ok => finished.Add(ok);
        // Asking for 4 peaks over 2 s gives one peak per 0.5 s, that is 4000 samples. The first
        // two windows are silent (0) and the last two peak at 0.5.
        encode.Decode(file, 4);
        Assert.Equal(System.TimeSpan.FromSeconds(2), encode.Length);
        // Rounding to 2 places absorbs the 16-bit quantisation of 0.5.
        Assert.Equal(new[] { 0f, 0f, 0.5f, 0.5f }, System.Linq.Enumerable.Select(encode.Peaks, p => (float)System.Math.Round(p, 2)));
        // Cutting from 0.5 s to 1.25 s should give a 0.75 s file.
        encode.Encode(file, System.TimeSpan.FromSeconds(0.5), System.TimeSpan.FromSeconds(1.25), cut);
        using (var reader = new NAudio.Wave.WaveFileReader(cut))
            Assert.Equal(System.TimeSpan.FromSeconds(0.75), reader.TotalTime);
        // Both events fire with true, decoding first and encoding second.
        Assert.Equal(new[] { true, true }, finished);
    }

    [Fact]
    public void RingMakerReportsAFileItCannotRead()
    {
        string file = System.IO.Path.GetTempFileName();
        System.IO.File.WriteAllText(file, "not a sound");
        var encode = new PriviZo.Core.Provider.UI.RingEncode();
        bool? finished = null;
        encode.decodeFinish += ok => finished = ok;
        // Decode throws on a file that is not audio. It has already raised decodeFinish with false
        // by then, since the handler saw it before the exception escaped.
        Assert.ThrowsAny<System.Exception>(() => encode.Decode(file, 4));
        Assert.False(finished);
    }

    // the rest
    class FakeDeviceFiles : PriviZo.Core.Device.File.IDeviceFileProvider
    {
        /// <summary>
        /// Records every path that is listed, and returns two folders and one file under it. This
        /// lets the tree test count listings and check that files are skipped.
        /// </summary>
        public System.Collections.Generic.List<string> Listed = new System.Collections.Generic.List<string>();
        public System.Collections.Generic.IList<PriviZo.Core.Device.File.DeviceFileInfo> GetFiles(string path)
        {
            Listed.Add(path);
            return new[] {
                new PriviZo.Core.Device.File.DeviceFileInfo { Name = "DCIM", Path = path + "/DCIM", IsFolder = true },
                new PriviZo.Core.Device.File.DeviceFileInfo { Name = "a.txt", Path = path + "/a.txt" },
                new PriviZo.Core.Device.File.DeviceFileInfo { Name = "Music", Path = path + "/Music", IsFolder = true } };
        }
    }

    [Fact]
    public void FolderTree_LoadsSubfoldersOnFirstExpand()
    {
        var files = new FakeDeviceFiles();
        var root = new PriviZo.Core.Provider.UI.Common.FolderBrowserDialog.ViewModel.FolderItemViewModel(null, "/sdcard", "sdcard", files);
        // Before any expansion, the root shows a dummy child so it can be expanded, and nothing
        // has been listed yet.
        Assert.True(root.HasDummyChild);
        Assert.Empty(files.Listed);

        var changed = new System.Collections.Generic.List<string>();
        root.PropertyChanged += (s, e) => changed.Add(e.PropertyName);
        root.IsExpanded = true;
        root.IsExpanded = false;
        root.IsExpanded = true;
        // Three changes of IsExpanded list the folder only once: children are loaded on the first
        // expansion and kept afterwards. PropertyChanged still fires on each change.
        Assert.Equal(new[] { "/sdcard" }, files.Listed);
        Assert.Equal(new[] { "IsExpanded", "IsExpanded", "IsExpanded" }, changed);
        var names = new System.Collections.Generic.List<string>();
        foreach (PriviZo.Core.Provider.UI.Common.FolderBrowserDialog.ViewModel.FolderItemViewModel child in root.Children)
        {
            names.Add(child.FolderPath);
            Assert.Same(root, child.Parent);
        }
        // Only the two folders become children. a.txt is skipped, and each child's Parent is the
        // root.
        Assert.Equal(new[] { "/sdcard/DCIM", "/sdcard/Music" }, names);

        // Expanding a folder deep in the tree opens its parents too.
        root.IsExpanded = false;
        root.Children[1].IsExpanded = true;
        Assert.True(root.IsExpanded);
        // Expanding Music, a child, sets IsExpanded on the root as well. Music's listing is the
        // second one, since the root's children were already loaded.
        Assert.Equal("/sdcard/Music", files.Listed[1]);
    }

    // the contacts import from Outlook reads a contact saved there
    [Fact]
    public void ContactImportReadsOutlookContacts()
    {
        // This needs a working Outlook profile, as the contact is saved into Outlook's own store.
        var contact = (Outlook.ContactItem)new Outlook.Application().CreateItem(2);
        contact.FullName = "Zhou";
        contact.MobileTelephoneNumber = "139";
        contact.Categories = "Friends";
        contact.Save();
        // The test expects the mobile number to map to Number and the categories to Category.
        var read = System.Linq.Enumerable.Single(PriviZo.Core.Provider.UI.AddressBook.ContactHelper.ReadOutlook(), c => c.Name == "Zhou");
        Assert.Equal(new[] { "139", "Friends" }, new[] { read.Number, read.Category });
    }
}
