using System;
using System.Collections.Generic;
using System.IO;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.Security;
using CloudAdminDataAccess;
using Xunit;
using Timer = System.Windows.Forms.Timer;
using Form = System.Windows.Forms.Form;
using Application = System.Windows.Forms.Application;

public class FileDataAccessorTests : IDisposable
{
    static readonly Guid Connections = new Guid("A49EC8A7-829D-4F7B-93CC-45212E2C2A0C");
    readonly string dir = Path.Combine(Path.GetTempPath(), "cada" + Guid.NewGuid().ToString("N"));
    string File1 { get { return Path.Combine(dir, "env.xml"); } }

    public void Dispose() { if (Directory.Exists(dir)) Directory.Delete(dir, true); }

    static BaseItem Item(string text)
    {
        BaseItem item = new BaseItem();
        item.ItemId = Guid.NewGuid();
        item.ParentItemId = Connections;
        item.Text = text;
        return item;
    }

    [Fact]
    public void WrittenItemsPropertiesAndLogsAreReadBackAfterReopening()
    {
        FileDataAccessor store = new FileDataAccessor(File1);
        BaseItem item = Item("server1");
        store.BaseItemSet(item);
        Guid propId = Guid.NewGuid(), userId = Guid.NewGuid();
        store.PropertiesSet(new PropertiesItemData { ItemId = item.ItemId, PropertiesId = propId, UserId = userId, XmlData = "<a>1</a>" });
        store.LogsAdd(new LogItem { LogType = LogTypes.Change, ItemId = item.ItemId, Details = "changed" });

        FileDataAccessor reopened = new FileDataAccessor(File1);
        Assert.Equal("server1", reopened.BaseItemGet(item.ItemId, Guid.Empty).Text);
        Assert.Equal("<a>1</a>", reopened.PropertiesGet(userId, item.ItemId, propId).XmlData);
        List<LogItem> logs = reopened.LogsGet(LogTypes.Change, item.ItemId, DateTime.MaxValue, DateTime.MaxValue, "", "", "");
        Assert.Equal("changed", Assert.Single(logs).Details);
    }

    // Builds a store with one item and its .bak copy, then damages the file; the backup prompt is
    // answered through the dialog the store shows.
    FileDataAccessor OpenDamaged(BaseItem item, bool useBackup)
    {
        new FileDataAccessor(File1).BaseItemSet(item);
        FileDataAccessor.CreateBackup = true;
        new FileDataAccessor(File1);
        File.WriteAllText(File1, "<SettingsData><Data>broken");

        Timer timer = new Timer { Interval = 100 };
        timer.Tick += delegate
        {
            foreach (Form f in Application.OpenForms)
            {
                timer.Stop();
                if (useBackup) ((System.Windows.Forms.Button)f.AcceptButton).PerformClick(); else f.Close();
                return;
            }
        };
        timer.Start();
        return new FileDataAccessor(File1);
    }

    [Fact]
    public void DamagedFileFallsBackToItsBackup()
    {
        BaseItem item = Item("backed up");
        FileDataAccessor store = OpenDamaged(item, true);
        Assert.False(store.NoFileRead);
        Assert.Equal("backed up", store.BaseItemGet(item.ItemId, Guid.Empty).Text);
        Assert.Equal(File.ReadAllText(File1 + ".bak"), File.ReadAllText(File1));
    }

    [Fact]
    public void DamagedFileWithBackupDeclinedIsNotRead()
    {
        Assert.True(OpenDamaged(Item("x"), false).NoFileRead);
    }

    [Fact]
    public void DamagedFileWithoutBackupIsNotRead()
    {
        new FileDataAccessor(File1);
        File.WriteAllText(File1, "<SettingsData><Data>broken");
        FileDataAccessor store = new FileDataAccessor(File1);
        Assert.True(store.NoFileRead);
        Assert.False(store.InitializedSuccessfully);
    }

    [Fact]
    public void CacheExportRoundTripsThroughSettingsFile()
    {
        CacheAccessor cache = new CacheAccessor { IsActive = true };
        BaseItem item = Item("cached");
        cache.BaseItemSet(item);
        cache.PropertiesSet(new PropertiesItemData { ItemId = item.ItemId, PropertiesId = Guid.NewGuid(), XmlData = "<p/>" });
        cache.SecurityGroupSet(new SecurityGroup { GroupId = Guid.NewGuid(), Groupname = "Admins" });

        Directory.CreateDirectory(dir);
        SettingsHelper.SaveDataToSettings(null, cache.ExportDataFromCacheInXml(), new SettingsData { SchemeVersion = 2 }, false, File1);

        FileDataAccessor store = new FileDataAccessor(File1);
        Assert.Equal("cached", store.BaseItemGet(item.ItemId, Guid.Empty).Text);
        Assert.Equal("<p/>", Assert.Single(store.PropertiesGet(Guid.Empty, item.ItemId)).XmlData);
        Assert.Equal("Admins", Assert.Single(store.SecurityGroupGetAll()).Groupname);
    }
}
