/*
 * The scan window collects root paths in Exfunction.DrvOnCollect, either the fixed drives or one
 * chosen folder, and DoCmdScan walks each of them with TELLAVAN_FileSearch. For each file found,
 * search_onSearch passes it to the engine's CekOneFile, and a detection comes back through
 * engine_onVirusFound. The files and threats counters, the list and the stopwatch are reset only
 * by a fresh start, not by a resume. One instance is kept for the program's life.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PelvaRen;

namespace ValneNo
{
    /// <summary>
    /// The scan window: full scan of the fixed drives, a custom folder, or a removable drive chosen
    /// in USB_drive, through the engine's file search and virus check.
    /// </summary>
    public class full_system_scan : Form
    {
        private Panel panel1;
        private Label lblname;
        private PictureBox back1;
        internal ComboBox comboBox1;
        internal Button button4;
        internal Button button2;
        internal Button button3;
        private Label label1;
        private Label label2;
        private Label label3;
        private Label lblFiles;
        private Label lblThreats;
        private Label lblTime;
        private Label lblStatus;
        private ListBox listBox1;
        internal Timer timer1;
        /// <summary>
        /// This stopwatch times the scan without its pauses. Pause stops it, a resume starts it
        /// without a reset, and only a fresh start zeroes it.
        /// </summary>
        internal Stopwatch sw = new Stopwatch();

        private readonly TELLAVAN_Engine32 engine = new TELLAVAN_Engine32();
        /// <summary>
        /// search is null until the first start. Pause and Stop begin disabled, so their handlers
        /// run only once a search exists.
        /// </summary>
        private TELLAVAN_FileSearch search;
        private int files;
        private int threats;
        /// <summary>
        /// stop sets this flag so that the remaining roots are skipped. It also picks the final
        /// status text.
        /// </summary>
        private bool stopped;

        public full_system_scan()
        {
            InitializeComponent();
            // The handler is attached once here, not on each start, so each detection is counted
            // once however many scans run.
            engine.onVirusFound += new TELLAVAN_Engine32.onVirusFoundEventHandler(engine_onVirusFound);
        }

        private void InitializeComponent()
        {
            this.panel1 = new Panel();
            this.lblname = new Label();
            this.back1 = new PictureBox();
            this.comboBox1 = new ComboBox();
            this.button4 = new Button();
            this.button2 = new Button();
            this.button3 = new Button();
            this.label1 = new Label();
            this.label2 = new Label();
            this.label3 = new Label();
            this.lblFiles = new Label();
            this.lblThreats = new Label();
            this.lblTime = new Label();
            this.lblStatus = new Label();
            this.listBox1 = new ListBox();
            this.timer1 = new Timer();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // comboBox1
            // 
            this.comboBox1.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBox1.Items.AddRange(new object[] { "FULL SCAN", "CUSTOM SCAN", "REMOVABLE DISK SCAN" });
            this.comboBox1.Location = new Point(10, 12);
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.Size = new Size(180, 21);
            this.comboBox1.SelectedIndex = 0;
            // 
            // button4
            // 
            this.button4.Location = new Point(205, 8);
            this.button4.Name = "button4";
            this.button4.Text = "Start";
            this.button4.Click += new EventHandler(this.button4_Click);
            // 
            // button2
            // 
            this.button2.Enabled = false;
            this.button2.Location = new Point(313, 8);
            this.button2.Name = "button2";
            this.button2.Text = "Pause";
            this.button2.Click += new EventHandler(this.button2_Click);
            // 
            // button3
            // 
            this.button3.Enabled = false;
            this.button3.Location = new Point(421, 8);
            this.button3.Name = "button3";
            this.button3.Text = "Stop";
            this.button3.Click += new EventHandler(this.button3_Click);
            // 
            // label1, label2, label3 and their values
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new Point(10, 55);
            this.label1.Text = "Files Scanned";
            this.lblFiles.AutoSize = true;
            this.lblFiles.Location = new Point(170, 55);
            this.lblFiles.Name = "lblFiles";
            this.lblFiles.Text = "0";
            this.label2.AutoSize = true;
            this.label2.Location = new Point(10, 80);
            this.label2.Text = "Threats Found";
            this.lblThreats.AutoSize = true;
            this.lblThreats.Location = new Point(170, 80);
            this.lblThreats.Name = "lblThreats";
            this.lblThreats.Text = "0";
            this.label3.AutoSize = true;
            this.label3.Location = new Point(10, 105);
            this.label3.Text = "Elapsed Time";
            this.lblTime.AutoSize = true;
            this.lblTime.Location = new Point(170, 105);
            this.lblTime.Name = "lblTime";
            this.lblTime.Text = "00:00:00";
            // 
            // lblStatus
            // 
            this.lblStatus.AutoEllipsis = true;
            this.lblStatus.Location = new Point(10, 130);
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new Size(515, 20);
            // 
            // listBox1
            // 
            this.listBox1.Location = new Point(10, 155);
            this.listBox1.Name = "listBox1";
            this.listBox1.Size = new Size(515, 120);
            // 
            // panel1
            // 
            this.panel1.BackColor = Color.Transparent;
            this.panel1.Controls.Add(this.comboBox1);
            this.panel1.Controls.Add(this.button4);
            this.panel1.Controls.Add(this.button2);
            this.panel1.Controls.Add(this.button3);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Controls.Add(this.lblFiles);
            this.panel1.Controls.Add(this.label2);
            this.panel1.Controls.Add(this.lblThreats);
            this.panel1.Controls.Add(this.label3);
            this.panel1.Controls.Add(this.lblTime);
            this.panel1.Controls.Add(this.lblStatus);
            this.panel1.Controls.Add(this.listBox1);
            this.panel1.Location = new Point(20, 57);
            this.panel1.Name = "panel1";
            this.panel1.Size = new Size(550, 300);
            // 
            // lblname
            // 
            this.lblname.AutoSize = true;
            this.lblname.Name = "lblname";
            this.lblname.Text = "Scan";
            // 
            // back1
            // 
            this.back1.Name = "back1";
            this.back1.Click += new EventHandler(this.back1_Click);
            // 
            // timer1
            // 
            this.timer1.Interval = 1000;
            this.timer1.Tick += new EventHandler(this.timer1_Tick);
            // 
            // full_system_scan
            // 
            this.ClientSize = new Size(592, 428);
            this.Controls.Add(this.back1);
            this.Controls.Add(this.lblname);
            this.Controls.Add(this.panel1);
            this.Name = "full_system_scan";
            this.Text = "Scan";
            this.Load += new EventHandler(this.full_system_scan_Load);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
        }

        private void full_system_scan_Load(object sender, EventArgs e)
        {
            FormStyle.style_frame_controls(this);
            FormStyle.style_form_and_panel(this, panel1);
            FormStyle.seticon(this);
        }

        private void button4_Click(object sender, EventArgs e)
        {
            // Start goes on with a paused scan.
            if (search != null && search.PauseSearch)
            {
                DoCmdScan("start", true);
                return;
            }
            // Index 2 is REMOVABLE DISK SCAN. That drive is chosen in USB_drive, so this window
            // hides rather than scanning.
            if (comboBox1.SelectedIndex == 2)
            {
                Hide();
                USB_drive usb = new USB_drive();
                // Back only closes USB_drive: this window comes back unless Cancel has shown Main.
                usb.FormClosed += (s, a) => BeginInvoke(new Action(() => { if (!Main.DefaultInstance.Visible) Show(); }));
                usb.Show();
                return;
            }
            // A new list is made each time, so roots from an earlier full or custom scan never
            // carry over.
            Exfunction.DrvOnCollect = new ArrayList();
            if (comboBox1.SelectedIndex == 0)
            {
                // DriveInfo names carry a trailing backslash, for example C:\ and D:\ on a machine
                // with two fixed disks. Removable, network and optical drives are left out.
                Exfunction.DrvOnCollect.AddRange(DriveInfo.GetDrives().Where(d => d.DriveType == DriveType.Fixed).Select(d => d.Name).ToList());
            }
            else
            {
                using (FolderBrowserDialog dlg = new FolderBrowserDialog())
                {
                    // Cancel returns before OnSelectDlg or any scan state is touched, so the last
                    // scan's counts and list stay on screen.
                    if (dlg.ShowDialog(this) != DialogResult.OK) return;
                    Exfunction.DrvOnCollect.Add(dlg.SelectedPath);
                }
            }
            // Unless this is true, the start path walks nothing and reports Completed at once.
            Exfunction.OnSelectDlg = true;
            DoCmdScan("start", true);
        }

        private void button2_Click(object sender, EventArgs e)
        {
            DoCmdScan("pause", true);
        }

        private void button3_Click(object sender, EventArgs e)
        {
            DoCmdScan("stop", true);
        }

        private void back1_Click(object sender, EventArgs e)
        {
            Hide();
            Main.DefaultInstance.Show();
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            // The time is shown as hours, minutes and seconds, so 75 seconds shows as 00:01:15.
            // While paused, the tick shows the same value because sw is stopped.
            lblTime.Text = sw.Elapsed.ToString(@"hh\:mm\:ss");
        }

        /// <summary>
        /// "start" scans every entry of Exfunction.DrvOnCollect when Exfunction.OnSelectDlg is set,
        /// and returns when the scan has ended; while a scan is paused it goes on with it. "pause"
        /// and "stop" act on the running scan. ShowDlg is kept for callers; no dialog is shown.
        /// </summary>
        public void DoCmdScan(string cmd, bool ShowDlg)
        {
            // ToLower makes the command case-insensitive. An unknown command matches no case and
            // does nothing.
            switch (cmd.ToLower())
            {
                case "start":
                    // The resume path leaves the counters, the list and the stopwatch total as
                    // they are.
                    if (search != null && search.PauseSearch)
                    {
                        sw.Start();
                        SetButtons(false, true, true);
                        search.PauseSearch = false;
                        return;
                    }
                    files = 0;
                    threats = 0;
                    stopped = false;
                    listBox1.Items.Clear();
                    lblFiles.Text = "0";
                    lblThreats.Text = "0";
                    SetButtons(false, true, true);
                    sw.Restart();
                    timer1.Enabled = true;
                    // A new search object is made on each fresh start, so the pause and stop flags
                    // of the last one do not carry over.
                    search = new TELLAVAN_FileSearch();
                    search.onSearch += new TELLAVAN_FileSearch.onSearchEventHandler(search_onSearch);
                    if (Exfunction.OnSelectDlg)
                    {
                        foreach (string drive in Exfunction.DrvOnCollect)
                        {
                            // A foreach variable cannot be passed by ref, so the root is copied to
                            // a local. allFiles is reset to true for each root for the same
                            // reason.
                            string path = drive;
                            bool allFiles = true;
                            // Once stopped is set, later roots are skipped. Blank entries are
                            // skipped too.
                            if (!stopped && path.Trim() != "") search.DoCmdSearchFile(ref path, ref allFiles);
                        }
                    }
                    sw.Stop();
                    timer1.Enabled = false;
                    // Calling the tick directly makes the label show the exact final time instead
                    // of a value up to a second old.
                    timer1_Tick(null, null);
                    lblStatus.Text = stopped ? "Aborted by user." : "Completed.";
                    // The window returns to idle with only Start enabled.
                    SetButtons(true, false, false);
                    break;
                case "pause":
                    // Start stays enabled, and its click sees PauseSearch and resumes instead of
                    // starting over. Stop stays enabled so that a paused scan can still be
                    // aborted.
                    search.PauseSearch = true;
                    sw.Stop();
                    lblStatus.Text = "Paused.";
                    SetButtons(true, false, true);
                    break;
                case "stop":
                    // Stop changes no buttons or status here. The start path does that when its
                    // walk returns and finds stopped set.
                    stopped = true;
                    search.StopSearch = true;
                    break;
            }
        }

        private void SetButtons(bool start, bool pause, bool stop)
        {
            button4.Enabled = start;
            button2.Enabled = pause;
            button3.Enabled = stop;
        }

        private void search_onSearch(ref string nFileName, ref TELLAVAN_FileInfo nFileInfo, ref bool stat)
        {
            // process and virusName only fill the ref parameters, and their results are not read.
            // Threats are counted in engine_onVirusFound instead.
            int process = 0;
            string virusName = "";
            lblStatus.Text = nFileName;
            engine.CekOneFile(ref nFileName, ref process, ref virusName);
            // A file is counted after the engine check, so a detected file raises both counters.
            files++;
            lblFiles.Text = files.ToString();
        }

        private void engine_onVirusFound(ref string nFileName, ref TELLAVAN_FileInfo nFileInfo, ref string[] arrv)
        {
            threats++;
            lblThreats.Text = threats.ToString();
            // The list is cleared only when a fresh scan starts, so threats stay listed after a
            // scan ends.
            listBox1.Items.Add(nFileName + " : " + arrv[1]);
        }

        /// <summary>
        /// Program creates this instance before the message loop. Because the same window is hidden
        /// and shown again, its counts and list survive trips back to Main.
        /// </summary>
        public static full_system_scan DefaultInstance = null;
    }
}
