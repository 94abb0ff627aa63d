<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TorlaTor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TorlaTor))
        Me.gbList = New System.Windows.Forms.GroupBox()
        Me.tsBots = New System.Windows.Forms.ToolStrip()
        Me.tsbOpenReplace = New System.Windows.Forms.ToolStripButton()
        Me.tsbOpenAdd = New System.Windows.Forms.ToolStripButton()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbAdd = New System.Windows.Forms.ToolStripButton()
        Me.tstxtAdd = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton()
        Me.lstList = New System.Windows.Forms.ListBox()
        Me.gbList.SuspendLayout()
        Me.tsBots.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbList
        '
        Me.gbList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gbList.BackColor = System.Drawing.Color.Transparent
        Me.gbList.Controls.Add(Me.tsBots)
        Me.gbList.Controls.Add(Me.lstList)
        Me.gbList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbList.ForeColor = System.Drawing.Color.Crimson
        Me.gbList.Location = New System.Drawing.Point(14, 3)
        Me.gbList.Name = "gbList"
        Me.gbList.Size = New System.Drawing.Size(204, 128)
        Me.gbList.TabIndex = 55
        Me.gbList.TabStop = False
        Me.gbList.Text = "List"
        '
        'tsBots
        '
        Me.tsBots.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tsBots.Dock = System.Windows.Forms.DockStyle.None
        Me.tsBots.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsBots.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbOpenReplace, Me.tsbOpenAdd, Me.tsbSave, Me.tsbAdd, Me.tstxtAdd, Me.tsbDelete})
        Me.tsBots.Location = New System.Drawing.Point(3, 100)
        Me.tsBots.Name = "tsBots"
        Me.tsBots.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tsBots.Size = New System.Drawing.Size(200, 25)
        Me.tsBots.TabIndex = 56
        Me.tsBots.Text = "ToolStrip1"
        '
        'tsbOpenReplace
        '
        Me.tsbOpenReplace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpenReplace.Image = CType(resources.GetObject("tsbOpenReplace.Image"), System.Drawing.Image)
        Me.tsbOpenReplace.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpenReplace.Name = "tsbOpenReplace"
        Me.tsbOpenReplace.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpenReplace.Text = "ToolStripButton8"
        Me.tsbOpenReplace.ToolTipText = "Open a list and then replace the existing items"
        '
        'tsbOpenAdd
        '
        Me.tsbOpenAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpenAdd.Image = CType(resources.GetObject("tsbOpenAdd.Image"), System.Drawing.Image)
        Me.tsbOpenAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpenAdd.Name = "tsbOpenAdd"
        Me.tsbOpenAdd.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpenAdd.Text = "ToolStripButton1"
        Me.tsbOpenAdd.ToolTipText = "Open a list and then add to the existing items"
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbSave.Text = "ToolStripButton2"
        Me.tsbSave.ToolTipText = "Save the current list"
        '
        'tsbAdd
        '
        Me.tsbAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAdd.Image = CType(resources.GetObject("tsbAdd.Image"), System.Drawing.Image)
        Me.tsbAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAdd.Name = "tsbAdd"
        Me.tsbAdd.Size = New System.Drawing.Size(23, 22)
        Me.tsbAdd.Text = "ToolStripButton3"
        Me.tsbAdd.ToolTipText = "Add specified item to the current list"
        '
        'tstxtAdd
        '
        Me.tstxtAdd.TextBox.MinimumSize = New System.Drawing.Size(80, 0)
        Me.tstxtAdd.Name = "tstxtAdd"
        Me.tstxtAdd.Size = New System.Drawing.Size(80, 25)
        Me.tstxtAdd.ToolTipText = "Item to add"
        '
        'tsbDelete
        '
        Me.tsbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDelete.Image = CType(resources.GetObject("tsbDelete.Image"), System.Drawing.Image)
        Me.tsbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelete.Name = "tsbDelete"
        Me.tsbDelete.Size = New System.Drawing.Size(23, 22)
        Me.tsbDelete.Text = "ToolStripButton4"
        Me.tsbDelete.ToolTipText = "Delete the currently selected item"
        '
        'lstList
        '
        Me.lstList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstList.Location = New System.Drawing.Point(6, 16)
        Me.lstList.Name = "lstList"
        Me.lstList.Size = New System.Drawing.Size(192, 82)
        Me.lstList.TabIndex = 23
        '
        'TorlaTor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.gbList)
        Me.Name = "TorlaTor"
        Me.Size = New System.Drawing.Size(233, 134)
        Me.gbList.ResumeLayout(False)
        Me.gbList.PerformLayout()
        Me.tsBots.ResumeLayout(False)
        Me.tsBots.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbList As System.Windows.Forms.GroupBox
    Friend WithEvents tsBots As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbOpenReplace As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpenAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstxtAdd As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents lstList As System.Windows.Forms.ListBox

End Class
