/*
 * A borderless form that lets the user pick one of three USB storage modes (full access, read only
 * or disabled) and applies it in two places. It writes registry values on the local machine, and
 * it saves the chosen radio button's caption in the usb_drive table of anti_vir.mdb in the startup
 * folder. On load, USB_getStatus first checks a button from the current registry state, and then a
 * saved caption in the table, if there is one, overrides that choice. Apply either inserts or
 * updates the caption and then calls the helpers that set the UsbStor service's Start value and
 * the StorageDevicePolicies WriteProtect value. Both handlers share one connection field, which
 * each opens and closes within its own call.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using System.Data.OleDb;


namespace ValneNo
{
    public class usb_dr : Form
    {
        /// <summary>
        /// One connection serves both handlers: each sets ConnectionString, opens the connection
        /// and closes it in finally. OleDbConnection rejects a new ConnectionString while the
        /// connection is open, so a handler that left it open would break the next one.
        /// </summary>
        OleDbConnection con = new OleDbConnection();
        /// <summary>
        /// Only usb_dr_Load fills this DataSet; button2_Click declares a local ds that hides it.
        /// </summary>
        DataSet ds = new DataSet();
        DataTable dt = new DataTable();
        /// <summary>
        /// Rebuilt on every Apply, so parameters from an earlier click are not carried over to the
        /// next command.
        /// </summary>
        OleDbCommand cmd;
        private Panel panel9;
        internal Button button2;
        private Label lblname;
        private PictureBox back1;
        private PictureBox help1;
        internal Button button1;
        private RadioButton radioButton3;
        private RadioButton radioButton2;
        private RadioButton radioButton1;
        private IContainer components = null;

        public usb_dr()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The table is read only to count its rows, which decides between INSERT and UPDATE. The
        /// checked radio button then decides both the caption that is stored and which registry
        /// helpers run.
        /// </summary>
        private void button2_Click(object sender, EventArgs e)
        {
            // The confirmation is asked before the database is opened. A "No" still opens and
            // closes the connection.
            DialogResult result = MessageBox.Show("Apply changes?", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
            // The database must sit beside the executable as anti_vir.mdb.
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\\anti_vir.mdb";
            con.Open();
            try
            {
                // The rows are never read; only their count is used.
                OleDbDataAdapter da = new OleDbDataAdapter("select * from usb_drive", con);
                DataSet ds = new DataSet();
                da.Fill(ds, "usb_drive");
                DataTable dataTable = ds.Tables[0];
                // The table holds at most one setting row. An empty table gets an insert and any other
                // table gets an update.
                if (dataTable.Rows.Count == 0)
                {
                    // Answering "No" skips both the database write and the registry changes, so
                    // nothing is modified.
                    if (result == DialogResult.Yes)
                    {
                        try
                        {
                            {
                                cmd = new OleDbCommand();
                                cmd.Connection = con;
                                cmd.CommandType = CommandType.Text;
                                // On the insert path, radioButton2 and radioButton3 are tested
                                // first and the else branch takes radioButton1's caption. If no
                                // button is checked, the insert still records full access and
                                // enables the devices, whereas the update path below writes
                                // nothing.
                                if (radioButton2.Checked == true)
                                {
                                    // The stored text is the radio button's caption, which usb_dr_Load
                                    // compares against literal strings.
                                    cmd.CommandText = "Insert into usb_drive(check_status) values (?)";
                                    // OleDb binds parameters by position, so "@check_status" is
                                    // only a label; the value fills the single ? placeholder.
                                    cmd.Parameters.AddWithValue("@check_status", radioButton2.Text);
                                    cmd.ExecuteNonQuery();
                                    // Read-only still needs the driver enabled; write protection alone
                                    // is not enough if the service is disabled.
                                    USB_enableAllStorageDevices();
                                    USB_enableWriteProtect();
                                }
                                else if (radioButton3.Checked == true)
                                {
                                    cmd.CommandText = "Insert into usb_drive(check_status) values (?)";
                                    cmd.Parameters.AddWithValue("@check_status", radioButton3.Text);
                                    cmd.ExecuteNonQuery();
                                    // Disabled only sets Start to 4; any existing WriteProtect
                                    // value is left as it was.
                                    USB_disableAllStorageDevices();
                                }
                                else
                                {
                                    cmd.CommandText = "Insert into usb_drive(check_status) values (?) ";
                                    cmd.Parameters.AddWithValue("@check_status", radioButton1.Text);
                                    cmd.ExecuteNonQuery();
                                    USB_enableAllStorageDevices();
                                    USB_disableWriteProtect();
                                }
                                MessageBox.Show("In order to enable new setting please reconnect your USB storage devices or restart your computer", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            }
                        }
                        catch
                        {
                            // A failure on the insert path is caught here, so the outer catch does
                            // not show a second message for it.
                            MessageBox.Show("Error Occured While Processing....Please Try Again", "PELVATEC Antivirus", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }
                }
                else
                {
                    if (result == DialogResult.Yes)
                    {
                        // This path has no inner try, so a failed update or registry write falls
                        // through to the outer catch.
                        cmd = new OleDbCommand();
                        cmd.Connection = con;
                        cmd.CommandType = CommandType.Text;
                        // The tests run in a different order from the insert branch, but with one
                        // button checked the result is the same.
                        if (radioButton1.Checked == true)
                        {
                            // This update has no WHERE clause, so every row in usb_drive gets the same
                            // status.
                            cmd.CommandText = "update usb_drive set check_status = ?";
                            cmd.Parameters.AddWithValue("@check_status", radioButton1.Text);
                            cmd.ExecuteNonQuery();
                            USB_enableAllStorageDevices();
                            USB_disableWriteProtect();
                        }
                        else if (radioButton2.Checked == true)
                        {
                            cmd.CommandText = "update usb_drive set check_status = ?";
                            cmd.Parameters.AddWithValue("@check_status", radioButton2.Text);
                            cmd.ExecuteNonQuery();
                            USB_enableAllStorageDevices();
                            USB_enableWriteProtect();
                        }
                        else if (radioButton3.Checked == true)
                        {
                            cmd.CommandText = "update usb_drive set check_status = ?";
                            cmd.Parameters.AddWithValue("@check_status", radioButton3.Text);
                            cmd.ExecuteNonQuery();
                            USB_disableAllStorageDevices();
                        }

                        // Shown even when no button was checked and nothing was written.
                        MessageBox.Show("In order to enable new setting please reconnect your USB storage devices or restart your computer", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
            }
            catch
            {
                MessageBox.Show("Error Occured While Processing....Please Try Again", "PELVATEC Antivirus", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                con.Close();
            }
        }
        /// <summary>
        /// Sets up the fixed-size styled window and then restores the selection: registry state
        /// first, then the saved caption.
        /// </summary>
        private void usb_dr_Load(object sender, EventArgs e)
        {
            FormStyle.style_frame_controls(this);
            FormStyle.style_panel(panel9);
            // Equal minimum and maximum sizes fix the window size.
            this.MaximumSize = new Size(592, 428);
            this.MinimumSize = new Size(592, 428);
            // The path is relative to the startup folder.
            this.BackgroundImage = new Bitmap(Application.StartupPath + @"/image/2u.png");
            this.BackgroundImageLayout = ImageLayout.Stretch;
            FormStyle.seticon(this);
            // Registry state is applied first and the saved database value then overrides it when
            // it matches a known option text.
            USB_getStatus();
            radioButton1.AutoCheck = true;
            try
            {
                con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\\anti_vir.mdb";
                con.Open();
                OleDbDataAdapter da = new OleDbDataAdapter("select * from usb_drive ", con);
                // This fills the field-level DataSet, so reloading the form in the same instance
                // would add to the same table.
                da.Fill(ds, "usb_drive");
                dt = ds.Tables[0];
                // With an empty table the registry-based choice stands. For example, with no saved
                // row and WriteProtect = 1, Read Only stays checked.
                if (dt.Rows.Count != 0)
                {
                    // Only the first column of the first row is read; any further rows are
                    // ignored.
                    string str = dt.Rows[0][0].ToString();
                    // Matches the text saved from the radio buttons' Text property, so a label
                    // change breaks the restore.
                    if (str == "Full Access ( Read && Write)")
                    {
                        // The literal keeps the doubled ampersand because the Text property stores
                        // "&&", the escape that displays a single "&". Apply saves that stored
                        // text, so the two strings match.
                        radioButton1.Checked = true;
                    }
                    else if (str == "Read Only")
                    {
                        radioButton2.Checked = true;
                    }
                    else if (str == "Disabled")
                    {
                        radioButton3.Checked = true;
                    }
                }
            }
            catch
            {
                MessageBox.Show("Error Occured While Processing....Please Try Again", "PELVATEC Antivirus", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                con.Close();
            }
        }
        /// <summary>
        /// Reads two registry values to preselect a radio button and creates a key when it is
        /// missing. WriteProtect = 1 selects Read Only and any other value selects Full Access.
        /// Convert.ToInt16 turns an absent value (null) into 0, so an absent value also means Full
        /// Access. A UsbStor Start value of 4 then overrides this with Disabled.
        /// </summary>
        private void USB_getStatus()
        {
            RegistryKey Regedit;
            try
            {
                Regedit = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\StorageDevicePolicies");
                // A missing StorageDevicePolicies key makes Regedit null, so the
                // NullReferenceException handler creates the key.
                if (Convert.ToInt16(Regedit.GetValue("WriteProtect", null)) == 1)
                    this.radioButton2.Checked = true;
                else
                    this.radioButton1.Checked = true;
                Regedit.Close();
            }
            catch (NullReferenceException)
            {
                // Opening HKLM for writing needs administrator rights; without them this throws
                // and the error is shown.
                try
                {
                    // Only an empty StorageDevicePolicies key is created and no WriteProtect value
                    // is written, so the next read gives 0. On this path no button is set, and
                    // radioButton1 stays checked from InitializeComponent.
                    Regedit = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Control", true);
                    Regedit.CreateSubKey("StorageDevicePolicies");
                    Regedit.Close();
                }
                catch (Exception)
                {
                    MessageBox.Show("Error Occured While Processing....Please Try Again", "PELVATEC Antivirus", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            catch (Exception)
            {
                // Any other failure, such as a value that cannot be converted to Int16, ends up
                // here and leaves the selection unchanged.
                MessageBox.Show("Error Occured While Processing....Please Try Again", "PELVATEC Antivirus", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            try
            {
                Regedit = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Services\UsbStor");
                // Start 4 means the USB storage service is disabled. This check runs last so it
                // overrides the write-protect choice made above.
                if (Convert.ToInt16(Regedit.GetValue("Start", null)) == 4)
                {
                    this.radioButton3.Checked = true;
                    Regedit.Close();
                    // Returning early skips nothing else here; it only ends the check.
                    return;
                }
                Regedit.Close();
            }
            catch (NullReferenceException)
            {
                try
                {
                    // The Services key is opened for writing so the missing subkey can be added;
                    // without administrator rights this throws and the message below is shown.
                    Regedit = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Services", true);
                    // A missing UsbStor key is recreated with a default service entry, so the enable
                    // and disable methods can open it later.
                    Regedit.CreateSubKey("USBSTOR");
                    // Registry key names are case-insensitive, so the "USBSTOR" key created above
                    // is the key opened here as UsbStor.
                    Regedit = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Services\UsbStor", true);
                    // Type 1 registers the entry as a kernel driver.
                    Regedit.SetValue("Type", 1, RegistryValueKind.DWord);
                    // Start 3 is manual start, the default that lets the driver load when a device is
                    // attached.
                    Regedit.SetValue("Start", 3, RegistryValueKind.DWord);
                    // ExpandString lets Windows resolve the relative driver path against the system
                    // root.
                    Regedit.SetValue("ImagePath", @"system32\drivers\usbstor.sys", RegistryValueKind.ExpandString);
                    // ErrorControl 1 is the normal level: a load failure is logged and startup
                    // continues.
                    Regedit.SetValue("ErrorControl", 1, RegistryValueKind.DWord);
                    Regedit.SetValue("DisplayName", "USB Mass Storage Driver", RegistryValueKind.String);
                    Regedit.Close();
                }
                catch (Exception)
                {
                    MessageBox.Show("Error Occured While Processing....Please Try Again", "PELVATEC Antivirus", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            catch (Exception)
            {
                MessageBox.Show("Error Occured While Processing....Please Try Again", "PELVATEC Antivirus", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        /// <summary>
        /// Start 4 stops the service manager from loading usbstor.sys, so storage devices attached
        /// afterwards are not mounted. Devices that are already mounted are unaffected, which is
        /// why Apply asks the user to reconnect.
        /// </summary>
        private void USB_disableAllStorageDevices()
        {
            RegistryKey Regedit = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Services\UsbStor", true);

            // The key is opened for writing, so this needs administrator rights.
            if (Regedit != null)
            {
                Regedit.SetValue("Start", 4, RegistryValueKind.DWord);
            }

            // Close is called even when Regedit is null.
            Regedit.Close();
        }
        /// <summary>
        /// Used by both Full Access and Read Only, so leaving Disabled for either of them turns the
        /// driver back on.
        /// </summary>
        private void USB_enableAllStorageDevices()
        {
            RegistryKey Regedit = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Services\UsbStor", true);

            if (Regedit != null)
            {
                // 3 restores on-demand loading of the storage driver; 4 blocks it.
                Regedit.SetValue("Start", 3, RegistryValueKind.DWord);
            }

            Regedit.Close();
        }

        /// <summary>
        /// Makes sure StorageDevicePolicies exists and holds WriteProtect = 1, which Windows
        /// applies to removable storage when it is mounted.
        /// </summary>
        private void USB_enableWriteProtect()
        {
            RegistryKey Regedit = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\StorageDevicePolicies", true);

            if (Regedit == null)
            {
                // The key is created first because OpenSubKey returns null for a missing key.
                Registry.LocalMachine.CreateSubKey(@"SYSTEM\CurrentControlSet\Control\StorageDevicePolicies", RegistryKeyPermissionCheck.ReadWriteSubTree).Close();
                // The key returned by CreateSubKey is closed at once, so the key is reopened for
                // writing before the value is set.
                Regedit = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\StorageDevicePolicies", true);
                Regedit.SetValue("WriteProtect", 1, RegistryValueKind.DWord);
            }
            else
            {
                // This compares object references, not values, so the boxed registry value never
                // equals the freshly boxed 1 and the value is always written again.
                if (Regedit.GetValue("WriteProtect") != (object)1)
                {
                    Regedit.SetValue("WriteProtect", 1, RegistryValueKind.DWord);
                }
            }
            Regedit.Close();
        }

        private void USB_disableWriteProtect()
        {
            // If the key is missing, nothing is written. USB_getStatus reads an absent
            // WriteProtect as 0, which is the same as writing 0 here.
            RegistryKey Regedit = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\StorageDevicePolicies", true);

            if (Regedit != null)
            {
                Regedit.SetValue("WriteProtect", 0, RegistryValueKind.DWord);
            }
            Regedit.Close();
        }

        private void help1_Click(object sender, EventArgs e)
        {
            // Process.Start with a .chm path opens the help file through the shell's file
            // association.
            System.Diagnostics.Process.Start(Application.StartupPath + @"/pelvatec antivirus help/Pelvatec Antivirus Help.chm");

        }

        private void back1_Click(object sender, EventArgs e)
        {
            this.Close();
            // Tools.DefaultInstance is shown again after this window closes, returning the user to it.
            Tools.DefaultInstance.Show();
        }

        private void button1_Click(object sender, EventArgs e)
        {
            this.Close();
            // Same effect as back1_Click: after Close this method keeps running, so the Tools
            // window is shown again.
            Tools.DefaultInstance.Show();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// radioButton1 is checked here, so Full Access is the default when neither the registry
        /// nor the database changes the selection. All three radio buttons share panel9, which
        /// makes them mutually exclusive.
        /// </summary>
        private void InitializeComponent()
        {
            this.panel9 = new System.Windows.Forms.Panel();
            this.radioButton3 = new System.Windows.Forms.RadioButton();
            this.radioButton2 = new System.Windows.Forms.RadioButton();
            this.radioButton1 = new System.Windows.Forms.RadioButton();
            this.button1 = new System.Windows.Forms.Button();
            this.button2 = new System.Windows.Forms.Button();
            this.lblname = new System.Windows.Forms.Label();
            this.back1 = new System.Windows.Forms.PictureBox();
            this.help1 = new System.Windows.Forms.PictureBox();
            this.panel9.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.back1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.help1)).BeginInit();
            this.SuspendLayout();
            // 
            // panel9
            // 
            this.panel9.BackColor = System.Drawing.Color.Transparent;
            this.panel9.Controls.Add(this.radioButton3);
            this.panel9.Controls.Add(this.radioButton2);
            this.panel9.Controls.Add(this.radioButton1);
            this.panel9.Controls.Add(this.button1);
            this.panel9.Controls.Add(this.button2);
            this.panel9.Location = new System.Drawing.Point(12, 57);
            this.panel9.Name = "panel9";
            this.panel9.Size = new System.Drawing.Size(558, 281);
            this.panel9.TabIndex = 72;
            // 
            // radioButton3
            // 
            this.radioButton3.AutoSize = true;
            this.radioButton3.Location = new System.Drawing.Point(155, 125);
            this.radioButton3.Name = "radioButton3";
            this.radioButton3.Size = new System.Drawing.Size(66, 17);
            this.radioButton3.TabIndex = 33;
            this.radioButton3.Text = "Disabled";
            this.radioButton3.UseVisualStyleBackColor = true;
            // 
            // radioButton2
            // 
            this.radioButton2.AutoSize = true;
            this.radioButton2.Location = new System.Drawing.Point(155, 78);
            this.radioButton2.Name = "radioButton2";
            this.radioButton2.Size = new System.Drawing.Size(75, 17);
            this.radioButton2.TabIndex = 32;
            this.radioButton2.Text = "Read Only";
            this.radioButton2.UseVisualStyleBackColor = true;
            // 
            // radioButton1
            // 
            this.radioButton1.AutoSize = true;
            this.radioButton1.Checked = true;
            this.radioButton1.Location = new System.Drawing.Point(155, 37);
            this.radioButton1.Name = "radioButton1";
            this.radioButton1.Size = new System.Drawing.Size(154, 17);
            this.radioButton1.TabIndex = 31;
            this.radioButton1.TabStop = true;
            this.radioButton1.Text = "Full Access ( Read && Write)";
            this.radioButton1.UseVisualStyleBackColor = true;
            // 
            // button1
            // 
            this.button1.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button1.Location = new System.Drawing.Point(314, 178);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(115, 29);
            this.button1.TabIndex = 30;
            this.button1.Text = "Close";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // button2
            // 
            this.button2.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button2.Location = new System.Drawing.Point(188, 178);
            this.button2.Name = "button2";
            this.button2.Size = new System.Drawing.Size(100, 29);
            this.button2.TabIndex = 1;
            this.button2.Text = "Apply";
            this.button2.UseVisualStyleBackColor = true;
            this.button2.Click += new System.EventHandler(this.button2_Click);
            // 
            // lblname
            // 
            this.lblname.AutoSize = true;
            this.lblname.Location = new System.Drawing.Point(144, 28);
            this.lblname.Name = "lblname";
            this.lblname.Size = new System.Drawing.Size(108, 13);
            this.lblname.TabIndex = 73;
            this.lblname.Text = "USB Drive Protection";
            // 
            // back1
            // 
            this.back1.BackColor = System.Drawing.Color.Transparent;
            this.back1.Location = new System.Drawing.Point(309, 8);
            this.back1.Name = "back1";
            this.back1.Size = new System.Drawing.Size(40, 19);
            this.back1.TabIndex = 74;
            this.back1.TabStop = false;
            this.back1.Click += new System.EventHandler(this.back1_Click);
            // 
            // help1
            // 
            this.help1.BackColor = System.Drawing.Color.Transparent;
            this.help1.Cursor = System.Windows.Forms.Cursors.Hand;
            this.help1.Location = new System.Drawing.Point(453, 28);
            this.help1.Name = "help1";
            this.help1.Size = new System.Drawing.Size(23, 23);
            this.help1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.help1.TabIndex = 75;
            this.help1.TabStop = false;
            this.help1.Click += new System.EventHandler(this.help1_Click);
            // 
            // usb_dr
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 376);
            this.Controls.Add(this.panel9);
            this.Controls.Add(this.lblname);
            this.Controls.Add(this.back1);
            this.Controls.Add(this.help1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "usb_dr";
            this.Text = "usb_dr";
            this.Load += new System.EventHandler(this.usb_dr_Load);
            this.panel9.ResumeLayout(false);
            this.panel9.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.back1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.help1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

    }

}
