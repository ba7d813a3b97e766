/*
 * Tools is reached from Main. Its button opens a new usb_dr window and hides this one, and back1
 * hides it and shows the shared Main again. The load step moves back1 and lblname and restyles
 * panel1's button.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ValneNo
{
    /// <summary>
    /// The tools: USB drive protection.
    /// </summary>
    public class Tools : Form
    {
        private Panel panel1;
        private Label lblname;
        private PictureBox back1;
        internal Button button1;

        public Tools()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.panel1 = new Panel();
            this.lblname = new Label();
            this.back1 = new PictureBox();
            this.button1 = new Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // button1
            // 
            this.button1.Location = new Point(20, 20);
            this.button1.Name = "button1";
            this.button1.Size = new Size(220, 40);
            this.button1.Text = "USB Drive Protection";
            this.button1.Click += new EventHandler(this.button1_Click);
            // 
            // panel1
            // 
            this.panel1.BackColor = Color.Transparent;
            this.panel1.Controls.Add(this.button1);
            this.panel1.Location = new Point(28, 57);
            this.panel1.Name = "panel1";
            this.panel1.Size = new Size(533, 300);
            // 
            // lblname
            // 
            this.lblname.AutoSize = true;
            this.lblname.Name = "lblname";
            this.lblname.Text = "Tools";
            // 
            // back1
            // 
            this.back1.Name = "back1";
            this.back1.Click += new EventHandler(this.back1_Click);
            // 
            // Tools
            // 
            this.ClientSize = new Size(592, 428);
            this.Controls.Add(this.back1);
            this.Controls.Add(this.lblname);
            this.Controls.Add(this.panel1);
            this.Name = "Tools";
            this.Text = "Tools";
            this.Load += new EventHandler(this.Tools_Load);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private void Tools_Load(object sender, EventArgs e)
        {
            FormStyle.style_frame_controls(this);
            FormStyle.style_form_and_panel(this, panel1);
            FormStyle.seticon(this);
        }

        private void button1_Click(object sender, EventArgs e)
        {
            // A new usb_dr is created on each click. Nothing in this method shows Tools again.
            new usb_dr().Show();
            Hide();
        }

        private void back1_Click(object sender, EventArgs e)
        {
            Hide();
            Main.DefaultInstance.Show();
        }

        public static Tools DefaultInstance = null;
    }
}
