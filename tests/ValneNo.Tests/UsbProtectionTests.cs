/*
 * Tests usb_dr, which sets access to USB storage. A choice is kept both as a usb_drive row in
 * anti_vir.mdb and in the registry. Full access and read only use Start 3 under USBSTOR with
 * WriteProtect 0 or 1, and disabled uses Start 4. Reset runs before and after each test, leaving
 * Start 3, no WriteProtect and an empty table, and Apply drives the window like a user, answering
 * its message boxes.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Mono.Data.Sqlite;
using ValneNo;
using Xunit;

public class UsbProtectionTests : IDisposable
{
    /// <summary>
    /// Matched against the radio buttons' texts; the "&amp;&amp;" shows as one "&amp;" on screen.
    /// </summary>
    private const string Full = "Full Access ( Read && Write)", ReadOnly = "Read Only", Disabled = "Disabled";

    public UsbProtectionTests() => Reset();

    public void Dispose() => Reset();

    /// <summary>
    /// CreateSubKey opens the key or makes it if missing, which lets the error test rebuild
    /// USBSTOR.
    /// </summary>
    private static RegistryKey UsbStor() => Registry.LocalMachine.CreateSubKey(@"SYSTEM\CurrentControlSet\Services\USBSTOR");

    private static RegistryKey Policies() => Registry.LocalMachine.CreateSubKey(@"SYSTEM\CurrentControlSet\Control\StorageDevicePolicies");

    private static void Reset()
    {
        UsbStor().SetValue("Start", 3, RegistryValueKind.DWord);
        // false: no error when the value is already absent.
        Policies().DeleteValue("WriteProtect", false);
        Rows("delete from usb_drive");
    }

    /// <summary>Runs SQL on the anti_vir.mdb the program reads, and gives the usb_drive rows.</summary>
    private static string[] Rows(string sql = "select check_status from usb_drive")
    {
        using (var con = new SqliteConnection("Data Source=" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "anti_vir.mdb")))
        {
            con.Open();
            using (var reader = new SqliteCommand(sql, con).ExecuteReader())
                return Enumerable.Range(0, 100).TakeWhile(_ => reader.Read()).Select(_ => reader.GetString(0)).ToArray();
        }
    }

    private static usb_dr Open()
    {
        var form = new usb_dr();
        form.Show();
        return form;
    }

    private static string Choice(usb_dr form) => Enumerable.Range(1, 3).Select(i => Ui.Find<RadioButton>(form, "radioButton" + i)).Single(r => r.Checked).Text;

    /// <summary>Chooses, clicks Apply, answers the confirmation, and gives the last message.</summary>
    private static string Apply(usb_dr form, string choice, string answer = "Yes")
    {
        Enumerable.Range(1, 3).Select(i => Ui.Find<RadioButton>(form, "radioButton" + i)).Single(r => r.Text == choice).Checked = true;
        // The first box, the confirmation, gets the given answer and the next gets OK. After No
        // only the question appears, so it is the last text.
        using (var boxes = new MessageBoxes(answer, "OK"))
        {
            Ui.Click(form, "button2");
            return boxes.Texts.Last();
        }
    }

    private const string Reconnect = "In order to enable new setting please reconnect your USB storage devices or restart your computer";

    [Fact]
    public void Opening_ShowsTheRegistryPolicy_UnlessAChoiceIsSaved()
    {
        // With no row, the registry decides: WriteProtect 1 gives Read Only, and Start 4 gives
        // Disabled even with WriteProtect still 1.
        Assert.Equal(Full, Choice(Open()));
        Policies().SetValue("WriteProtect", 1, RegistryValueKind.DWord);
        Assert.Equal(ReadOnly, Choice(Open()));
        UsbStor().SetValue("Start", 4, RegistryValueKind.DWord);
        Assert.Equal(Disabled, Choice(Open()));
        Rows("insert into usb_drive(check_status) values ('Read Only')");
        // A saved row wins over the registry: Start 4 is still set, yet Read Only shows.
        Assert.Equal(ReadOnly, Choice(Open()));
    }

    [Fact]
    public void ApplyYes_KeepsOneRowAndSetsTheRegistry()
    {
        var form = Open();
        Assert.Equal(Reconnect, Apply(form, ReadOnly));
        // Each Apply replaces the row rather than adding one.
        Assert.Equal(new[] { ReadOnly }, Rows());
        Assert.Equal(new object[] { 3, 1 }, new[] { UsbStor().GetValue("Start"), Policies().GetValue("WriteProtect") });

        Assert.Equal(Reconnect, Apply(form, Disabled));
        Assert.Equal(new[] { Disabled }, Rows());
        Assert.Equal(4, UsbStor().GetValue("Start"));

        Assert.Equal(Reconnect, Apply(form, Full));
        Assert.Equal(new[] { Full }, Rows());
        Assert.Equal(new object[] { 3, 0 }, new[] { UsbStor().GetValue("Start"), Policies().GetValue("WriteProtect") });
        Assert.Equal(Full, Choice(Open()));
    }

    [Fact]
    public void ApplyNo_SavesNothing()
    {
        Assert.Equal("Apply changes?", Apply(Open(), Disabled, "No"));
        Assert.Empty(Rows());
        Assert.Equal(3, UsbStor().GetValue("Start"));
    }

    [Fact]
    public void ApplyError_IsShown_AndTheNextApplyWorks()
    {
        var form = Open();
        Apply(form, ReadOnly);
        // Removing the key makes this Apply fail. Once it is recreated with Start 4, the next
        // Apply sets it back to 3.
        Registry.LocalMachine.DeleteSubKeyTree(@"SYSTEM\CurrentControlSet\Services\USBSTOR");
        Assert.Equal("Error Occured While Processing....Please Try Again", Apply(form, Full));

        UsbStor().SetValue("Start", 4, RegistryValueKind.DWord);
        Assert.Equal(Reconnect, Apply(form, Full));
        Assert.Equal(3, UsbStor().GetValue("Start"));
    }

    [Fact]
    public void Help_HandsTheShippedHelpFileToTheDesktopsOpener()
    {
        var bin = Ui.NewFolder();
        var opened = Path.Combine(bin, "opened");
        // A script named xdg-open, placed first on PATH, appends each argument it gets to a file,
        // recording what the help icons hand to the opener.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh\necho \"$1\" >> '" + opened + "'\n");
        System.Diagnostics.Process.Start("chmod", "+x " + Path.Combine(bin, "xdg-open")).WaitForExit();
        var path = Environment.GetEnvironmentVariable("PATH");
        Environment.SetEnvironmentVariable("PATH", bin + ":" + path);
        try
        {
            Ui.ClickOn(Open(), "help1");
            var usb = new USB_drive();
            usb.Show();
            Ui.ClickOn(usb, "help1");
            // One line is expected for each of the two help icons; the opener runs as a separate
            // process, so the file is polled.
            Assert.True(Ui.Pump(() => File.Exists(opened) && File.ReadAllLines(opened).Length == 2));
            usb.Close();
        }
        finally
        {
            // PATH is restored even if an assertion fails.
            Environment.SetEnvironmentVariable("PATH", path);
        }
        var help = Path.Combine(Application.StartupPath, "pelvatec antivirus help", "Pelvatec Antivirus Help.chm");
        Assert.True(File.Exists(help));
        Assert.Equal(new[] { help, help }, File.ReadAllLines(opened));
    }
}
