/*
 * xUnit tests that click through the forms with the Ui helpers and check which window is visible
 * after each click. They also check that closing the main form asks for confirmation and leaves it
 * open when the answer is "No".
 */
using System.Linq;
using System.Windows.Forms;
using ValneNo;
using Xunit;

public class WindowsTests
{
    [Fact]
    public void MainOpensScanAndTools_AndEachWindowLeadsBack()
    {
        // Each DefaultInstance is replaced before Show, so the visibility checks below run against
        // newly created forms.
        Main.DefaultInstance = new Main();
        Tools.DefaultInstance = new Tools();
        full_system_scan.DefaultInstance = new full_system_scan();
        Main.DefaultInstance.Show();

        Ui.Click(Main.DefaultInstance, "button1");
        Assert.True(full_system_scan.DefaultInstance.Visible);
        Assert.False(Main.DefaultInstance.Visible);
        Ui.ClickOn(full_system_scan.DefaultInstance, "back1");
        Assert.True(Main.DefaultInstance.Visible);

        Ui.Click(Main.DefaultInstance, "button2");
        Assert.True(Tools.DefaultInstance.Visible);
        Ui.Click(Tools.DefaultInstance, "button1");
        // The test holds no reference to the usb_dr window, so it is read from
        // Application.OpenForms, and Last takes the most recently opened one.
        var usb = Application.OpenForms.OfType<usb_dr>().Last();
        Assert.False(Tools.DefaultInstance.Visible);
        Ui.Click(usb, "button1");
        Assert.True(Tools.DefaultInstance.Visible);
        Ui.ClickOn(Tools.DefaultInstance, "back1");
        Assert.True(Main.DefaultInstance.Visible);
        Assert.False(Tools.DefaultInstance.Visible);
        Main.DefaultInstance.Close();
    }

    [Fact]
    public void Close_AsksBeforeExiting_AndNoStays()
    {
        var main = new Main();
        main.Show();
        // The minimise and close controls must not overlap, so the click on close below cannot
        // land on minimise.
        Assert.False(Ui.Find<Control>(main, "minimisebtn").Bounds.IntersectsWith(Ui.Find<Control>(main, "close").Bounds));
        // MessageBoxes is built with the answer "No", and its Texts must hold exactly the one exit
        // prompt.
        using (var boxes = new MessageBoxes("No"))
        {
            Ui.ClickOn(main, "close");
            Assert.Equal(new[] { "Do You Really Want To Exit from Tha Application" }, boxes.Texts);
        }
        Assert.True(main.Visible);
        main.Close();
    }
}
