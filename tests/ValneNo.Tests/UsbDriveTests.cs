/*
 * Tests USB_drive, the removable-drive window opened from the scan window. Each test points
 * SECURITY_REMOVABLE_ROOT at a fresh temporary folder, whose sub-folders WMI reports as removable
 * drives. It also creates new Main and full_system_scan default instances so no window state
 * carries over. Making or deleting a sub-folder plugs or unplugs a drive.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ValneNo;
using Xunit;

public class UsbDriveTests : IDisposable
{
    private readonly string root = Ui.NewFolder();

    public UsbDriveTests()
    {
        Environment.SetEnvironmentVariable("SECURITY_REMOVABLE_ROOT", root);
        Main.DefaultInstance = new Main();
        full_system_scan.DefaultInstance = new full_system_scan();
    }

    public void Dispose() => Environment.SetEnvironmentVariable("SECURITY_REMOVABLE_ROOT", null);

    private string Drive(string name)
    {
        var drive = Path.Combine(root, name);
        Directory.CreateDirectory(drive);
        return drive;
    }

    /// <summary>Opens the removable-drive window as the scan window's Start does.</summary>
    private USB_drive Open()
    {
        var scan = full_system_scan.DefaultInstance;
        scan.Show();
        // Index 2 with Start opens USB_drive rather than scanning, and the one visible instance is
        // returned.
        Ui.Find<ComboBox>(scan, "comboBox1").SelectedIndex = 2;
        Ui.Click(scan, "button4");
        return Application.OpenForms.OfType<USB_drive>().Single(f => f.Visible);
    }

    [Fact]
    public void ListsTheDrives_AndFollowsEachPlugAndUnplug()
    {
        string a = Drive("A"), b = Drive("B");
        var usb = Open();
        var drives = Ui.Find<ComboBox>(usb, "ComboBox1").Items;
        Assert.Equal(new[] { a, b }, drives.Cast<string>());

        var c = Drive("C");
        // Changes are seen every half second and posted to the window thread, so events are pumped
        // until the list follows, for at most five seconds.
        Assert.True(Ui.Pump(() => drives.Contains(c)));
        Directory.Delete(a);
        Assert.True(Ui.Pump(() => !drives.Contains(a)));
        // C is appended after B rather than taking A's slot.
        Assert.Equal(new[] { b, c }, drives.Cast<string>());
        usb.Close();
    }

    [Fact]
    public void Scan_ClosesAndScansTheChosenDriveInTheScanWindow()
    {
        var a = Drive("A");
        File.WriteAllText(Path.Combine(a, "eicar.com"), Ui.Eicar);
        File.WriteAllText(Path.Combine(a, "notes.txt"), "notes");
        Drive("B");
        var usb = Open();

        Ui.Click(usb, "Button1");
        // With no drive chosen, Scan leaves the window open.
        Assert.True(usb.Visible);

        Ui.Find<ComboBox>(usb, "ComboBox1").SelectedIndex = 0;
        Ui.Click(usb, "Button1");
        Assert.True(usb.IsDisposed);
        Assert.True(full_system_scan.DefaultInstance.Visible);
        // Only drive A is scanned: its two files, one of them a threat.
        Assert.Equal("2", Ui.Text(full_system_scan.DefaultInstance, "lblFiles"));
        Assert.Equal("1", Ui.Text(full_system_scan.DefaultInstance, "lblThreats"));
    }

    [Fact]
    public void WithoutDrives_ScanAsksToPlugOne_AndCancelResetsTheScanWindow()
    {
        var usb = Open();
        Ui.Click(usb, "Button1");
        Assert.Equal("Plug removable device", Ui.Text(usb, "ComboBox1"));

        var scan = full_system_scan.DefaultInstance;
        Ui.Click(usb, "Button2");
        Assert.True(usb.IsDisposed);
        Assert.True(Main.DefaultInstance.Visible);
        // Lets pending window events run before the scan window is checked as hidden and reset.
        Application.DoEvents();
        Assert.False(scan.Visible);
        Assert.Equal(0, Ui.Find<ComboBox>(scan, "comboBox1").SelectedIndex);
        Assert.Equal(new[] { true, false, false }, new[] { "button4", "button2", "button3" }.Select(b => Ui.Find<Button>(scan, b).Enabled));
    }

    [Fact]
    public void Back_ReturnsToTheScanWindow()
    {
        var usb = Open();
        Assert.False(full_system_scan.DefaultInstance.Visible);
        Ui.ClickOn(usb, "back1");
        Assert.True(usb.IsDisposed);
        // The scan window reappears through window events, so the test waits for it.
        Assert.True(Ui.Pump(() => full_system_scan.DefaultInstance.Visible));
        Assert.False(Main.DefaultInstance.Visible);
    }
}
