/*
 * A borderless form lists the USB drives that UsbManager reports and lets the user pick one to
 * scan. The constructor fills the combo box from the drives present, then subscribes to state
 * changes so that plugged and unplugged drives join or leave the list. Scan stores the chosen
 * drive as the only entry in Exfunction.DrvOnCollect, sets Exfunction.OnSelectDlg and hands
 * control to the shared full_system_scan instance. Cancel and the back picture clear that flag and
 * close the form, and Cancel also resets the scan screen and shows the main window.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using iTuner;
namespace ValneNo
{
    public class USB_drive : Form
    {
        private PictureBox pictureBox1;
        private Label label5;
        internal Button Button2;
        internal Label Label4;
        internal Button Button1;
        internal ComboBox ComboBox1;
        internal Label Label2;
        private Panel panel1;
        private Label lblname;
        private PictureBox back1;
        private PictureBox help1;
        /// <summary>
        /// Created in the constructor, and its StateChanged event is wired to DoStateChanged.
        /// </summary>
        private UsbManager manage;
        private IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(USB_drive));
            this.label5 = new Label();
            this.Button2 = new Button();
            this.Label4 = new Label();
            this.Button1 = new Button();
            this.ComboBox1 = new ComboBox();
            this.Label2 = new Label();
            this.panel1 = new Panel();
            this.lblname = new Label();
            this.help1 = new PictureBox();
            this.back1 = new PictureBox();
            this.pictureBox1 = new PictureBox();
            this.panel1.SuspendLayout();
            ((ISupportInitialize)this.help1).BeginInit();
            ((ISupportInitialize)this.back1).BeginInit();
            ((ISupportInitialize)this.pictureBox1).BeginInit();
            this.SuspendLayout();
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new Font("Microsoft Sans Serif", 16F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.label5.Location = new Point(12, 12);
            this.label5.Name = "label5";
            this.label5.Size = new Size(266, 26);
            this.label5.TabIndex = 23;
            this.label5.Text = "Secure Removable Drives";
            // 
            // Button2
            // 
            this.Button2.Location = new Point(166, 260);
            this.Button2.Name = "Button2";
            this.Button2.Size = new Size(75, 23);
            this.Button2.TabIndex = 22;
            this.Button2.Text = "Cancel";
            this.Button2.UseVisualStyleBackColor = true;
            this.Button2.Click += new EventHandler(this.Button2_Click);
            // 
            // Label4
            // 
            this.Label4.AutoSize = true;
            this.Label4.Font = new Font("Microsoft Sans Serif", 10F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Label4.Location = new Point(19, 187);
            this.Label4.Name = "Label4";
            this.Label4.Size = new Size(421, 51);
            this.Label4.TabIndex = 21;
            this.Label4.Text = "Autorun Feature of the removable device is one of the medium of \r\nspreading malwares.Securing a removable device will prevent\r\n spreading infection through autorun malwares.";
            // 
            // Button1
            // 
            this.Button1.Location = new Point(182, 118);
            this.Button1.Name = "Button1";
            this.Button1.Size = new Size(112, 28);
            this.Button1.TabIndex = 19;
            this.Button1.Text = "Scan";
            this.Button1.UseVisualStyleBackColor = true;
            this.Button1.Click += new EventHandler(this.Button1_Click);
            // 
            // ComboBox1
            // 
            this.ComboBox1.FormattingEnabled = true;
            this.ComboBox1.Location = new Point(17, 119);
            this.ComboBox1.Name = "ComboBox1";
            this.ComboBox1.Size = new Size(145, 21);
            this.ComboBox1.TabIndex = 18;
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Font = new Font("Microsoft Sans Serif", 10F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Label2.ForeColor = SystemColors.ControlText;
            this.Label2.Location = new Point(14, 64);
            this.Label2.Name = "Label2";
            this.Label2.Size = new Size(168, 17);
            this.Label2.TabIndex = 17;
            this.Label2.Text = "Select a removable drive:";
            // 
            // panel1
            // 
            this.panel1.BackColor = Color.Transparent;
            this.panel1.Controls.Add(this.pictureBox1);
            this.panel1.Controls.Add(this.Label2);
            this.panel1.Controls.Add(this.label5);
            this.panel1.Controls.Add(this.ComboBox1);
            this.panel1.Controls.Add(this.Button2);
            this.panel1.Controls.Add(this.Button1);
            this.panel1.Controls.Add(this.Label4);
            this.panel1.Location = new Point(28, 37);
            this.panel1.Name = "panel1";
            this.panel1.Size = new Size(533, 316);
            this.panel1.TabIndex = 25;
            // 
            // lblname
            // 
            this.lblname.AutoSize = true;
            this.lblname.Location = new Point(25, 9);
            this.lblname.Name = "lblname";
            this.lblname.Size = new Size(63, 13);
            this.lblname.TabIndex = 27;
            this.lblname.Text = "USB Drive..";
            // 
            // help1
            // 
            this.help1.BackColor = Color.Transparent;
            this.help1.Cursor = Cursors.Hand;
            this.help1.Location = new Point(481, 12);
            this.help1.Name = "help1";
            this.help1.Size = new Size(23, 23);
            this.help1.SizeMode = PictureBoxSizeMode.StretchImage;
            this.help1.TabIndex = 71;
            this.help1.TabStop = false;
            this.help1.Click += new EventHandler(this.help1_Click);
            // 
            // back1
            // 
            this.back1.BackColor = Color.Transparent;
            this.back1.Location = new Point(418, 9);
            this.back1.Name = "back1";
            this.back1.Size = new Size(40, 19);
            this.back1.TabIndex = 65;
            this.back1.TabStop = false;
            this.back1.Click += new EventHandler(this.back1_Click);
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = ((Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.InitialImage = ((Image)(resources.GetObject("pictureBox1.InitialImage")));
            this.pictureBox1.Location = new Point(300, 37);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new Size(156, 134);
            this.pictureBox1.TabIndex = 24;
            this.pictureBox1.TabStop = false;
            this.pictureBox1.WaitOnLoad = true;
            // 
            // USB_drive
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.White;
            this.ClientSize = new Size(589, 385);
            this.Controls.Add(this.help1);
            this.Controls.Add(this.back1);
            this.Controls.Add(this.lblname);
            this.Controls.Add(this.panel1);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Name = "USB_drive";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "USB_drive";
            this.Load += new EventHandler(this.USB_drive_Load);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((ISupportInitialize)this.help1).EndInit();
            ((ISupportInitialize)this.back1).EndInit();
            ((ISupportInitialize)this.pictureBox1).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        public USB_drive()
        {
            InitializeComponent();
          manage = new UsbManager();
            // Items are filled from the drives present at construction; later changes arrive only
            // through StateChanged.
            UsbDiskCollection theDrives = manage.GetAvailableDisks();
            foreach (UsbDisk item in theDrives)
            {
             ComboBox1.Items.Add(item.ToString());
            }
            manage.StateChanged += DoStateChanged;
        }
        /// <summary>
        /// A plugged drive joins the list by its path and an unplugged one leaves it, so only
        /// drives that are present can be chosen and scanned.
        /// </summary>
        private void DoStateChanged(UsbStateChangedEventArgs e)
        {
           // Entries are matched by the disk's ToString text, so a removal finds its entry only if
           // the same text was added for that disk.
           if (e.State == UsbStateChange.Added)
               ComboBox1.Items.Add(e.Disk.ToString());
           else
               ComboBox1.Items.Remove(e.Disk.ToString());
        }

        private void Button2_Click(object sender, EventArgs e)
        {
            // Clearing this flag marks that no drive was chosen before control returns to the scan
            // screen.
            Exfunction.OnSelectDlg = false;
            Close();
            // These steps run after Close and reset the shared scan screen: its stopwatch stops,
            // button4 is enabled, and button2 and button3 are disabled.
            full_system_scan.DefaultInstance.sw.Stop();
            full_system_scan.DefaultInstance.button4.Enabled = true;
            full_system_scan.DefaultInstance.button2.Enabled = false ;
            full_system_scan.DefaultInstance.button3.Enabled = false ;
            // Needs comboBox1 to hold at least one item, since index 0 on an empty list throws.
            full_system_scan.DefaultInstance.comboBox1.SelectedIndex = 0 ;
            Main.DefaultInstance.Show();
        }

        private void USB_drive_Load(object sender, EventArgs e)
        {
            FormStyle.style_frame_controls(this);
            FormStyle.style_panel(panel1);
            // Equal minimum and maximum sizes fix the window at 592 by 428.
            this.MaximumSize = new System.Drawing.Size(592, 428);
            this.MinimumSize = new System.Drawing.Size(592, 428);
            // The path is built from the startup folder, and the Bitmap constructor throws if the
            // image file is not there.
            this.BackgroundImage = new Bitmap(Application.StartupPath + "/image/2u.png");
            this.BackgroundImageLayout = ImageLayout.Stretch;
            FormStyle.seticon(this);
        }

        private void back1_Click(object sender, EventArgs e)
        {
            Exfunction.OnSelectDlg = false;
            // Unlike Cancel, this leaves the scan screen as it is and does not show the main
            // window.
            Close();
        }

        #region Button1
        private void Button1_Click(object sender, EventArgs e)
        {
            // An empty list only shows a prompt in the box; with items but no selection the click
            // does nothing.
            if (ComboBox1.Items.Count == 0)
            {
                ComboBox1.Text = "Plug removable device";
            }
            else if (ComboBox1.SelectedItem != null)
            {
                // The collection is rebuilt so it holds exactly one entry, the chosen item's text.
                Exfunction.DrvOnCollect = null;
                Exfunction.DrvOnCollect = new System.Collections.ArrayList();
                // The stored value is the display text, the disk's ToString result, not a disk
                // object.
                Exfunction.DrvOnCollect.Add(ComboBox1.SelectedItem.ToString());
                // OnSelectDlg is set and the timer and stopwatch are started before the scan
                // screen is shown and DoCmdScan starts a full scan.
                Close();
                Exfunction.OnSelectDlg = true;
                full_system_scan.DefaultInstance.timer1.Enabled = true;
                full_system_scan.DefaultInstance.sw.Start();
                full_system_scan.DefaultInstance.Show();
                full_system_scan.DefaultInstance.DoCmdScan("Start", true);
            }
        }
        #endregion

        private void help1_Click(object sender, EventArgs e)
        {
            // Process.Start opens the help file with the program associated with its extension.
            System.Diagnostics.Process.Start(Application.StartupPath + "/pelvatec antivirus help/Pelvatec Antivirus Help.chm");
        }
        public static USB_drive DefaultInstance = null;
    }
}
