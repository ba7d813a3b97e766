/*
 * Applies a fixed look to Windows Forms forms and panels: borderless fixed-size forms,
 * image-backed buttons, fonts, colours, cursors and positions. Each method walks only the direct
 * children of the form or panel it is given and picks controls by type or by exact Name, so
 * controls that are nested deeper or have other names keep their look. Images and icons are read
 * from an image folder under the application's startup path on every call. The combined methods
 * call the single-purpose ones in a set order, and that order decides which font a LinkLabel ends
 * up with.
 */
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic.FileIO;
using System.Data.SqlClient;
using System.Drawing;
namespace ValneNo
{
    public static class FormStyle
    {
        /// <summary>
        /// Makes the panel scrollable and transparent. Every direct Button then gets a stretched
        /// image background, white bold text and a minimum size of 98×31, and every direct Label
        /// gets a regular 10-point font.
        /// </summary>
        static public void style_panel(Panel tab)
        {
            tab.AutoScroll = true;
            tab.BackColor = System.Drawing.Color.Transparent;
            foreach (Control B in tab.Controls)
            {
                if (B is System.Windows.Forms.Button)
                {
                    B.Cursor = Cursors.Hand;
                    // Each button gets its own Bitmap read from disk. A missing or unreadable
                    // 2.png makes the constructor throw, which leaves the remaining controls
                    // unstyled.
                    B.BackgroundImage = new Bitmap(Application.StartupPath + @"/image/2.png");
                    B.BackgroundImageLayout = ImageLayout.Stretch;
                    B.MinimumSize = new System.Drawing.Size(98, 31);
                    B.BackColor = System.Drawing.Color.Transparent;
                    // Button derives from ButtonBase, so this cast succeeds for every control that
                    // passed the check above and gives access to FlatStyle.
                    ButtonBase BB = B as ButtonBase;    
                    BB.FlatStyle = FlatStyle.Flat;
                    
                    B.Font = new Font("Microsoft Sans Serif", 10, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
                    BB.ForeColor = System.Drawing.Color.White;
                }
                // LinkLabel derives from Label, so links get this regular font too. style_links must
                // run after this method for links to end up bold.
                if (B is System.Windows.Forms.Label)
                {
                    B.Font = new Font("Microsoft Sans Serif", 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
                }

            }

        }
        /// <summary>
        /// Does nothing unless the panel is named exactly panel1_image. In that case every direct
        /// PictureBox is sized 193×60 and gets a hand cursor. Only those named pb1 to pb5 also get
        /// a background image, from u6.png for pb1 up to u10.png for pb5.
        /// </summary>
        static public void style_images(Panel tab1)
        {
            if (tab1.Name == "panel1_image")
            {
                tab1.Text = "";
                tab1.Location = new System.Drawing.Point(19, 120);
                foreach (Control B in tab1.Controls)
                {
                    if (B is System.Windows.Forms.PictureBox)
                    {
                        B.Cursor = Cursors.Hand;
                        B.Size = new System.Drawing.Size(193, 60);
                        B.BackColor = System.Drawing.Color.Transparent;
                        B.Text = "";
                        B.BackgroundImageLayout = ImageLayout.Stretch;
                        if (B.Name == "pb1")
                        {
                            B.BackgroundImage = new Bitmap(Application.StartupPath + @"/image/u6.png");
                        }
                        if (B.Name == "pb2")
                        {
                            B.BackgroundImage = new Bitmap(Application.StartupPath + @"/image/u7.png");
                        }
                        if (B.Name == "pb3")
                        {
                            B.BackgroundImage = new Bitmap(Application.StartupPath + @"/image/u8.png");
                        }
                        if (B.Name == "pb4")
                        {
                            B.BackgroundImage = new Bitmap(Application.StartupPath + @"/image/u9.png");
                        }
                        if (B.Name == "pb5")
                        {
                            B.BackgroundImage = new Bitmap(Application.StartupPath + @"/image/u10.png");
                        }

                    }
                }
            }
        }
        /// <summary>
        /// Acts only on a panel named pstatistics. It moves the panel to a fixed spot and gives its
        /// direct labels, LinkLabels included, small orange regular text on a transparent
        /// background.
        /// </summary>
        static public void padjust(Panel tab1)
        {
            if (tab1.Name == "pstatistics")
            {
                tab1.Location = new System.Drawing.Point(110, 468);
                foreach (Control B in tab1.Controls)
                {
                    if (B is System.Windows.Forms.Label)
                    {
                        B.ForeColor = System.Drawing.Color.Orange;
                        B.BackColor = System.Drawing.Color.Transparent;
                        B.Font = new Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));


                    }
                }
            }
        }
        /// <summary>
        /// Bolds every direct LinkLabel and gives it a hand cursor. LinkLabels inside nested
        /// containers are not reached.
        /// </summary>
        static public void style_links(Panel tab)
        {
            foreach (Control B in tab.Controls)
            {
                if (B is System.Windows.Forms.LinkLabel)
                {
                    B.Cursor = Cursors.Hand;
                    B.Font = new Font("Microsoft Sans Serif", 10, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
                }
            }
        }
        /// <summary>
        /// Finds the form's direct controls by exact Name and gives each known one a hard-coded
        /// position, size, colour, font or text. If a listed name is not on the form, its block
        /// simply never runs.
        /// </summary>
        static public void style_frame_controls(Form f)
        {
            foreach (Control B in f.Controls)
            {
                if (B.Name == "lblname")
                {
                    B.Location = new System.Drawing.Point(110, 20);
                    B.ForeColor = System.Drawing.Color.Green;
                    B.Font = new Font("Microsoft Sans Serif", 10, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
                    B.BackColor = System.Drawing.Color.Transparent;
                }
                if (B.Name == "back1")
                {
                    B.Cursor = Cursors.Hand;
                    B.Location = new System.Drawing.Point(447, 17);
                    B.BackgroundImage = new Bitmap(Application.StartupPath + @"/image/back3.png");
                    B.Size = new System.Drawing.Size(20, 20);
                    B.BackColor = System.Drawing.Color.Transparent;
                }
                if (B.Name == "help1")
                {
                    B.Location = new System.Drawing.Point(530, 390);
                    B.BackgroundImage = new Bitmap(Application.StartupPath + @"/image/help.jpg");
                    B.BackgroundImageLayout = ImageLayout.Stretch;
                    B.Cursor = Cursors.Hand;

                }
                if (B.Name == "close")
                {
                    B.Cursor = Cursors.Hand;
                    // At x 803 with width 25, the close control ends at 828, inside the 838-pixel
                    // width that style_form gives a form named Main. The minimise control starts
                    // at 775 and ends at 800, leaving a 3-pixel gap before close.
                    B.Location = new System.Drawing.Point(803, 0);
                    B.Size = new System.Drawing.Size(25, 25);
                    B.BackColor = System.Drawing.Color.Transparent;

                }
                if (B.Name == "minimisebtn")
                {
                    B.Cursor = Cursors.Hand;
                    B.Location = new System.Drawing.Point(775, 0);
                    B.Size = new System.Drawing.Size(25, 25);
                    B.BackColor = System.Drawing.Color.Transparent;

                }
                // The Text of these status labels is overwritten with fixed strings every time
                // this method runs, replacing whatever was set before.
                if (B.Name == "lblver")
                {
                    B.Location = new System.Drawing.Point(111, 490);
                    B.BackColor = System.Drawing.Color.Orange;
                    B.ForeColor = System.Drawing.Color.Black;
                    B.Font = new Font("Microsoft Sans Serif", 7, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
                    B.Text = "1.1";

                }
                if (B.Name == "lscan")
                {
                    B.Location = new System.Drawing.Point(111, 466);
                    B.BackColor = System.Drawing.Color.Orange;
                    B.ForeColor = System.Drawing.Color.Black;
                    B.Font = new Font("Microsoft Sans Serif", 7, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
                    B.Text = "lscan";

                }
                if (B.Name == "lrelease")
                {
                    B.Location = new System.Drawing.Point(111, 522);
                    B.BackColor = System.Drawing.Color.Orange;
                    B.ForeColor = System.Drawing.Color.Black;
                    B.Font = new Font("Microsoft Sans Serif", 7, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
                    B.Text = "lrelease  ";

                }
                if (B.Name == "ldate")
                {
                    B.Location = new System.Drawing.Point(111, 544);
                    B.BackColor = System.Drawing.Color.Orange;
                    B.ForeColor = System.Drawing.Color.Black;
                    B.Font = new Font("Microsoft Sans Serif", 7, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
                    B.Text = "ldate      ";

                }
            }
        }

        /// <summary>
        /// Asks with a Yes/No box. Answering No returns without any effect and the application
        /// keeps running.
        /// </summary>
        public static void confirm_exit()
        {
            DialogResult result = MessageBox.Show("Do You Really Want To Exit from Tha Application", "Application Exit", MessageBoxButtons.YesNo);
            if (result == DialogResult.Yes)
            {
                // This returns to the caller, so any code after the call to confirm_exit still
                // runs.
                Application.Exit();
            }
        }
        /// <summary>
        /// A form named exactly Main becomes borderless and is locked to 838×582, because its
        /// minimum and maximum sizes are set equal; it also gets the logo icon. Any other form
        /// becomes borderless, is locked to 592×428, is placed at the origin and gets a stretched
        /// background image.
        /// </summary>
        static public void style_form(Form tab)
        {
            if (tab.Name == "Main")
            {
                tab.FormBorderStyle = FormBorderStyle.None;
                tab.MaximumSize = new System.Drawing.Size(838, 582);
                tab.MinimumSize = new System.Drawing.Size(838, 582);
                
                // Loading the icon throws if logo.ico is missing or is not a readable icon file.
                tab.Icon = new System.Drawing.Icon(Application.StartupPath + "/image/logo.ico");

            }
            else
            {
                tab.FormBorderStyle = FormBorderStyle.None;
                tab.Location = new System.Drawing.Point(0, 0);
                tab.MaximumSize = new System.Drawing.Size(592, 428);
                tab.MinimumSize = new System.Drawing.Size(592, 428);
                tab.BackgroundImage = new Bitmap(Application.StartupPath + @"/image/2u.png");
                tab.BackgroundImageLayout = ImageLayout.Stretch;
            }
        }
        /// <summary>
        /// Sets only the icon, using the same logo.ico that style_form gives the Main form.
        /// </summary>
        static public void seticon(Form f)
        {
            f.Icon = new System.Drawing.Icon(Application.StartupPath + "/image/logo.ico");
        }

        /// <summary>
        /// tab gets the button, label and link styling. tab1 gets the picture styling, which only
        /// takes effect when tab1 is named panel1_image.
        /// </summary>
        static public void all(Form f, Panel tab, Panel tab1)
        {
            style_panel(tab);
            style_form(f);
            // style_links has to follow style_panel so that links keep the bold font rather than
            // style_panel's regular label font.
            style_images(tab1);
            style_links(tab);
        }
        /// <summary>
        /// Styles the form and one panel's buttons and labels. LinkLabels keep style_panel's
        /// regular label font because style_links is not called.
        /// </summary>
        static public void style_form_and_panel(Form f, Panel tab)
        {
            style_panel(tab);
            style_form(f);
        }
        /// <summary>
        /// Buttons and labels are not restyled here because style_panel is not called.
        /// </summary>
        static public void style_form_and_images(Form f, Panel t)
        {
            

            // The two calls touch different controls, so their order does not change the result.
            style_form(f);
            style_images(t);
        }

        

        
    }


}
