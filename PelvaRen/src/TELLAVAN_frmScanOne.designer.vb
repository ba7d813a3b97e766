<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class TELLAVAN_frmScanOne
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents mnuShowMe As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuShowScan As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents trayHook As System.Windows.Forms.PictureBox
	Public WithEvents btnPro As System.Windows.Forms.Button
	Public WithEvents _btnSys_1 As System.Windows.Forms.PictureBox
	Public WithEvents Timer1 As System.Windows.Forms.Timer
	Public WithEvents lblanim As System.Windows.Forms.Label
	Public WithEvents _lblinfo_3 As System.Windows.Forms.Label
	Public WithEvents _lblinfo_5 As System.Windows.Forms.Label
	Public WithEvents _lblvalue_1 As System.Windows.Forms.Label
	Public WithEvents _lblvalue_0 As System.Windows.Forms.Label
	Public WithEvents _lblvalue_2 As System.Windows.Forms.Label
	Public WithEvents _lblvalue_3 As System.Windows.Forms.Label
	Public WithEvents _lblinfo_8 As System.Windows.Forms.Label
	Public WithEvents _lblinfo_9 As System.Windows.Forms.Label
	Public WithEvents lblfilename As System.Windows.Forms.Label
	Public WithEvents btnSys As Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray
	Public WithEvents lblinfo As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblvalue As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TELLAVAN_frmScanOne))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuShowScan = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowMe = New System.Windows.Forms.ToolStripMenuItem
        Me.trayHook = New System.Windows.Forms.PictureBox
        Me.btnPro = New System.Windows.Forms.Button
        Me._btnSys_1 = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblanim = New System.Windows.Forms.Label
        Me._lblinfo_3 = New System.Windows.Forms.Label
        Me._lblinfo_5 = New System.Windows.Forms.Label
        Me._lblvalue_1 = New System.Windows.Forms.Label
        Me._lblvalue_0 = New System.Windows.Forms.Label
        Me._lblvalue_2 = New System.Windows.Forms.Label
        Me._lblvalue_3 = New System.Windows.Forms.Label
        Me._lblinfo_8 = New System.Windows.Forms.Label
        Me._lblinfo_9 = New System.Windows.Forms.Label
        Me.lblfilename = New System.Windows.Forms.Label
        Me.btnSys = New Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray(Me.components)
        Me.lblinfo = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblvalue = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.MainMenu1.SuspendLayout()
        CType(Me.trayHook, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._btnSys_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSys, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblinfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblvalue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowScan})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(330, 24)
        Me.MainMenu1.TabIndex = 13
        '
        'mnuShowScan
        '
        Me.mnuShowScan.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowMe})
        Me.mnuShowScan.Name = "mnuShowScan"
        Me.mnuShowScan.Size = New System.Drawing.Size(47, 20)
        Me.mnuShowScan.Text = "show"
        Me.mnuShowScan.Visible = False
        '
        'mnuShowMe
        '
        Me.mnuShowMe.Name = "mnuShowMe"
        Me.mnuShowMe.Size = New System.Drawing.Size(131, 22)
        Me.mnuShowMe.Text = "&Show Scan"
        '
        'trayHook
        '
        Me.trayHook.BackColor = System.Drawing.SystemColors.Control
        Me.trayHook.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.trayHook.Cursor = System.Windows.Forms.Cursors.Default
        Me.trayHook.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trayHook.ForeColor = System.Drawing.SystemColors.ControlText
        Me.trayHook.Image = CType(resources.GetObject("trayHook.Image"), System.Drawing.Image)
        Me.trayHook.Location = New System.Drawing.Point(306, 65)
        Me.trayHook.Name = "trayHook"
        Me.trayHook.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.trayHook.Size = New System.Drawing.Size(13, 13)
        Me.trayHook.TabIndex = 12
        Me.trayHook.TabStop = False
        Me.trayHook.Visible = False
        '
        'btnPro
        '
        Me.btnPro.BackColor = System.Drawing.SystemColors.Control
        Me.btnPro.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPro.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPro.Location = New System.Drawing.Point(263, 96)
        Me.btnPro.Name = "btnPro"
        Me.btnPro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPro.Size = New System.Drawing.Size(57, 19)
        Me.btnPro.TabIndex = 11
        Me.btnPro.Tag = "0"
        Me.btnPro.Text = "CANCEL"
        Me.btnPro.UseVisualStyleBackColor = False
        '
        '_btnSys_1
        '
        Me._btnSys_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(60, Byte), Integer))
        Me._btnSys_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnSys_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnSys_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._btnSys_1.Image = CType(resources.GetObject("_btnSys_1.Image"), System.Drawing.Image)
        Me.btnSys.SetIndex(Me._btnSys_1, CType(1, Short))
        Me._btnSys_1.Location = New System.Drawing.Point(315, 30)
        Me._btnSys_1.Name = "_btnSys_1"
        Me._btnSys_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnSys_1.Size = New System.Drawing.Size(9, 8)
        Me._btnSys_1.TabIndex = 10
        Me._btnSys_1.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'lblanim
        '
        Me.lblanim.AutoSize = True
        Me.lblanim.BackColor = System.Drawing.Color.Transparent
        Me.lblanim.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblanim.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblanim.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.lblanim.Location = New System.Drawing.Point(9, 39)
        Me.lblanim.Name = "lblanim"
        Me.lblanim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblanim.Size = New System.Drawing.Size(17, 14)
        Me.lblanim.TabIndex = 9
        Me.lblanim.Text = "[-]"
        '
        '_lblinfo_3
        '
        Me._lblinfo_3.AutoSize = True
        Me._lblinfo_3.BackColor = System.Drawing.Color.Transparent
        Me._lblinfo_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblinfo_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblinfo_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblinfo.SetIndex(Me._lblinfo_3, CType(3, Short))
        Me._lblinfo_3.Location = New System.Drawing.Point(9, 82)
        Me._lblinfo_3.Name = "_lblinfo_3"
        Me._lblinfo_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblinfo_3.Size = New System.Drawing.Size(100, 14)
        Me._lblinfo_3.TabIndex = 8
        Me._lblinfo_3.Text = "þ VIRUS FOUND(S)"
        '
        '_lblinfo_5
        '
        Me._lblinfo_5.AutoSize = True
        Me._lblinfo_5.BackColor = System.Drawing.Color.Transparent
        Me._lblinfo_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblinfo_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblinfo_5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblinfo.SetIndex(Me._lblinfo_5, CType(5, Short))
        Me._lblinfo_5.Location = New System.Drawing.Point(9, 70)
        Me._lblinfo_5.Name = "_lblinfo_5"
        Me._lblinfo_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblinfo_5.Size = New System.Drawing.Size(95, 14)
        Me._lblinfo_5.TabIndex = 7
        Me._lblinfo_5.Text = "þ FILES SCANNED"
        '
        '_lblvalue_1
        '
        Me._lblvalue_1.AutoSize = True
        Me._lblvalue_1.BackColor = System.Drawing.Color.Transparent
        Me._lblvalue_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblvalue_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblvalue_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblvalue.SetIndex(Me._lblvalue_1, CType(1, Short))
        Me._lblvalue_1.Location = New System.Drawing.Point(131, 82)
        Me._lblvalue_1.Name = "_lblvalue_1"
        Me._lblvalue_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblvalue_1.Size = New System.Drawing.Size(13, 14)
        Me._lblvalue_1.TabIndex = 6
        Me._lblvalue_1.Text = "0"
        '
        '_lblvalue_0
        '
        Me._lblvalue_0.AutoSize = True
        Me._lblvalue_0.BackColor = System.Drawing.Color.Transparent
        Me._lblvalue_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblvalue_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblvalue_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblvalue.SetIndex(Me._lblvalue_0, CType(0, Short))
        Me._lblvalue_0.Location = New System.Drawing.Point(131, 70)
        Me._lblvalue_0.Name = "_lblvalue_0"
        Me._lblvalue_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblvalue_0.Size = New System.Drawing.Size(13, 14)
        Me._lblvalue_0.TabIndex = 5
        Me._lblvalue_0.Text = "0"
        '
        '_lblvalue_2
        '
        Me._lblvalue_2.AutoSize = True
        Me._lblvalue_2.BackColor = System.Drawing.Color.Transparent
        Me._lblvalue_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblvalue_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblvalue_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblvalue.SetIndex(Me._lblvalue_2, CType(2, Short))
        Me._lblvalue_2.Location = New System.Drawing.Point(131, 94)
        Me._lblvalue_2.Name = "_lblvalue_2"
        Me._lblvalue_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblvalue_2.Size = New System.Drawing.Size(13, 14)
        Me._lblvalue_2.TabIndex = 4
        Me._lblvalue_2.Text = "0"
        '
        '_lblvalue_3
        '
        Me._lblvalue_3.AutoSize = True
        Me._lblvalue_3.BackColor = System.Drawing.Color.Transparent
        Me._lblvalue_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblvalue_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblvalue_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblvalue.SetIndex(Me._lblvalue_3, CType(3, Short))
        Me._lblvalue_3.Location = New System.Drawing.Point(131, 106)
        Me._lblvalue_3.Name = "_lblvalue_3"
        Me._lblvalue_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblvalue_3.Size = New System.Drawing.Size(13, 14)
        Me._lblvalue_3.TabIndex = 3
        Me._lblvalue_3.Text = "0"
        '
        '_lblinfo_8
        '
        Me._lblinfo_8.AutoSize = True
        Me._lblinfo_8.BackColor = System.Drawing.Color.Transparent
        Me._lblinfo_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblinfo_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblinfo_8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblinfo.SetIndex(Me._lblinfo_8, CType(8, Short))
        Me._lblinfo_8.Location = New System.Drawing.Point(9, 94)
        Me._lblinfo_8.Name = "_lblinfo_8"
        Me._lblinfo_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblinfo_8.Size = New System.Drawing.Size(97, 14)
        Me._lblinfo_8.TabIndex = 2
        Me._lblinfo_8.Text = "þ VIRUS CLEANED"
        '
        '_lblinfo_9
        '
        Me._lblinfo_9.AutoSize = True
        Me._lblinfo_9.BackColor = System.Drawing.Color.Transparent
        Me._lblinfo_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblinfo_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblinfo_9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblinfo.SetIndex(Me._lblinfo_9, CType(9, Short))
        Me._lblinfo_9.Location = New System.Drawing.Point(9, 106)
        Me._lblinfo_9.Name = "_lblinfo_9"
        Me._lblinfo_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblinfo_9.Size = New System.Drawing.Size(111, 14)
        Me._lblinfo_9.TabIndex = 1
        Me._lblinfo_9.Text = "þ VIRUS UNCLEANED"
        '
        'lblfilename
        '
        Me.lblfilename.BackColor = System.Drawing.Color.Transparent
        Me.lblfilename.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblfilename.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblfilename.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.lblfilename.Location = New System.Drawing.Point(31, 39)
        Me.lblfilename.Name = "lblfilename"
        Me.lblfilename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblfilename.Size = New System.Drawing.Size(266, 23)
        Me.lblfilename.TabIndex = 0
        Me.lblfilename.Text = "-----"
        '
        'TELLAVAN_frmScanOne
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(65, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(330, 123)
        Me.ControlBox = False
        Me.Controls.Add(Me.trayHook)
        Me.Controls.Add(Me.btnPro)
        Me.Controls.Add(Me._btnSys_1)
        Me.Controls.Add(Me.lblanim)
        Me.Controls.Add(Me._lblinfo_3)
        Me.Controls.Add(Me._lblinfo_5)
        Me.Controls.Add(Me._lblvalue_1)
        Me.Controls.Add(Me._lblvalue_0)
        Me.Controls.Add(Me._lblvalue_2)
        Me.Controls.Add(Me._lblvalue_3)
        Me.Controls.Add(Me._lblinfo_8)
        Me.Controls.Add(Me._lblinfo_9)
        Me.Controls.Add(Me.lblfilename)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TELLAVAN_frmScanOne"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        CType(Me.trayHook, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._btnSys_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSys, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblinfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblvalue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
