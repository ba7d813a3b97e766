/*
 * Tests full_system_scan, shown once per test: a folder scan counting files and threats, a full
 * scan stopped by the user, and pause. Clicks are queued on window timers before the scan starts,
 * because a scan runs to its end inside the call yet keeps processing window events.
 */
using System.Collections;
using System.IO;
using System.Linq;
using ValneNo;
using Xunit;

public class ScanTests
{
    private readonly full_system_scan scan = new full_system_scan();

    public ScanTests()
    {
        scan.Show();
    }

    private void ScanFolder(string folder)
    {
        // Static settings shared by every scan, so they are set anew before each one.
        Exfunction.DrvOnCollect = new ArrayList { folder };
        Exfunction.OnSelectDlg = true;
        scan.DoCmdScan("start", true);
    }

    [Fact]
    public void Scan_CountsTheFilesAndShowsEachThreat()
    {
        var dir = Ui.NewFolder();
        Directory.CreateDirectory(Path.Combine(dir, "sub"));
        File.WriteAllText(Path.Combine(dir, "a.txt"), "a");
        File.WriteAllText(Path.Combine(dir, "b.txt"), "b");
        File.WriteAllText(Path.Combine(dir, "sub", "eicar.com"), Ui.Eicar);

        ScanFolder(dir);

        // Three files, including the one in sub, of which only the test file is a threat.
        Assert.Equal("3", Ui.Text(scan, "lblFiles"));
        Assert.Equal("1", Ui.Text(scan, "lblThreats"));
        Assert.Equal("Completed.", Ui.Text(scan, "lblStatus"));
        Assert.EndsWith("eicar.com : EICAR-Test-File", Assert.Single(Ui.Find<System.Windows.Forms.ListBox>(scan, "listBox1").Items.Cast<string>()));
    }

    [Fact]
    public void FullScan_WalksTheFixedDrivesUntilStop()
    {
        // Stop is queued before Start is clicked, because the click on Start returns only once the
        // scan has ended.
        Ui.Later(1500, () => Ui.Click(scan, "button3"));
        Ui.Click(scan, "button4");

        Assert.Equal("Aborted by user.", Ui.Text(scan, "lblStatus"));
        Assert.NotEqual("0", Ui.Text(scan, "lblFiles"));
        Assert.NotEqual("00:00:00", Ui.Text(scan, "lblTime"));
        Assert.True(Ui.Find<System.Windows.Forms.Button>(scan, "button4").Enabled);
    }

    [Fact]
    public void Pause_HoldsTheScanUntilStartGoesOn()
    {
        var dir = Ui.NewFolder();
        for (int i = 0; i < 150; i++) File.WriteAllText(Path.Combine(dir, i + ".txt"), i.ToString());
        string status = null, atPause = null, later = null;
        // Pause at 0.1 s, sample the count at 0.4 s, then sample again and resume with Start at
        // 1.5 s. Equal samples show nothing was counted while paused, and 150 files keep the scan
        // from ending before the pause.
        Ui.Later(100, () => Ui.Click(scan, "button2"));
        Ui.Later(400, () => { status = Ui.Text(scan, "lblStatus"); atPause = Ui.Text(scan, "lblFiles"); });
        Ui.Later(1500, () => { later = Ui.Text(scan, "lblFiles"); Ui.Click(scan, "button4"); });

        ScanFolder(dir);

        Assert.Equal("Paused.", status);
        Assert.Equal(atPause, later);
        Assert.Equal("150", Ui.Text(scan, "lblFiles"));
        Assert.Equal("Completed.", Ui.Text(scan, "lblStatus"));
    }
}
