using System;
using System.IO;
using System.Linq;
using PriviZo.Platform.WM.WMProvider.AddressBook;
using PriviZo.Platform.WM.WMProvider.Application;
using Xunit;

public class Folder013Tests
{
    [Fact]
    public void UninstallXMLItemReadsTheProvisioningDocument()
    {
        var item = new UninstallXMLItem(
            "<wap-provisioningdoc><characteristic type=\"Install\">" +
            "<parm name=\"AppName\" value=\"Acme Notes\"/><parm name=\"NumFiles\" value=\"3\"/><parm name=\"NumDirs\" value=\"x\"/>" +
            "</characteristic><characteristic type=\"Registry\"><characteristic type=\"HKLM\\Software\\Acme\">" +
            "<parm name=\"Path\"/></characteristic></characteristic><characteristic type=\"FileOperation\">" +
            "<characteristic type=\"\\Program Files\\\"><characteristic type=\"Acme\"><characteristic type=\"RemoveDir\"/>" +
            "</characteristic></characteristic></characteristic></wap-provisioningdoc>trailing");

        Assert.Equal("Acme Notes", item.AppName);
        Assert.Equal(3, item.NumFiles);
        Assert.Equal(0, item.NumDirs);
        Assert.Equal("Path", item.UnRegistryCollection.Single().ValueCollection[0]);
        Assert.Equal("HKLM\\Software\\Acme", item.UnRegistryCollection.Single().Key);
        Assert.Equal("\\Program Files\\Acme", item.UnFileOperationCollection.Single().Path);
    }

    [Fact]
    public void AppFileItemParsesADownloadLink()
    {
        var item = new AppFileItem("http://127.0.0.1/get?action=readfile&f_id=7&f_name=notes%20pro&ext=cab&timestamp=5");

        Assert.Equal("notes pro", item.Name);
        Assert.Equal("notes pro.cab", item.FileName);
        Assert.Equal("", new AppFileItem("http://127.0.0.1/get?f_name=x").FileName);
    }

    // notes.cab is made by gcab; notes-mszip.cab by zlib, each block deflated with the 32 KB before
    // it as dictionary, as Microsoft's MSZIP writer does (gcab -x unpacks it). Both hold the setup
    // file ACMENO~1.000 of "Notes" by "Acme"; the second has 79 KB of text ahead of it.
    // notes-wm5.cab (gcab) holds only a _setup.xml naming "Notes".
    [Theory]
    [InlineData("notes.cab", "Acme")]
    [InlineData("notes-mszip.cab", "Acme")]
    [InlineData("notes-wm5.cab", "")]
    public void CabinetReadsTheSetupFile(string file, string company)
    {
        string cab = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../Data/013", file);

        var cabinet = new Cabinet(cab);

        Assert.Equal("Notes", cabinet.ApplicationName);
        Assert.Equal(company, cabinet.CompanyName);
        Assert.Equal(cab, cabinet.FileName);
    }

    // notes.cab with the header's optional fields: a reserve area (4 bytes in the header, 2 a
    // folder, 3 a data block, as signed cabinets have) and previous and next cabinet and disk names.
    [Fact]
    public void CabinetSkipsTheReserveAreaAndCabinetNames()
    {
        byte[] plain = File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../Data/013/notes.cab"));
        byte[] extra = { 4, 0, 2, 3, 9, 9, 9, 9, (byte)'a', 0, (byte)'b', 0, (byte)'c', 0, (byte)'d', 0 };
        int data = BitConverter.ToInt32(plain, 36);
        byte[] cab = plain.Take(36).Concat(extra).Concat(plain.Skip(36).Take(8)).Concat(new byte[2])
            .Concat(plain.Skip(44).Take(data + 8 - 44)).Concat(new byte[3]).Concat(plain.Skip(data + 8)).ToArray();
        // flags, cbCabinet, coffFiles and the folder's coffCabStart
        cab[30] = 7;
        BitConverter.GetBytes(cab.Length).CopyTo(cab, 8);
        BitConverter.GetBytes(44 + extra.Length + 2).CopyTo(cab, 16);
        BitConverter.GetBytes(data + extra.Length + 2).CopyTo(cab, 36 + extra.Length);
        string file = Path.GetTempFileName();
        File.WriteAllBytes(file, cab);

        var cabinet = new Cabinet(file);

        Assert.Equal("Notes", cabinet.ApplicationName);
        Assert.Equal("Acme", cabinet.CompanyName);
    }

    [Fact]
    public void ContactMapTableListsThePropertyLabels()
    {
        var pairs = ContactMapManager.ContactMapTabel.Instance.GetArray().Cast<ContactMapManager.LabelNameAndTextPair>();

        Assert.Equal("FIRST_NAME", pairs.Single(p => p.ID == (int)PIM_ADDRESSBOOK.FIRST_NAME).Text);
    }
}
