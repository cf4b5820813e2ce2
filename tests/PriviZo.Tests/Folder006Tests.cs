// Tests of 006's logic that is not WPF and loads under Mono, one section an issue.
using Xunit;

public class Folder006Tests
{
    // issue 7: contacts
    static string TempFile(string text)
    {
        string file = System.IO.Path.GetTempFileName();
        System.IO.File.WriteAllText(file, text);
        return file;
    }

    [Fact]
    public void ContactImportReadsVcardCards()
    {
        var contacts = PriviZo.Core.Provider.UI.AddressBook.ContactHelper.ReadVcard(TempFile(
            "BEGIN:VCARD\r\nVERSION:3.0\r\nFN:Zhang\r\n San\r\nitem1.TEL;TYPE=CELL:13812345678\r\nTEL:010-1234\r\nCATEGORIES:Family\r\nEND:VCARD\r\n" +
            "BEGIN:VCARD\nN:Li;Si;;;\nEND:VCARD\n"));
        Assert.Equal(2, contacts.Count);
        Assert.Equal("ZhangSan", contacts[0].Name);
        Assert.Equal("13812345678", contacts[0].Number);
        Assert.Equal("Family", contacts[0].Category);
        Assert.Equal("Si Li", contacts[1].Name);
        Assert.Equal("", contacts[1].Number);
    }

    [Fact]
    public void ContactImportReadsCsvByHeaderOrByPosition()
    {
        var contacts = PriviZo.Core.Provider.UI.AddressBook.ContactHelper.ReadCsv(TempFile(
            "Group,Full Name,Mobile Phone\r\nWork,\"Wang, \"\"Wu\"\"\",139\r\n,,\r\nHome,Zhao,\"line\nbreak\""));
        Assert.Equal(2, contacts.Count);
        Assert.Equal("Wang, \"Wu\"", contacts[0].Name);
        Assert.Equal("139", contacts[0].Number);
        Assert.Equal("Work", contacts[0].Category);
        Assert.Equal("line\nbreak", contacts[1].Number);
        var plain = PriviZo.Core.Provider.UI.AddressBook.ContactHelper.ReadCsv(TempFile("Qian,137\nSun,136\n"));
        Assert.Equal(new[] { "Qian", "Sun" }, plain.ConvertAll(c => c.Name));
    }

    [Fact]
    public void ContactImportReadsXml()
    {
        var contacts = PriviZo.Core.Provider.UI.AddressBook.ContactHelper.ReadXml(TempFile(
            "<Contacts><Contact><Name>Zhou</Name><Number>135</Number></Contact><Contact><Name>Wu</Name></Contact></Contacts>"));
        Assert.Equal(2, contacts.Count);
        Assert.Equal("135", contacts[0].Number);
        Assert.Equal("", contacts[1].Number);
    }

    [Fact]
    public void ContactSearchAndGroups()
    {
        var zhang = new PriviZo.Core.Provider.UI.Contact { Name = "Zhang San", Number = "13812345678", GroupIdList = new System.Collections.Generic.List<int> { 1, 2 } };
        var li = new PriviZo.Core.Provider.UI.Contact { Name = "Li Si", Number = "010-1234" };
        Assert.True(PriviZo.Core.Provider.UI.AddressBook.ContactHelper.Match(zhang, "zhang"));
        Assert.True(PriviZo.Core.Provider.UI.AddressBook.ContactHelper.Match(li, "1234"));
        Assert.False(PriviZo.Core.Provider.UI.AddressBook.ContactHelper.Match(li, "zhang"));
        Assert.True(PriviZo.Core.Provider.UI.AddressBook.ContactHelper.Match(li, ""));
        var friends = new PriviZo.Core.Provider.Contact.ContactGroup { Id = 2 };
        var empty = new PriviZo.Core.Provider.Contact.ContactGroup { Id = 3 };
        friends.Contacts.Add(li);
        PriviZo.Core.Provider.UI.AddressBook.ContactHelper.Group(new[] { zhang, li }, new[] { friends, empty });
        Assert.Equal(new[] { zhang }, friends.Contacts);
        Assert.Empty(empty.Contacts);
    }

    [Fact]
    public void TelephoneStringGroupsMobileNumbers()
    {
        Assert.Equal("138-1234-5678", PriviZo.Core.Provider.UI.Common.StringFormat.GetTelephoneString(" 13812345678 "));
        Assert.Equal("010-1234", PriviZo.Core.Provider.UI.Common.StringFormat.GetTelephoneString("010-1234"));
        Assert.Equal("+8613812345678", PriviZo.Core.Provider.UI.Common.StringFormat.GetTelephoneString("+8613812345678"));
        Assert.Equal("", PriviZo.Core.Provider.UI.Common.StringFormat.GetTelephoneString(null));
    }

    // issue 8: messages and calls

    // issue 9: organizer

    // issue 10: applications

    // issue 11: media and pictures

    // issue 12: the rest
}
