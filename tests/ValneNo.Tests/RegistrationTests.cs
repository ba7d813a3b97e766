/*
 * Checks the registration helper against this machine. It covers one User_Info row per install
 * however often updatedb runs, an install id derived from the MAC address, a reachability check
 * whose host comes from SECURITY_PING_HOST, and the shared form layout.
 */
using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;
using Mono.Data.Sqlite;
using registeruser;
using Xunit;

public class RegistrationTests
{
    [Fact]
    public void Updatedb_KeepsOneRowForThisInstallAndShowsFinish()
    {
        // Run twice, yet the table must end with a single row for this install.
        RegistrationHelper.updatedb();
        RegistrationHelper.updatedb();

        using (var con = new SqliteConnection("Data Source=" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database1.mdb")))
        {
            con.Open();
            var rows = new SqliteDataAdapter("select Install_no, reg_dt, valid_dt from User_Info", con);
            var table = new System.Data.DataTable();
            rows.Fill(table);
            Assert.Single(table.Rows.Cast<System.Data.DataRow>());
            // Dates are compared as short-date strings in the current culture: registered today,
            // valid until the same day next month.
            Assert.Equal(new object[] { RegistrationHelper.get_install(), DateTime.Now.ToShortDateString(), DateTime.Now.AddMonths(1).ToShortDateString() }, table.Rows[0].ItemArray);
        }
        // updatedb returns with finish still open, and closing it here keeps it out of later
        // tests.
        var shown = Application.OpenForms.OfType<finish>().ToList();
        Assert.NotEmpty(shown);
        shown.ForEach(f => f.Close());
    }

    [Fact]
    public void GetMacAndGetInstall_ComeFromThisMachinesAdapter()
    {
        // The expected MAC is the last interface address that is neither empty nor all zeros, in
        // upper case.
        var mac = Directory.GetDirectories("/sys/class/net").OrderBy(d => d)
            .Select(d => File.ReadAllText(Path.Combine(d, "address")).Trim().ToUpperInvariant())
            .Last(a => a != "" && a != "00:00:00:00:00:00");
        Assert.Equal(mac, RegistrationHelper.get_mac());

        var hash = MD5.Create().ComputeHash(Encoding.ASCII.GetBytes(mac));
        // One hex digit per MD5 byte, taken from its high nibble, with a dash after bytes 3, 7 and
        // 11; for example a first byte of 0x3A gives "3".
        var expected = string.Concat(hash.Select((b, i) => (b >> 4).ToString("X") + (i % 4 == 3 && i < 15 ? "-" : "")));
        Assert.Equal(expected, RegistrationHelper.get_install());
        Assert.Matches("^[0-9A-F]{4}-[0-9A-F]{4}-[0-9A-F]{4}-[0-9A-F]{4}$", expected);
    }

    [Fact]
    public void Isonline_PingsTheHostOfTheSetting()
    {
        try
        {
            Environment.SetEnvironmentVariable("SECURITY_PING_HOST", "127.0.0.1");
            Assert.True(RegistrationHelper.isonline());
            Environment.SetEnvironmentVariable("SECURITY_PING_HOST", "no-such-host.invalid");
            Assert.False(RegistrationHelper.isonline());
        }
        finally
        {
            // Cleared in finally so the host setting does not reach other tests.
            Environment.SetEnvironmentVariable("SECURITY_PING_HOST", null);
        }
    }

    [Fact]
    public void ConfigureForm_SizesCentresAndSetsTheLabelFont()
    {
        using (var form = new Form())
        {
            var label = new Label();
            form.Controls.Add(label);
            RegistrationHelper.ConfigureForm(form);
            Assert.Equal(new System.Drawing.Size(608, 466), form.Size);
            Assert.Equal(FormStartPosition.CenterScreen, form.StartPosition);
            Assert.Equal(10F, label.Font.Size);
        }
    }
}
