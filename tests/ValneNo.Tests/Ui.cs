using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

/// <summary>Drives the program's windows in a test as a user would.</summary>
static class Ui
{
    public const string Eicar = @"X5O!P%@AP[4\PZX54(P^)7CC)7}$EICAR-STANDARD-ANTIVIRUS-TEST-FILE!$H+H*";

    public static string NewFolder()
    {
        var dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        Directory.CreateDirectory(dir);
        return dir;
    }

    public static T Find<T>(Control form, string name) where T : Control => (T)form.Controls.Find(name, true).Single();

    public static void Click(Control form, string button) => Find<Button>(form, button).PerformClick();

    /// <summary>Clicks a picture or label, which have no PerformClick.</summary>
    public static void ClickOn(Control form, string name) =>
        typeof(Control).GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(Find<Control>(form, name), new object[] { EventArgs.Empty });

    public static string Text(Control form, string name) => Find<Control>(form, name).Text;

    /// <summary>Processes window events until the condition holds, for at most five seconds.</summary>
    public static bool Pump(Func<bool> done)
    {
        var until = DateTime.Now.AddSeconds(5);
        while (!done() && DateTime.Now < until)
        {
            Application.DoEvents();
            System.Threading.Thread.Sleep(20);
        }
        return done();
    }

    /// <summary>Runs the action once from the window events, after the given time.</summary>
    public static void Later(int milliseconds, Action action)
    {
        var timer = new Timer { Interval = milliseconds };
        timer.Tick += (s, e) => { timer.Dispose(); action(); };
        timer.Start();
    }
}

/// <summary>Answers the message boxes the program shows, in turn, with the given buttons, and keeps their texts.</summary>
sealed class MessageBoxes : IDisposable
{
    public readonly List<string> Texts = new List<string>();
    private readonly Queue<string> answers;
    private readonly HashSet<Form> answered = new HashSet<Form>();
    private readonly Timer timer = new Timer { Interval = 50 };

    public MessageBoxes(params string[] answers)
    {
        this.answers = new Queue<string>(answers);
        timer.Tick += (s, e) =>
        {
            foreach (var box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm" && f.Visible && answered.Add(f)).ToList())
            {
                Texts.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(box));
                var answer = this.answers.Dequeue();
                box.Controls.OfType<Button>().Single(b => b.Text == answer).PerformClick();
            }
        };
        timer.Start();
    }

    public void Dispose() => timer.Dispose();
}
