<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReport))
        Me.tsReport = New System.Windows.Forms.ToolStrip()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsbExport = New System.Windows.Forms.ToolStripButton()
        Me.tss1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbFirstPage = New System.Windows.Forms.ToolStripButton()
        Me.tsbPreviousPage = New System.Windows.Forms.ToolStripButton()
        Me.tsbNextPage = New System.Windows.Forms.ToolStripButton()
        Me.tsbLastPage = New System.Windows.Forms.ToolStripButton()
        Me.tss2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tssbZoom = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsmiZoom1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoom2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoom3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoom4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoom5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoom6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoom7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoom8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tss3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tslCurrentPage = New System.Windows.Forms.ToolStripLabel()
        Me.pReport = New System.Windows.Forms.Panel()
        Me.crvReport = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.ssReport = New System.Windows.Forms.StatusStrip()
        Me.tsReport.SuspendLayout()
        Me.pReport.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsReport
        '
        Me.tsReport.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsReport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPrint, Me.tsbExport, Me.tss1, Me.tsbFirstPage, Me.tsbPreviousPage, Me.tsbNextPage, Me.tsbLastPage, Me.tss2, Me.tssbZoom, Me.tss3, Me.tslCurrentPage})
        Me.tsReport.Location = New System.Drawing.Point(0, 0)
        Me.tsReport.Name = "tsReport"
        Me.tsReport.Size = New System.Drawing.Size(594, 25)
        Me.tsReport.TabIndex = 0
        Me.tsReport.Text = "tsReport"
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbPrint.Image = CType(resources.GetObject("tsbPrint.Image"), System.Drawing.Image)
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(48, 22)
        Me.tsbPrint.Text = "tsbPrint"
        '
        'tsbExport
        '
        Me.tsbExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbExport.Image = CType(resources.GetObject("tsbExport.Image"), System.Drawing.Image)
        Me.tsbExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExport.Name = "tsbExport"
        Me.tsbExport.Size = New System.Drawing.Size(58, 22)
        Me.tsbExport.Text = "tsbExport"
        '
        'tss1
        '
        Me.tss1.Name = "tss1"
        Me.tss1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbFirstPage
        '
        Me.tsbFirstPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbFirstPage.Image = CType(resources.GetObject("tsbFirstPage.Image"), System.Drawing.Image)
        Me.tsbFirstPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFirstPage.Name = "tsbFirstPage"
        Me.tsbFirstPage.Size = New System.Drawing.Size(27, 22)
        Me.tsbFirstPage.Text = "<<"
        '
        'tsbPreviousPage
        '
        Me.tsbPreviousPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbPreviousPage.Image = CType(resources.GetObject("tsbPreviousPage.Image"), System.Drawing.Image)
        Me.tsbPreviousPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPreviousPage.Name = "tsbPreviousPage"
        Me.tsbPreviousPage.Size = New System.Drawing.Size(23, 22)
        Me.tsbPreviousPage.Text = "<"
        '
        'tsbNextPage
        '
        Me.tsbNextPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbNextPage.Image = CType(resources.GetObject("tsbNextPage.Image"), System.Drawing.Image)
        Me.tsbNextPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNextPage.Name = "tsbNextPage"
        Me.tsbNextPage.Size = New System.Drawing.Size(23, 22)
        Me.tsbNextPage.Text = ">"
        '
        'tsbLastPage
        '
        Me.tsbLastPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbLastPage.Image = CType(resources.GetObject("tsbLastPage.Image"), System.Drawing.Image)
        Me.tsbLastPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLastPage.Name = "tsbLastPage"
        Me.tsbLastPage.Size = New System.Drawing.Size(27, 22)
        Me.tsbLastPage.Text = ">>"
        '
        'tss2
        '
        Me.tss2.Name = "tss2"
        Me.tss2.Size = New System.Drawing.Size(6, 25)
        '
        'tssbZoom
        '
        Me.tssbZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tssbZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiZoom1, Me.tsmiZoom2, Me.tsmiZoom3, Me.tsmiZoom4, Me.tsmiZoom5, Me.tsmiZoom6, Me.tsmiZoom7, Me.tsmiZoom8})
        Me.tssbZoom.Image = CType(resources.GetObject("tssbZoom.Image"), System.Drawing.Image)
        Me.tssbZoom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tssbZoom.Name = "tssbZoom"
        Me.tssbZoom.Size = New System.Drawing.Size(69, 22)
        Me.tssbZoom.Text = "tssbZoom"
        '
        'tsmiZoom1
        '
        Me.tsmiZoom1.Name = "tsmiZoom1"
        Me.tsmiZoom1.Size = New System.Drawing.Size(136, 22)
        Me.tsmiZoom1.Text = "tsmiZoom1"
        '
        'tsmiZoom2
        '
        Me.tsmiZoom2.Name = "tsmiZoom2"
        Me.tsmiZoom2.Size = New System.Drawing.Size(136, 22)
        Me.tsmiZoom2.Text = "tsmiZoom2"
        '
        'tsmiZoom3
        '
        Me.tsmiZoom3.Name = "tsmiZoom3"
        Me.tsmiZoom3.Size = New System.Drawing.Size(136, 22)
        Me.tsmiZoom3.Text = "tsmiZoom3"
        '
        'tsmiZoom4
        '
        Me.tsmiZoom4.Name = "tsmiZoom4"
        Me.tsmiZoom4.Size = New System.Drawing.Size(136, 22)
        Me.tsmiZoom4.Text = "tsmiZoom4"
        '
        'tsmiZoom5
        '
        Me.tsmiZoom5.Name = "tsmiZoom5"
        Me.tsmiZoom5.Size = New System.Drawing.Size(136, 22)
        Me.tsmiZoom5.Text = "tsmiZoom5"
        '
        'tsmiZoom6
        '
        Me.tsmiZoom6.Name = "tsmiZoom6"
        Me.tsmiZoom6.Size = New System.Drawing.Size(136, 22)
        Me.tsmiZoom6.Text = "tsmiZoom6"
        '
        'tsmiZoom7
        '
        Me.tsmiZoom7.Name = "tsmiZoom7"
        Me.tsmiZoom7.Size = New System.Drawing.Size(136, 22)
        Me.tsmiZoom7.Text = "tsmiZoom7"
        '
        'tsmiZoom8
        '
        Me.tsmiZoom8.Name = "tsmiZoom8"
        Me.tsmiZoom8.Size = New System.Drawing.Size(136, 22)
        Me.tsmiZoom8.Text = "tsmiZoom8"
        '
        'tss3
        '
        Me.tss3.Name = "tss3"
        Me.tss3.Size = New System.Drawing.Size(6, 25)
        '
        'tslCurrentPage
        '
        Me.tslCurrentPage.Name = "tslCurrentPage"
        Me.tslCurrentPage.Size = New System.Drawing.Size(79, 22)
        Me.tslCurrentPage.Text = "tslCurrentPage"
        '
        'pReport
        '
        Me.pReport.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pReport.Controls.Add(Me.crvReport)
        Me.pReport.Location = New System.Drawing.Point(0, 28)
        Me.pReport.Name = "pReport"
        Me.pReport.Size = New System.Drawing.Size(594, 422)
        Me.pReport.TabIndex = 1
        '
        'crvReport
        '
        Me.crvReport.ActiveViewIndex = -1
        Me.crvReport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.crvReport.Location = New System.Drawing.Point(2, 2)
        Me.crvReport.Name = "crvReport"
        Me.crvReport.SelectionFormula = ""
        Me.crvReport.Size = New System.Drawing.Size(587, 415)
        Me.crvReport.TabIndex = 2
        Me.crvReport.ViewTimeSelectionFormula = ""
        '
        'ssReport
        '
        Me.ssReport.Location = New System.Drawing.Point(0, 453)
        Me.ssReport.Name = "ssReport"
        Me.ssReport.Size = New System.Drawing.Size(594, 22)
        Me.ssReport.TabIndex = 3
        Me.ssReport.Text = "ssReport"
        '
        'frmReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 475)
        Me.Controls.Add(Me.pReport)
        Me.Controls.Add(Me.ssReport)
        Me.Controls.Add(Me.tsReport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmReport"
        Me.Text = "frmReport"
        Me.tsReport.ResumeLayout(False)
        Me.tsReport.PerformLayout()
        Me.pReport.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsReport As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents tss1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbFirstPage As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPreviousPage As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNextPage As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLastPage As System.Windows.Forms.ToolStripButton
    Friend WithEvents tss2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssbZoom As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsmiZoom1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoom2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoom3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoom4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoom5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoom6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoom7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoom8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tss3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslCurrentPage As System.Windows.Forms.ToolStripLabel
    Friend WithEvents pReport As System.Windows.Forms.Panel
    Friend WithEvents crvReport As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents ssReport As System.Windows.Forms.StatusStrip
End Class
