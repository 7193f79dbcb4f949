using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using BackupSettings;
using Xunit;

/// <summary>
/// 046's main form under Xvfb, its settings file moved to a temporary folder (the path keeps the program's
/// backslashes: run with MONO_IOMAP=all). Modal dialogs are answered by a timer from within their own loop.
/// </summary>
public class BackupSettingsTests : IDisposable
{
    private readonly string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
    private string SettingsFile => Path.Combine(folder, "PelriNor", "Backup", "settings.xml");
    private Form1 form;

    private const string Saved = @"<SettingsRoot><Server>db1\Office</Server><Database>PelriNorPro</Database><BackupPath>/srv/backups</BackupPath>
<IncludeSample>true</IncludeSample><CompressBackup>false</CompressBackup><RetainValue>30</RetainValue><BackupNow>false</BackupNow>
<Sunday>false</Sunday><Monday>true</Monday><Tuesday>false</Tuesday><Wednesday>false</Wednesday><Thursday>true</Thursday><Friday>false</Friday><Saturday>false</Saturday>
<BackupTimes><Time Hour='2' Minute='0' /><Time Hour='13' Minute='30' /></BackupTimes></SettingsRoot>";

    private void Start(string settings)
    {
        if (settings != null)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile));
            File.WriteAllText(SettingsFile, settings);
        }
        form = new Form1();
        typeof(Form1).GetField("settingsPath", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(form, folder + "\\PelriNor\\Backup\\settings.xml");
        form.Show();
    }

    private T Get<T>(object owner, string name) =>
        (T)owner.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(owner);

    private void Click(object owner, string handler) =>
        owner.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(owner, new object[] { null, EventArgs.Empty });

    private static void WhenShown<T>(Action<T> answer) where T : Form
    {
        var timer = new Timer { Interval = 50 };
        timer.Tick += (s, e) =>
        {
            T dialog = Application.OpenForms.OfType<T>().FirstOrDefault(x => x.Visible);
            if (dialog == null)
                return;
            timer.Dispose();
            answer(dialog);
        };
        timer.Start();
    }

    private XElement File1 => XElement.Load(SettingsFile);

    static BackupSettingsTests()
    {
        // libgdiplus opens and closes a display connection when GDI+ starts; WinForms' own connection, opened in the
        // same moment, is at times dropped by Xvfb during its set-up ("Could not open display" for every test after):
        // GDI+ starts first, and WinForms a moment later.
        new System.Drawing.Bitmap(1, 1).Dispose();
        System.Threading.Thread.Sleep(500);
        new Control().Dispose();
    }

    [Fact]
    public void LoadsEachSettingSavesEachChangeAndReportsTheServiceStopped()
    {
        Start(Saved);

        Assert.Equal(new[] { "2:00 AM", "1:30 PM" }, Get<ListBox>(form, "lstTimes").Items.Cast<object>().Select(x => x.ToString()));
        Assert.Equal(new[] { "Monday", "Thursday" }, Get<ListBox>(form, "lstDays").Items.Cast<string>());
        Assert.Equal("/srv/backups", Get<TextBox>(form, "txtBackupPath").Text);
        Assert.True(Get<CheckBox>(form, "chkIncludeSample").Checked);
        Assert.Equal(30, Get<NumericUpDown>(form, "nRetainValue").Value);
        // Mono has no service manager: the service reads as not running.
        Assert.True(Get<RadioButton>(form, "optDisabled").Checked);

        Get<CheckBox>(form, "chkIncludeSample").Checked = false;
        Get<CheckBox>(form, "chkCompress").Checked = true;
        Get<NumericUpDown>(form, "nRetainValue").Value = 7;

        XElement saved = File1;
        Assert.Equal("false", (string)saved.Element("IncludeSample"));
        Assert.Equal("true", (string)saved.Element("CompressBackup"));
        Assert.Equal("7", (string)saved.Element("RetainValue"));
        Assert.Equal(@"db1\Office", (string)saved.Element("Server"));
        Assert.Equal(2, saved.Element("BackupTimes").Elements().Count());
    }

    [Fact]
    public void FirstStartWithoutAFileUsesTheDefaultServer()
    {
        Start(null);
        Get<CheckBox>(form, "chkCompress").Checked = true;

        Assert.Equal(@"LocalHost\TalsaLin", (string)File1.Element("Server"));
        Assert.Equal("PelriNorPro", (string)File1.Element("Database"));
    }

    [Fact]
    public void AddsAndRemovesTimesAndSetsDays()
    {
        Start(Saved);

        WhenShown<TimeSettings>(times =>
        {
            foreach (CheckBox day in Get<CheckBox[]>(times, "chkDays"))
                day.Checked = day.Text == "Saturday";
            WhenShown<AddTime>(adder =>
            {
                Get<DateTimePicker>(adder, "dtTime").Value = new DateTime(2024, 1, 1, 21, 15, 0);
                Get<Button>(adder, "cmdOK").PerformClick();
            });
            Get<Button>(times, "cmdAddTime").PerformClick();
            ListBox list = Get<ListBox>(times, "lstTimes");
            list.SelectedIndex = 0;
            Get<Button>(times, "cmdRemoveTime").PerformClick();
            Get<Button>(times, "cmdOK").PerformClick();
        });
        Click(form, "cmdEditDays_Click");

        XElement saved = File1;
        Assert.Equal(new[] { "13:30", "21:15" }, saved.Element("BackupTimes").Elements().Select(t => t.Attribute("Hour").Value + ":" + t.Attribute("Minute").Value));
        Assert.Equal("true", (string)saved.Element("Saturday"));
        Assert.Equal("false", (string)saved.Element("Monday"));
        Assert.Equal(new[] { "Saturday" }, Get<ListBox>(form, "lstDays").Items.Cast<string>());
        Assert.Equal(new[] { "1:30 PM", "9:15 PM" }, Get<ListBox>(form, "lstTimes").Items.Cast<object>().Select(x => x.ToString()));
    }

    [Fact]
    public void AsksTheRunningServiceForABackupNow()
    {
        Start(Saved);
        // As Form1_Load shows a running service.
        typeof(Form1).GetField("isLoading", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(form, true);
        Get<RadioButton>(form, "optEnabled").Checked = true;

        Click(form, "cmdBackupNow_Click");

        Assert.Equal("true", (string)File1.Element("BackupNow"));
        Assert.Equal("30", (string)File1.Element("RetainValue"));
    }

    public void Dispose()
    {
        form?.Dispose();
        if (Directory.Exists(folder))
            Directory.Delete(folder, true);
    }
}
