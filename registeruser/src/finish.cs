/*
 * Builds a registration-complete window: a label with the message and a Close button whose click
 * closes the form. The shared RegistrationHelper.ConfigureForm then sizes it, centres it on screen
 * and sets its labels' font, as its test shows.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace registeruser
{
    /// <summary>
    /// Shown by RegistrationHelper.updatedb once this install is registered.
    /// </summary>
    public class finish : Form
    {
        private Label label1;
        private Button button1;

        public finish()
        {
            this.label1 = new Label();
            this.button1 = new Button();
            this.label1.AutoSize = true;
            this.label1.Location = new Point(40, 60);
            this.label1.Name = "label1";
            this.label1.Text = "Registration is complete. You can close this window.";
            this.button1.Location = new Point(40, 120);
            this.button1.Name = "button1";
            this.button1.Size = new Size(100, 30);
            this.button1.Text = "Close";
            this.button1.Click += new EventHandler(this.button1_Click);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.button1);
            this.Name = "finish";
            this.Text = "Registration";
            // Runs last, after both controls are in Controls. This is the same order the
            // ConfigureForm test uses when it checks the label's font.
            RegistrationHelper.ConfigureForm(this);
        }

        private void button1_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
