/*
 * Exercises Android provider types against an in-memory AndroidPhone.Phone whose tables are filled
 * with AddRow. It covers contact and group collections, a repeat rule's clone and file round trip,
 * and binary round trips of favourites, including an older three-member form. It also covers media
 * sorters, queued APK install, update and uninstall, and the settings, bookmark, SMS, wallpaper
 * and web url readers. Each test gets a fresh temp folder: File writes text files into it,
 * RoundTrip serializes through PathItemBinder, and RunToEnd subscribes to a completion event
 * before starting a queue and then waits for it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Threading;
using AndroidPhone;
using PriviZo.Platform.Android.AndroidInterface;
using PriviZo.Platform.Android.AndroidProvider;
using PriviZo.Platform.Android.AndroidProvider.AddressBook;
using PriviZo.Platform.Android.AndroidProvider.Application;
using PriviZo.Platform.Android.AndroidProvider.Bookmark;
using PriviZo.Platform.Android.AndroidProvider.Calendar;
using PriviZo.Platform.Android.AndroidProvider.FileManager;
using PriviZo.Platform.Android.AndroidProvider.Media;
using PriviZo.Platform.Android.AndroidProvider.Settings;
using PriviZo.Platform.Android.AndroidProvider.Url;
using PriviZo.Platform.Android.AndroidProvider.Wallpaper;
using Xunit;

namespace Version1
{
    // A favourites entry as version 1.0 wrote it: three members.
    [Serializable]
    public class PathItem : ISerializable
    {
        /// <summary>
        /// The values are written under Version, Display and Path with no SetType call, so the
        /// stream names this type. Reading it back as the provider's PathItem therefore has to go
        /// through PathItemBinder.
        /// </summary>
        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("Version", "1.0");
            info.AddValue("Display", "Music");
            info.AddValue("Path", "/sdcard/music");
        }
    }
}

public class Folder011Tests : IDisposable
{
    /// <summary>
    /// xUnit makes one instance per test, so this folder is never shared between tests; the
    /// constructor creates it and Dispose deletes it with its contents.
    /// </summary>
    private readonly string dir = Path.Combine(Path.GetTempPath(), "f011-" + Guid.NewGuid().ToString("N"));

    public Folder011Tests() { Directory.CreateDirectory(dir); }

    public void Dispose() { Directory.Delete(dir, true); }

    /// <summary>
    /// This helper hides System.IO.File inside the class, which is why the framework type is
    /// written out in full where it is needed.
    /// </summary>
    private string File(string name, string text)
    {
        string path = Path.Combine(dir, name);
        System.IO.File.WriteAllText(path, text);
        return path;
    }

    /// <summary>
    /// The stream is rewound between the two calls; without that, Deserialize would start reading
    /// at the end of the stream.
    /// </summary>
    private static T RoundTrip<T>(object graph)
    {
        var formatter = new BinaryFormatter { Binder = new PathItemBinder() };
        using (var stream = new MemoryStream())
        {
            formatter.Serialize(stream, graph);
            stream.Position = 0;
            return (T)formatter.Deserialize(stream);
        }
    }

    [Fact]
    public void ContactCollectionsHoldTheirItemsAndItemsTrackEdits()
    {
        var phones = new PhoneCollection();
        var first = new PhoneInfo { Number = "111" };
        phones.Add(first);
        phones.Add(new PhoneInfo { Number = "222" });
        var ims = new IMCollection();
        var im = new IM();
        ims.Add(im);
        ims.Remove(im);

        // Setting NewNumber leaves Number at 111 but marks the item changed, while the untouched
        // second item stays unchanged.
        first.NewNumber = "333";

        Assert.Equal(new[] { "111", "222" }, phones.Cast<PhoneInfo>().Select(p => p.Number));
        Assert.Equal(new[] { true, false }, phones.Cast<PhoneInfo>().Select(p => p.IsChanged));
        Assert.Empty(ims.Cast<IM>());
    }

    [Fact]
    public void GroupWithTheSmallestIdIsMyContacts()
    {
        var groups = new GroupCollection();
        // IDs go in as 5, 2, 9. The smallest, 2, becomes the my-contacts group, the custom groups
        // keep add order without it, and enumerating the whole collection keeps add order with it.
        foreach (int id in new[] { 5, 2, 9 }) groups.Add(new GroupInfo { ID = id });

        Assert.Equal(2, groups.GroupMyContacts.ID);
        Assert.Equal(new[] { 5, 9 }, groups.CustomGroups.Select(g => g.ID));
        Assert.Equal(new[] { 5, 2, 9 }, groups.Select(g => g.ID));
    }

    [Fact]
    public void RepeatRuleClonesAndSurvivesAFileRoundTrip()
    {
        var rule = new RepeatRlue { Frequency = "WEEKLY", Interval = 2, ByDays = new Days { Saturday = true, Sunday = true, Wednesday = true } };
        // Interval is changed on the original after cloning; the read-back value of 2 shows that
        // the clone did not share it.
        var clone = (RepeatRlue)rule.Clone();
        rule.Interval = 3;
        string file = Path.Combine(dir, "rule.bin");

        Assert.Equal(file, Utility.Serialize(file, clone));
        RepeatRlue read = Utility.Deserialize<RepeatRlue>(file);

        Assert.Equal(2, read.Interval);
        Assert.Equal("WEEKLY", read.Frequency);
        // The days were set as Saturday, Sunday, Wednesday but come out as SU,WE,SA, so the string
        // follows a fixed day order rather than the order of setting.
        Assert.Equal("SU,WE,SA", read.ByDays.ByDays);
        // A missing file makes Deserialize return null instead of throwing.
        Assert.Null(Utility.Deserialize<RepeatRlue>(Path.Combine(dir, "missing.bin")));
    }

    [Fact]
    public void FavouritesRoundTripThroughTheBinder()
    {
        var favourite = new Favourite();
        favourite.Add(new PathItem("/sdcard/dcim", "Camera"));
        favourite.Add(new PathItem("/sdcard/music", "Music"));

        var read = RoundTrip<Favourite>(favourite);

        Assert.Equal(new[] { "/sdcard/dcim", "/sdcard/music" }, read.Cast<PathItem>().Select(p => p.Path));
        Assert.Equal("Camera", read.Cast<PathItem>().First().Display);
    }

    [Fact]
    public void PathItemReadsTheVersion1Form()
    {
        // The older form carries fixed values, Music and /sdcard/music, which the current PathItem
        // has to pick up.
        var read = RoundTrip<PathItem>(new Version1.PathItem());

        Assert.Equal("Music", read.Display);
        Assert.Equal("/sdcard/music", read.Path);
    }

    [Fact]
    public void SortersOrderByNameIgnoringCase()
    {
        var tracks = new List<Track> { new Track { Title = "b" }, new Track { Title = "A" }, new Track { Title = "c" } };
        var albums = new List<Album> { new Album { Title = "z" }, new Album { Title = "Y" } };
        var artists = new List<Artist> { new Artist { Name = "m" }, new Artist { Name = "L" } };
        var videos = new List<Video> { new Video { Title = "2" }, new Video { Title = "1" } };

        // Every list starts out of order, so each comparer has to move items to reach the expected
        // order.
        tracks.Sort(Track.Sorter);
        albums.Sort(AlbumSorter.Instance);
        artists.Sort(ArtistSorter.Instance);
        videos.Sort(VideoSorter.Instance);

        Assert.Equal(new[] { "A", "b", "c" }, tracks.Select(t => t.Title));
        Assert.Equal(new[] { "Y", "z" }, albums.Select(a => a.Title));
        Assert.Equal(new[] { "L", "m" }, artists.Select(a => a.Name));
        Assert.Equal(new[] { "1", "2" }, videos.Select(v => v.Title));
    }

    private static void RunToEnd(Action<EventHandler<RunWorkerCompletedEventArgs>> subscribe, Action start)
    {
        // The handler is attached before start runs, so a queue that finishes at once still
        // signals done; a completion that carries an Error fails the test.
        var done = new ManualResetEventSlim();
        RunWorkerCompletedEventArgs result = null;
        subscribe((s, e) => { result = e; done.Set(); });
        start();
        Assert.True(done.Wait(5000));
        Assert.Null(result.Error);
    }

    [Fact]
    public void InstallQueueInstallsEachApkAndReloadsTheLists()
    {
        var phone = new AndroidPhone.Phone();
        // A package under /system/app is counted as a system app and kept out of AppInfos.
        phone.Packages.Add(new RemotePackage("com.android.phone", "/system/app/Phone.apk"));
        var provider = new ApplicationProvider(phone);
        var service = new ApplicationService(provider);
        var install = new APKInstall(service, provider);
        int reported = 0;
        install.OnAppInstall += (s, e) => Interlocked.Increment(ref reported);
        // The apk is a text file whose package line gives the name com.a, which later appears in
        // AppInfos.
        var app = new APKInfo(File("a.apk", "package=com.a\nversionName=1.0"), null);
        // gone.apk is never written, so its entry ends as a missing local file and is the one
        // failed install.
        var gone = new APKInfo(Path.Combine(dir, "gone.apk"), null);
        install.Add(app);
        install.Add(gone);

        RunToEnd(h => install.OnAppCompleted += h, install.Start);

        // Completion alone does not prove that both install reports arrived, so the count of two
        // is polled for up to five seconds.
        Assert.True(SpinWait.SpinUntil(() => reported == 2, 5000));
        Assert.Equal(InstallProgressEnum.InstallSucessNoRestart, app.Progress);
        Assert.Equal(InstallProgressEnum.LoaclAPKFileNoExist, gone.Progress);
        Assert.Equal(1, install.InstallFailAPKCount);
        Assert.Equal(new[] { "com.a" }, service.AppInfos.Select(p => p.PackageName));
        Assert.Equal(1, service.SystemAppCount);
        Assert.False(install.IsRuning);
    }

    [Fact]
    public void InstallWaitsForTheUserAfterAnExistingApp()
    {
        var phone = new AndroidPhone.Phone();
        var provider = new ApplicationProvider(phone);
        string apk = File("a.apk", "package=com.a");
        // com.a is already on the phone, so the first queued apk is an existing app.
        phone.InstallApp(apk);
        var install = new APKInstall(new ApplicationService(provider), provider);
        install.Add(new APKInfo(apk, null));
        install.Add(new APKInfo(File("b.apk", "package=com.b"), null));
        install.Add(new APKInfo(apk, null));
        var done = new ManualResetEventSlim();
        var first = new ManualResetEventSlim();
        install.OnAppCompleted += (s, e) => done.Set();
        install.OnAppInstall += (s, e) => first.Set();

        install.Start();

        Assert.True(first.Wait(5000));
        // After that first item the queue stops: there is no completion within 300 ms and still
        // only one package, until PauseToStart lets it go on to install b.
        Assert.False(done.Wait(300));
        Assert.Single(phone.ListPackages());
        install.PauseToStart();
        Assert.True(done.Wait(5000));
        // There are two packages at the end: b was added, and the repeated a did not add a third.
        Assert.Equal(2, phone.ListPackages().Count);
        // The queue ended on an existing app; the next Start does not wait for the user.
        done.Reset();
        install.RemoveAll();
        install.Add(new APKInfo(File("c.apk", "package=com.c"), null));
        install.Start();
        Assert.True(done.Wait(5000));
    }

    [Fact]
    public void UpdateKeepsTheAppAndUninstallRemovesIt()
    {
        var phone = new AndroidPhone.Phone();
        var provider = new ApplicationProvider(phone);
        var service = new ApplicationService(provider);
        string apk = File("a.apk", "package=com.a");
        phone.InstallApp(apk);
        var update = new APKUpdateImage(service, provider);
        var uninstall = new APKUninstall(service, provider);
        var removed = new APKInfo(null, "com.a");
        var unknown = new APKInfo(null, "com.none");
        // removed and unknown are given by package name only, while updated is given by file only.
        var updated = new APKInfo(apk, null);
        update.Add(updated);
        uninstall.Add(removed);
        uninstall.Add(unknown);

        RunToEnd(h => update.OnAppUpdateImageCompleted += h, update.Start);
        // Updating with the same apk that is already installed ends with FailType equal.
        Assert.Equal(InstallFailType.equal, updated.FailType);
        RunToEnd(h => uninstall.OnAppUninstallCompleted += h, uninstall.Start);

        Assert.Equal(InstallFailType.equal, removed.FailType);
        // The installed com.a ends with equal and the unknown package with fail, and AppInfos is
        // left empty.
        Assert.Equal(InstallFailType.fail, unknown.FailType);
        Assert.Empty(service.AppInfos);
    }

    [Fact]
    public void SettingsProviderReadsTheSystemAndSecureTables()
    {
        var phone = new AndroidPhone.Phone();
        phone.AddRow("system", "name", "airplane_mode_on", "value", "1");
        phone.AddRow("system", "name", "notification_sound", "value", "ding");
        phone.AddRow("secure", "name", "wifi_on", "value", "0");
        var settings = new SettingsProvider(phone);

        // InitServer runs before any lookup. Values come from both the system and the secure
        // table, and a setting found in neither gives null.
        settings.InitServer();

        Assert.Equal("1", settings.GetValue(SettingName.AIRPLANE_MODE_ON));
        Assert.Equal("0", settings.GetValue(SettingName.WIFI_ON));
        Assert.Equal("ding", settings.GetValue(SettingName.NOTIFICALTION_SOUND));
        Assert.Null(settings.GetValue(SettingName.T9_BOARD));
    }

    [Fact]
    public void BookmarksAreGroupedByFolderWithoutHistory()
    {
        var phone = new AndroidPhone.Phone();
        phone.AddRow("bookmarks", "_id", 1, "title", "b", "url", "http://b", "folder", "", "bookmark", 1);
        phone.AddRow("bookmarks", "_id", 2, "title", "news", "url", "http://n", "folder", "Daily", "bookmark", 1);
        phone.AddRow("bookmarks", "_id", 3, "title", "a", "url", "http://a", "folder", "", "bookmark", 1);
        phone.AddRow("bookmarks", "_id", 4, "title", "seen", "url", "http://s", "folder", "", "bookmark", 0);

        var service = new BookmarkService(phone);

        // Rows with an empty folder and bookmark 1 form the favourites category, sorted by title
        // so a comes before b even though b was added first. Row 4 has bookmark 0 and is left out.
        BookMarkCategory favourites = service.Categories.Single(c => c.ID == service.FavoriteCatID);
        Assert.Equal(new[] { "a", "b" }, favourites.BookMarks.Select(b => b.Title));
        Assert.Equal(new[] { "news" }, service.Categories.Single(c => c.Name == "Daily").BookMarks.Select(b => b.Title));
        // There are only two categories: favourites and Daily.
        Assert.Equal(2, service.Categories.Count);
        // Without unfiled bookmarks no folder is taken for the favourites.
        phone.Table("bookmarks").RemoveAll(r => (string)r["folder"] == "");
        // GetBookMarks reloads from the table, so the removal of the unfiled rows shows up in
        // Categories.
        service.GetBookMarks();
        Assert.DoesNotContain(service.Categories, c => c.ID == service.FavoriteCatID);
    }

    [Fact]
    public void SmsAreGroupedByNumberNewestFirst()
    {
        var phone = new AndroidPhone.Phone();
        phone.AddRow("sms", "_id", 1, "address", "100", "body", "old", "date", 1000L, "type", 1, "read", 1);
        phone.AddRow("sms", "_id", 2, "address", "200", "body", "hi", "date", 2000L, "type", 2, "read", 1);
        phone.AddRow("sms", "_id", 3, "address", "100", "body", "new", "date", 3000L, "type", 1, "read", 0);
        var sms = new SmsInfoDictionary();

        sms.Load(phone);

        // Three rows give two groups, one per address. Within 100, the message dated 3000 comes
        // before the one dated 1000.
        Assert.Equal(new[] { "100", "200" }, sms.Select(s => s.Number));
        SmsContexts contexts = sms.GetByNumber("100").Contexts;
        Assert.Equal(new[] { "new", "old" }, contexts.Select(c => c.Body));
        // A read value of 0 maps to Read false, and a type value of 2 maps to Sended.
        Assert.False(contexts.GetById(3).Read);
        Assert.Equal(SmsType.Sended, sms.GetByNumber("200").Contexts.GetById(2).Type);
        // GetById looks only inside one number's messages, so id 2, which belongs to 200, is not
        // found under 100.
        Assert.Null(contexts.GetById(2));
    }

    [Fact]
    public void WallPaperIsStoredInTheWallpaperFolder()
    {
        var phone = new AndroidPhone.Phone();
        // Calling Table first gives the phone a wallpaper table; the next test leaves this out and
        // gets false with one DeamonError.
        phone.Table("wallpaper");
        string image = File("sea.jpg", "jpeg");

        Assert.True(new WallPaperService(phone).SetWallPaper(image));

        Dictionary<string, object> row = phone.Table("wallpaper").Single();
        // The row holds the path under sdcard/wallpaper with the image's file name, together with
        // the file's bytes.
        Assert.Equal("sdcard/wallpaper/sea.jpg", row["_data"]);
        Assert.Equal(System.IO.File.ReadAllBytes(image), (byte[])row["data"]);
    }

    [Fact]
    public void WallPaperReportsADeamonError()
    {
        var service = new WallPaperService(new AndroidPhone.Phone());
        int errors = 0;
        service.DeamonError += (s, e) => errors++;

        Assert.False(service.SetWallPaper(File("sea.jpg", "jpeg")));
        Assert.Equal(1, errors);
    }

    [Fact]
    public void WebUrlTakesTheServerFromTheSetting()
    {
        // Both urls share the server part and differ only in the trailing path.
        Assert.Equal("http://127.0.0.1:9999/GatewayServer/", WebUrl.webUrl);
        Assert.Equal("http://127.0.0.1:9999/BackupServer/", WebUrl.backupUrl);
    }
}
