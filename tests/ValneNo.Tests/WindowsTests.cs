using System.Linq;
using System.Windows.Forms;
using ValneNo;
using Xunit;

public class WindowsTests
{
    [Fact]
    public void MainOpensScanAndTools_AndEachWindowLeadsBack()
    {
        Main.staticVar = new Main();
        Tools.staticVar = new Tools();
        full_system_scan.staticVar = new full_system_scan();
        Main.staticVar.Show();

        Ui.Click(Main.staticVar, "button1");
        Assert.True(full_system_scan.staticVar.Visible);
        Assert.False(Main.staticVar.Visible);
        Ui.ClickOn(full_system_scan.staticVar, "back1");
        Assert.True(Main.staticVar.Visible);

        Ui.Click(Main.staticVar, "button2");
        Assert.True(Tools.staticVar.Visible);
        Ui.Click(Tools.staticVar, "button1");
        var usb = Application.OpenForms.OfType<usb_dr>().Last();
        Assert.False(Tools.staticVar.Visible);
        Ui.Click(usb, "button1");
        Assert.True(Tools.staticVar.Visible);
        Ui.ClickOn(Tools.staticVar, "back1");
        Assert.True(Main.staticVar.Visible);
        Assert.False(Tools.staticVar.Visible);
        Main.staticVar.Close();
    }

    [Fact]
    public void Close_AsksBeforeExiting_AndNoStays()
    {
        var main = new Main();
        main.Show();
        Assert.False(Ui.Find<Control>(main, "minimisebtn").Bounds.IntersectsWith(Ui.Find<Control>(main, "close").Bounds));
        using (var boxes = new MessageBoxes("No"))
        {
            Ui.ClickOn(main, "close");
            Assert.Equal(new[] { "Do You Really Want To Exit from Tha Application" }, boxes.Texts);
        }
        Assert.True(main.Visible);
        main.Close();
    }
}
