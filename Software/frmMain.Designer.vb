Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4_4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5_4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6_1_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6_1_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6_2_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.dgvMain = New System.Windows.Forms.DataGridView()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.MenuStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripComboBox1})
        Me.MenuStrip.Name = "MenuStrip"
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1_1})
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2_1})
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3_1, Me.ToolStripMenuItem3_2})
        Me.ToolStripMenuItem4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem4_1, Me.ToolStripMenuItem4_2, Me.ToolStripMenuItem4_3, Me.ToolStripMenuItem4_4})
        Me.ToolStripMenuItem5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem5_1, Me.ToolStripMenuItem5_2, Me.ToolStripMenuItem5_3, Me.ToolStripMenuItem5_4})
        Me.ToolStripMenuItem6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem6_1, Me.ToolStripMenuItem6_2})
        Me.ToolStripMenuItem6_1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem6_1_1, Me.ToolStripMenuItem6_1_2})
        Me.ToolStripMenuItem6_2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem6_2_1})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1_1.Name = "ToolStripMenuItem1_1"
        Me.ToolStripMenuItem1_1.Text = "ToolStripMenuItem1_1"
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Text = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2_1.Name = "ToolStripMenuItem2_1"
        Me.ToolStripMenuItem2_1.Text = "ToolStripMenuItem2_1"
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Text = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3_1.Name = "ToolStripMenuItem3_1"
        Me.ToolStripMenuItem3_1.Text = "ToolStripMenuItem3_1"
        Me.ToolStripMenuItem3_2.Name = "ToolStripMenuItem3_2"
        Me.ToolStripMenuItem3_2.Text = "ToolStripMenuItem3_2"
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Text = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4_1.Name = "ToolStripMenuItem4_1"
        Me.ToolStripMenuItem4_1.Text = "ToolStripMenuItem4_1"
        Me.ToolStripMenuItem4_2.Name = "ToolStripMenuItem4_2"
        Me.ToolStripMenuItem4_2.Text = "ToolStripMenuItem4_2"
        Me.ToolStripMenuItem4_3.Name = "ToolStripMenuItem4_3"
        Me.ToolStripMenuItem4_3.Text = "ToolStripMenuItem4_3"
        Me.ToolStripMenuItem4_4.Name = "ToolStripMenuItem4_4"
        Me.ToolStripMenuItem4_4.Text = "ToolStripMenuItem4_4"
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Text = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5_1.Name = "ToolStripMenuItem5_1"
        Me.ToolStripMenuItem5_1.Text = "ToolStripMenuItem5_1"
        Me.ToolStripMenuItem5_2.Name = "ToolStripMenuItem5_2"
        Me.ToolStripMenuItem5_2.Text = "ToolStripMenuItem5_2"
        Me.ToolStripMenuItem5_3.Name = "ToolStripMenuItem5_3"
        Me.ToolStripMenuItem5_3.Text = "ToolStripMenuItem5_3"
        Me.ToolStripMenuItem5_4.Name = "ToolStripMenuItem5_4"
        Me.ToolStripMenuItem5_4.Text = "ToolStripMenuItem5_4"
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Text = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6_1.Name = "ToolStripMenuItem6_1"
        Me.ToolStripMenuItem6_1.Text = "ToolStripMenuItem6_1"
        Me.ToolStripMenuItem6_1_1.Name = "ToolStripMenuItem6_1_1"
        Me.ToolStripMenuItem6_1_1.Text = "ToolStripMenuItem6_1_1"
        Me.ToolStripMenuItem6_1_2.Name = "ToolStripMenuItem6_1_2"
        Me.ToolStripMenuItem6_1_2.Text = "ToolStripMenuItem6_1_2"
        Me.ToolStripMenuItem6_2.Name = "ToolStripMenuItem6_2"
        Me.ToolStripMenuItem6_2.Text = "ToolStripMenuItem6_2"
        Me.ToolStripMenuItem6_2_1.Name = "ToolStripMenuItem6_2_1"
        Me.ToolStripMenuItem6_2_1.Text = "ToolStripMenuItem6_2_1"
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Text = "ToolStripMenuItem7"
        Me.ToolStripMenuItem2_1.Checked = True
        Me.ToolStripMenuItem2_1.CheckOnClick = True
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(160, 23)
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip.Name = "StatusStrip"
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel1.AutoScroll = True
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel2.AutoScroll = True
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.TabPage3.Controls.Add(Me.Panel3)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel3.AutoScroll = True
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Controls.AddRange(New System.Windows.Forms.Control() {Me.dgvMain, Me.Label5, Me.Label6, Me.CheckBox1, Me.Label1, Me.DateTimePicker1, Me.CheckBox2, Me.Label2, Me.DateTimePicker2, Me.CheckBox3, Me.Label3, Me.ComboBox1, Me.CheckBox4, Me.Label4, Me.ComboBox2})
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.CheckBox1.Location = New System.Drawing.Point(8, 33)
        Me.CheckBox1.Size = New System.Drawing.Size(16, 16)
        Me.CheckBox1.Name = "CheckBox1"
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 34)
        Me.Label1.Name = "Label1"
        Me.DateTimePicker1.Location = New System.Drawing.Point(160, 30)
        Me.DateTimePicker1.Size = New System.Drawing.Size(200, 21)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.CheckBox2.Location = New System.Drawing.Point(8, 59)
        Me.CheckBox2.Size = New System.Drawing.Size(16, 16)
        Me.CheckBox2.Name = "CheckBox2"
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 60)
        Me.Label2.Name = "Label2"
        Me.DateTimePicker2.Location = New System.Drawing.Point(160, 56)
        Me.DateTimePicker2.Size = New System.Drawing.Size(200, 21)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.CheckBox3.Location = New System.Drawing.Point(8, 85)
        Me.CheckBox3.Size = New System.Drawing.Size(16, 16)
        Me.CheckBox3.Name = "CheckBox3"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 86)
        Me.Label3.Name = "Label3"
        Me.ComboBox1.Location = New System.Drawing.Point(160, 82)
        Me.ComboBox1.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CheckBox4.Location = New System.Drawing.Point(8, 111)
        Me.CheckBox4.Size = New System.Drawing.Size(16, 16)
        Me.CheckBox4.Name = "CheckBox4"
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 112)
        Me.Label4.Name = "Label4"
        Me.ComboBox2.Location = New System.Drawing.Point(160, 108)
        Me.ComboBox2.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 136)
        Me.Label6.Name = "Label6"
        Me.dgvMain.AllowUserToAddRows = False
        Me.dgvMain.AllowUserToDeleteRows = False
        Me.dgvMain.ReadOnly = True
        Me.dgvMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMain.Location = New System.Drawing.Point(8, 156)
        Me.dgvMain.Size = New System.Drawing.Size(760, 300)
        Me.dgvMain.Name = "dgvMain"
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(800, 560)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frmMain"
        Me.MenuStrip.ResumeLayout(False)
        Me.StatusStrip.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
