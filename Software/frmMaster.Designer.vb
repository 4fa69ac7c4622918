<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaster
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaster))
        Me.tsMaster = New System.Windows.Forms.ToolStrip
        Me.tsbAdd = New System.Windows.Forms.ToolStripButton
        Me.tsbEdit = New System.Windows.Forms.ToolStripButton
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton
        Me.tss1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSave = New System.Windows.Forms.ToolStripButton
        Me.tsbCancel = New System.Windows.Forms.ToolStripButton
        Me.tss2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbMoveFirst = New System.Windows.Forms.ToolStripButton
        Me.tsbMovePrevious = New System.Windows.Forms.ToolStripButton
        Me.tsbMoveNext = New System.Windows.Forms.ToolStripButton
        Me.tsbMoveLast = New System.Windows.Forms.ToolStripButton
        Me.tss3 = New System.Windows.Forms.ToolStripSeparator
        Me.tslCurrentRecord = New System.Windows.Forms.ToolStripLabel
        Me.ssMaster = New System.Windows.Forms.StatusStrip
        Me.tsMaster.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMaster
        '
        Me.tsMaster.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMaster.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAdd, Me.tsbEdit, Me.tsbDelete, Me.tss1, Me.tsbSave, Me.tsbCancel, Me.tss2, Me.tsbMoveFirst, Me.tsbMovePrevious, Me.tsbMoveNext, Me.tsbMoveLast, Me.tss3, Me.tslCurrentRecord})
        Me.tsMaster.Location = New System.Drawing.Point(0, 0)
        Me.tsMaster.Name = "tsMaster"
        Me.tsMaster.Size = New System.Drawing.Size(594, 25)
        Me.tsMaster.TabIndex = 0
        Me.tsMaster.Text = "tsMaster"
        '
        'tsbAdd
        '
        Me.tsbAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbAdd.Image = CType(resources.GetObject("tsbAdd.Image"), System.Drawing.Image)
        Me.tsbAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAdd.Name = "tsbAdd"
        Me.tsbAdd.Size = New System.Drawing.Size(45, 22)
        Me.tsbAdd.Text = "tsbAdd"
        '
        'tsbEdit
        '
        Me.tsbEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbEdit.Image = CType(resources.GetObject("tsbEdit.Image"), System.Drawing.Image)
        Me.tsbEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEdit.Name = "tsbEdit"
        Me.tsbEdit.Size = New System.Drawing.Size(44, 22)
        Me.tsbEdit.Text = "tsbEdit"
        '
        'tsbDelete
        '
        Me.tsbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbDelete.Image = CType(resources.GetObject("tsbDelete.Image"), System.Drawing.Image)
        Me.tsbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelete.Name = "tsbDelete"
        Me.tsbDelete.Size = New System.Drawing.Size(57, 22)
        Me.tsbDelete.Text = "tsbDelete"
        '
        'tss1
        '
        Me.tss1.Name = "tss1"
        Me.tss1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(50, 22)
        Me.tsbSave.Text = "tsbSave"
        '
        'tsbCancel
        '
        Me.tsbCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCancel.Image = CType(resources.GetObject("tsbCancel.Image"), System.Drawing.Image)
        Me.tsbCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCancel.Name = "tsbCancel"
        Me.tsbCancel.Size = New System.Drawing.Size(58, 22)
        Me.tsbCancel.Text = "tsbCancel"
        '
        'tss2
        '
        Me.tss2.Name = "tss2"
        Me.tss2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbMoveFirst
        '
        Me.tsbMoveFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbMoveFirst.Image = CType(resources.GetObject("tsbMoveFirst.Image"), System.Drawing.Image)
        Me.tsbMoveFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMoveFirst.Name = "tsbMoveFirst"
        Me.tsbMoveFirst.Size = New System.Drawing.Size(27, 22)
        Me.tsbMoveFirst.Text = "<<"
        '
        'tsbMovePrevious
        '
        Me.tsbMovePrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbMovePrevious.Image = CType(resources.GetObject("tsbMovePrevious.Image"), System.Drawing.Image)
        Me.tsbMovePrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMovePrevious.Name = "tsbMovePrevious"
        Me.tsbMovePrevious.Size = New System.Drawing.Size(23, 22)
        Me.tsbMovePrevious.Text = "<"
        '
        'tsbMoveNext
        '
        Me.tsbMoveNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbMoveNext.Image = CType(resources.GetObject("tsbMoveNext.Image"), System.Drawing.Image)
        Me.tsbMoveNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMoveNext.Name = "tsbMoveNext"
        Me.tsbMoveNext.Size = New System.Drawing.Size(23, 22)
        Me.tsbMoveNext.Text = ">"
        '
        'tsbMoveLast
        '
        Me.tsbMoveLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbMoveLast.Image = CType(resources.GetObject("tsbMoveLast.Image"), System.Drawing.Image)
        Me.tsbMoveLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMoveLast.Name = "tsbMoveLast"
        Me.tsbMoveLast.Size = New System.Drawing.Size(27, 22)
        Me.tsbMoveLast.Text = ">>"
        '
        'tss3
        '
        Me.tss3.Name = "tss3"
        Me.tss3.Size = New System.Drawing.Size(6, 25)
        '
        'tslCurrentRecord
        '
        Me.tslCurrentRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tslCurrentRecord.Name = "tslCurrentRecord"
        Me.tslCurrentRecord.Size = New System.Drawing.Size(89, 22)
        Me.tslCurrentRecord.Text = "tslCurrentRecord"
        '
        'ssMaster
        '
        Me.ssMaster.Location = New System.Drawing.Point(0, 453)
        Me.ssMaster.Name = "ssMaster"
        Me.ssMaster.Size = New System.Drawing.Size(594, 22)
        Me.ssMaster.TabIndex = 1
        Me.ssMaster.Text = "ssMaster"
        '
        'frmMaster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 475)
        Me.Controls.Add(Me.ssMaster)
        Me.Controls.Add(Me.tsMaster)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMaster"
        Me.Text = "frmMaster"
        Me.tsMaster.ResumeLayout(False)
        Me.tsMaster.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsMaster As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tss1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tss2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbMoveFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbMovePrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbMoveNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbMoveLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents tss3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslCurrentRecord As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ssMaster As System.Windows.Forms.StatusStrip
End Class
