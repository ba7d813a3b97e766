<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_scan
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.label10 = New System.Windows.Forms.Label()
        Me.label14 = New System.Windows.Forms.Label()
        Me.label13 = New System.Windows.Forms.Label()
        Me.label21 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.dataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.back1 = New System.Windows.Forms.PictureBox()
        Me.lblname = New System.Windows.Forms.Label()
        Me.label19 = New System.Windows.Forms.Label()
        Me.label12 = New System.Windows.Forms.Label()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.label11 = New System.Windows.Forms.Label()
        Me.lblvalue8 = New System.Windows.Forms.Label()
        Me.lblvalue3 = New System.Windows.Forms.Label()
        Me.lblvalue5 = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.label7 = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.button1 = New System.Windows.Forms.Button()
        Me.dtl = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.label15 = New System.Windows.Forms.Label()
        Me.lblDirectory = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.checkBox1 = New System.Windows.Forms.CheckBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.btnExec2 = New System.Windows.Forms.Button()
        Me.btnExec1 = New System.Windows.Forms.Button()
        Me.btnExec0 = New System.Windows.Forms.Button()
        Me.tmrAnimate = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox2.SuspendLayout()
        CType(Me.back1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox1.SuspendLayout()
        Me.panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(254, 53)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(13, 13)
        Me.label10.TabIndex = 19
        Me.label10.Text = "0"
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Location = New System.Drawing.Point(125, 12)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(0, 13)
        Me.label14.TabIndex = 15
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New System.Drawing.Point(7, 53)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(68, 13)
        Me.label13.TabIndex = 20
        Me.label13.Text = "Files Deleted"
        '
        'label21
        '
        Me.label21.AutoSize = True
        Me.label21.Location = New System.Drawing.Point(454, 12)
        Me.label21.Name = "label21"
        Me.label21.Size = New System.Drawing.Size(0, 13)
        Me.label21.TabIndex = 14
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(35, 90)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(45, 13)
        Me.label1.TabIndex = 1
        Me.label1.Text = "Folder :-"
        '
        'dataGridView1
        '
        Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.dataGridView1.Location = New System.Drawing.Point(9, 16)
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.Size = New System.Drawing.Size(458, 54)
        Me.dataGridView1.TabIndex = 0
        Me.dataGridView1.Visible = False
        '
        'Column1
        '
        Me.Column1.HeaderText = "File Name"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 150
        '
        'Column2
        '
        Me.Column2.HeaderText = "Status"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 150
        '
        'Column3
        '
        Me.Column3.HeaderText = "Action Taken"
        Me.Column3.Name = "Column3"
        Me.Column3.Width = 150
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.dataGridView1)
        Me.groupBox2.Location = New System.Drawing.Point(36, 68)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(473, 19)
        Me.groupBox2.TabIndex = 9
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Action"
        Me.groupBox2.Visible = False
        '
        'back1
        '
        Me.back1.BackColor = System.Drawing.Color.Transparent
        Me.back1.Location = New System.Drawing.Point(89, 12)
        Me.back1.Name = "back1"
        Me.back1.Size = New System.Drawing.Size(40, 19)
        Me.back1.TabIndex = 77
        Me.back1.TabStop = False
        '
        'lblname
        '
        Me.lblname.AutoSize = True
        Me.lblname.Location = New System.Drawing.Point(22, 12)
        Me.lblname.Name = "lblname"
        Me.lblname.Size = New System.Drawing.Size(32, 13)
        Me.lblname.TabIndex = 76
        Me.lblname.Text = "Scan"
        '
        'label19
        '
        Me.label19.AutoSize = True
        Me.label19.BackColor = System.Drawing.Color.Transparent
        Me.label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.label19.Location = New System.Drawing.Point(216, 13)
        Me.label19.Name = "label19"
        Me.label19.Size = New System.Drawing.Size(42, 18)
        Me.label19.TabIndex = 78
        Me.label19.Text = "Tool"
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(101, 53)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(13, 13)
        Me.label12.TabIndex = 21
        Me.label12.Text = "0"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.label12)
        Me.groupBox1.Controls.Add(Me.label13)
        Me.groupBox1.Controls.Add(Me.label10)
        Me.groupBox1.Controls.Add(Me.label11)
        Me.groupBox1.Controls.Add(Me.lblvalue8)
        Me.groupBox1.Controls.Add(Me.lblvalue3)
        Me.groupBox1.Controls.Add(Me.lblvalue5)
        Me.groupBox1.Controls.Add(Me.label9)
        Me.groupBox1.Controls.Add(Me.label7)
        Me.groupBox1.Controls.Add(Me.label6)
        Me.groupBox1.Location = New System.Drawing.Point(33, 138)
        Me.groupBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(474, 100)
        Me.groupBox1.TabIndex = 16
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Status"
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(148, 53)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(89, 13)
        Me.label11.TabIndex = 18
        Me.label11.Text = "Files Quarantined"
        '
        'lblvalue8
        '
        Me.lblvalue8.AutoSize = True
        Me.lblvalue8.Location = New System.Drawing.Point(406, 22)
        Me.lblvalue8.Name = "lblvalue8"
        Me.lblvalue8.Size = New System.Drawing.Size(13, 13)
        Me.lblvalue8.TabIndex = 17
        Me.lblvalue8.Text = "0"
        '
        'lblvalue3
        '
        Me.lblvalue3.AutoSize = True
        Me.lblvalue3.Location = New System.Drawing.Point(254, 22)
        Me.lblvalue3.Name = "lblvalue3"
        Me.lblvalue3.Size = New System.Drawing.Size(13, 13)
        Me.lblvalue3.TabIndex = 13
        Me.lblvalue3.Text = "0"
        '
        'lblvalue5
        '
        Me.lblvalue5.AutoSize = True
        Me.lblvalue5.Location = New System.Drawing.Point(101, 22)
        Me.lblvalue5.Name = "lblvalue5"
        Me.lblvalue5.Size = New System.Drawing.Size(13, 13)
        Me.lblvalue5.TabIndex = 11
        Me.lblvalue5.Text = "0"
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(310, 22)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(74, 13)
        Me.label9.TabIndex = 6
        Me.label9.Text = "Files Repaired"
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(148, 22)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(90, 13)
        Me.label7.TabIndex = 4
        Me.label7.Text = "Threats Detected"
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(6, 22)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(74, 13)
        Me.label6.TabIndex = 2
        Me.label6.Text = "Files Scanned"
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.button1)
        Me.panel1.Controls.Add(Me.dtl)
        Me.panel1.Controls.Add(Me.label8)
        Me.panel1.Controls.Add(Me.comboBox1)
        Me.panel1.Controls.Add(Me.groupBox1)
        Me.panel1.Controls.Add(Me.label14)
        Me.panel1.Controls.Add(Me.label21)
        Me.panel1.Controls.Add(Me.label1)
        Me.panel1.Controls.Add(Me.label15)
        Me.panel1.Controls.Add(Me.lblDirectory)
        Me.panel1.Controls.Add(Me.lblFileName)
        Me.panel1.Controls.Add(Me.checkBox1)
        Me.panel1.Controls.Add(Me.label4)
        Me.panel1.Controls.Add(Me.groupBox2)
        Me.panel1.Controls.Add(Me.btnExec2)
        Me.panel1.Controls.Add(Me.btnExec1)
        Me.panel1.Controls.Add(Me.btnExec0)
        Me.panel1.Location = New System.Drawing.Point(12, 53)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(540, 291)
        Me.panel1.TabIndex = 75
        '
        'button1
        '
        Me.button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button1.ForeColor = System.Drawing.Color.White
        Me.button1.Location = New System.Drawing.Point(407, 246)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(100, 34)
        Me.button1.TabIndex = 24
        Me.button1.Text = "Reports"
        Me.button1.UseVisualStyleBackColor = False
        '
        'dtl
        '
        Me.dtl.AutoSize = True
        Me.dtl.Location = New System.Drawing.Point(33, 292)
        Me.dtl.Name = "dtl"
        Me.dtl.Size = New System.Drawing.Size(0, 13)
        Me.dtl.TabIndex = 23
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(293, 12)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(110, 13)
        Me.label8.TabIndex = 22
        Me.label8.Text = "Scan is started Since:"
        '
        'comboBox1
        '
        Me.comboBox1.FormattingEnabled = True
        Me.comboBox1.Items.AddRange(New Object() {"FULL SCAN", "CUSTOM SCAN", "REMOVABLE DISK SCAN"})
        Me.comboBox1.Location = New System.Drawing.Point(35, 39)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(127, 21)
        Me.comboBox1.TabIndex = 21
        '
        'label15
        '
        Me.label15.AutoSize = True
        Me.label15.Location = New System.Drawing.Point(19, 12)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(43, 13)
        Me.label15.TabIndex = 12
        Me.label15.Text = "Status:-"
        '
        'lblDirectory
        '
        Me.lblDirectory.AutoSize = True
        Me.lblDirectory.Location = New System.Drawing.Point(116, 90)
        Me.lblDirectory.Name = "lblDirectory"
        Me.lblDirectory.Size = New System.Drawing.Size(17, 13)
        Me.lblDirectory.TabIndex = 2
        Me.lblDirectory.Text = """"""
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(117, 107)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(17, 13)
        Me.lblFileName.TabIndex = 11
        Me.lblFileName.Text = """"""
        '
        'checkBox1
        '
        Me.checkBox1.AutoSize = True
        Me.checkBox1.Location = New System.Drawing.Point(35, 256)
        Me.checkBox1.Name = "checkBox1"
        Me.checkBox1.Size = New System.Drawing.Size(159, 17)
        Me.checkBox1.TabIndex = 3
        Me.checkBox1.Text = "Shutdown PC when finished"
        Me.checkBox1.UseVisualStyleBackColor = True
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(35, 107)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(63, 13)
        Me.label4.TabIndex = 10
        Me.label4.Text = "Extracting :-"
        '
        'btnExec2
        '
        Me.btnExec2.Location = New System.Drawing.Point(328, 39)
        Me.btnExec2.Name = "btnExec2"
        Me.btnExec2.Size = New System.Drawing.Size(75, 23)
        Me.btnExec2.TabIndex = 5
        Me.btnExec2.Text = "Stop"
        Me.btnExec2.UseVisualStyleBackColor = True
        '
        'btnExec1
        '
        Me.btnExec1.Location = New System.Drawing.Point(432, 39)
        Me.btnExec1.Name = "btnExec1"
        Me.btnExec1.Size = New System.Drawing.Size(75, 23)
        Me.btnExec1.TabIndex = 6
        Me.btnExec1.Text = "Pause"
        Me.btnExec1.UseVisualStyleBackColor = True
        '
        'btnExec0
        '
        Me.btnExec0.Location = New System.Drawing.Point(228, 39)
        Me.btnExec0.Name = "btnExec0"
        Me.btnExec0.Size = New System.Drawing.Size(75, 23)
        Me.btnExec0.TabIndex = 7
        Me.btnExec0.Text = "Start"
        Me.btnExec0.UseVisualStyleBackColor = True
        '
        'tmrAnimate
        '
        Me.tmrAnimate.Interval = 1000
        '
        'frm_scan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(566, 356)
        Me.Controls.Add(Me.back1)
        Me.Controls.Add(Me.lblname)
        Me.Controls.Add(Me.label19)
        Me.Controls.Add(Me.panel1)
        Me.Name = "frm_scan"
        Me.Text = "frm_scan"
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox2.ResumeLayout(False)
        CType(Me.back1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents label10 As System.Windows.Forms.Label
    Private WithEvents label14 As System.Windows.Forms.Label
    Private WithEvents label13 As System.Windows.Forms.Label
    Public WithEvents label21 As System.Windows.Forms.Label
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents dataGridView1 As System.Windows.Forms.DataGridView
    Private WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents groupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents back1 As System.Windows.Forms.PictureBox
    Private WithEvents lblname As System.Windows.Forms.Label
    Private WithEvents label19 As System.Windows.Forms.Label
    Private WithEvents label12 As System.Windows.Forms.Label
    Private WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents label11 As System.Windows.Forms.Label
    Private WithEvents lblvalue8 As System.Windows.Forms.Label
    Private WithEvents lblvalue3 As System.Windows.Forms.Label
    Private WithEvents lblvalue5 As System.Windows.Forms.Label
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents button1 As System.Windows.Forms.Button
    Private WithEvents dtl As System.Windows.Forms.Label
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents comboBox1 As System.Windows.Forms.ComboBox
    Private WithEvents label15 As System.Windows.Forms.Label
    Private WithEvents lblDirectory As System.Windows.Forms.Label
    Private WithEvents lblFileName As System.Windows.Forms.Label
    Private WithEvents checkBox1 As System.Windows.Forms.CheckBox
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents btnExec2 As System.Windows.Forms.Button
    Private WithEvents btnExec1 As System.Windows.Forms.Button
    Private WithEvents btnExec0 As System.Windows.Forms.Button
    Public WithEvents tmrAnimate As System.Windows.Forms.Timer
End Class
