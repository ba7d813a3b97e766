/*
 * Main is the first window the user sees. Scan and Tools hide it and open shared windows that
 * Program creates before this form runs, and those windows show it again through DefaultInstance.
 * On load, it moves its frame controls and restyles panel1's buttons. Close asks before exiting.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ValneNo
{
    /// <summary>
    /// The main window: Scan, Tools and Register, with its own close and minimise controls.
    /// </summary>
    public class Main : Form
    {
        private Panel panel1;
        private Label lblname;
        private Label close;
        private Label minimisebtn;
        internal Button button1;
        internal Button button2;
        internal Button button3;

        public Main()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.panel1 = new Panel();
            this.lblname = new Label();
            this.close = new Label();
            this.minimisebtn = new Label();
            this.button1 = new Button();
            this.button2 = new Button();
            this.button3 = new Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // button1
            // 
            this.button1.Location = new Point(0, 0);
            this.button1.Name = "button1";
            this.button1.Size = new Size(160, 40);
            this.button1.Text = "Scan";
            this.button1.Click += new EventHandler(this.button1_Click);
            // 
            // button2
            // 
            this.button2.Location = new Point(0, 60);
            this.button2.Name = "button2";
            this.button2.Size = new Size(160, 40);
            this.button2.Text = "Tools";
            this.button2.Click += new EventHandler(this.button2_Click);
            // 
            // button3
            // 
            this.button3.Location = new Point(0, 120);
            this.button3.Name = "button3";
            this.button3.Size = new Size(160, 40);
            this.button3.Text = "Register";
            this.button3.Click += new EventHandler(this.button3_Click);
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.button1);
            this.panel1.Controls.Add(this.button2);
            this.panel1.Controls.Add(this.button3);
            this.panel1.Location = new Point(110, 120);
            this.panel1.Name = "panel1";
            this.panel1.Size = new Size(200, 180);
            // 
            // lblname
            // 
            this.lblname.AutoSize = true;
            this.lblname.Name = "lblname";
            this.lblname.Text = "Security";
            // 
            // close
            // 
            this.close.Name = "close";
            this.close.Text = "X";
            this.close.TextAlign = ContentAlignment.MiddleCenter;
            this.close.Click += new EventHandler(this.close_Click);
            // 
            // minimisebtn
            // 
            this.minimisebtn.Name = "minimisebtn";
            this.minimisebtn.Text = "_";
            this.minimisebtn.TextAlign = ContentAlignment.MiddleCenter;
            this.minimisebtn.Click += new EventHandler(this.minimisebtn_Click);
            // 
            // Main
            // 
            this.BackColor = Color.FromArgb(244, 246, 248);
            this.ClientSize = new Size(838, 582);
            this.Controls.Add(this.close);
            this.Controls.Add(this.minimisebtn);
            this.Controls.Add(this.lblname);
            this.Controls.Add(this.panel1);
            this.Name = "Main";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Security";
            this.Load += new EventHandler(this.Main_Load);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private void Main_Load(object sender, EventArgs e)
        {
            // This call moves close and minimisebtn to the top-right corner. The next call makes
            // the form borderless, so after that these two labels are the only way to close or
            // minimise it.
            FormStyle.style_frame_controls(this);
            FormStyle.style_form_and_panel(this, panel1);
        }

        private void button1_Click(object sender, EventArgs e)
        {
            // DefaultInstance is set in Program before Run, so it is not null here. Hide keeps
            // this form alive so that Back can show it again.
            full_system_scan.DefaultInstance.Show();
            Hide();
        }

        private void button2_Click(object sender, EventArgs e)
        {
            Tools.DefaultInstance.Show();
            Hide();
        }

        private void button3_Click(object sender, EventArgs e)
        {
            registeruser.RegistrationHelper.updatedb();
        }

        private void close_Click(object sender, EventArgs e)
        {
            FormStyle.confirm_exit();
        }

        private void minimisebtn_Click(object sender, EventArgs e)
        {
            WindowState = FormWindowState.Minimized;
        }

        public static Main DefaultInstance = null;
    }
}
