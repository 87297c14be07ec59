<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NextImageBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NextImageBox))
        Me.tspNevigate = New System.Windows.Forms.ToolStrip
        Me.cbxImgExtension = New System.Windows.Forms.ToolStripComboBox
        Me.gbxImage = New System.Windows.Forms.GroupBox
        Me.lblFileName = New System.Windows.Forms.Label
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton
        Me.tsbRemove = New System.Windows.Forms.ToolStripButton
        Me.tsbSave = New System.Windows.Forms.ToolStripButton
        Me.ImageBox = New xImageBox.xImageBox.ImageBox
        Me.ImageBox1 = New xImageBox.xImageBox.ImageBox
        Me.tspNevigate.SuspendLayout()
        Me.gbxImage.SuspendLayout()
        Me.SuspendLayout()
        '
        'tspNevigate
        '
        Me.tspNevigate.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tspNevigate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbOpen, Me.tsbRemove, Me.tsbSave, Me.cbxImgExtension})
        Me.tspNevigate.Location = New System.Drawing.Point(0, 0)
        Me.tspNevigate.Name = "tspNevigate"
        Me.tspNevigate.Size = New System.Drawing.Size(174, 25)
        Me.tspNevigate.TabIndex = 1
        '
        'cbxImgExtension
        '
        Me.cbxImgExtension.AutoSize = False
        Me.cbxImgExtension.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxImgExtension.Name = "cbxImgExtension"
        Me.cbxImgExtension.Size = New System.Drawing.Size(45, 21)
        '
        'gbxImage
        '
        Me.gbxImage.Controls.Add(Me.ImageBox)
        Me.gbxImage.Controls.Add(Me.lblFileName)
        Me.gbxImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxImage.Location = New System.Drawing.Point(0, 25)
        Me.gbxImage.Margin = New System.Windows.Forms.Padding(0)
        Me.gbxImage.Name = "gbxImage"
        Me.gbxImage.Padding = New System.Windows.Forms.Padding(0)
        Me.gbxImage.Size = New System.Drawing.Size(174, 159)
        Me.gbxImage.TabIndex = 59
        Me.gbxImage.TabStop = False
        '
        'lblFileName
        '
        Me.lblFileName.BackColor = System.Drawing.SystemColors.Control
        Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFileName.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFileName.Location = New System.Drawing.Point(0, 144)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(174, 15)
        Me.lblFileName.TabIndex = 0
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tsbOpen
        '
        Me.tsbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpen.Image = CType(resources.GetObject("tsbOpen.Image"), System.Drawing.Image)
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpen.Text = "&Open"
        '
        'tsbRemove
        '
        Me.tsbRemove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRemove.Image = CType(resources.GetObject("tsbRemove.Image"), System.Drawing.Image)
        Me.tsbRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRemove.Name = "tsbRemove"
        Me.tsbRemove.Size = New System.Drawing.Size(23, 22)
        Me.tsbRemove.Text = "&Remove"
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbSave.Text = "&Save"
        '
        'ImageBox
        '
        Me.ImageBox.AutoScrollMinSize = New System.Drawing.Size(60, 34)
        Me.ImageBox.AutoSize = False
        Me.ImageBox.BackColor = System.Drawing.Color.Gray
        Me.ImageBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageBox.Location = New System.Drawing.Point(0, 13)
        Me.ImageBox.Margin = New System.Windows.Forms.Padding(1)
        Me.ImageBox.Name = "ImageBox"
        Me.ImageBox.SelectionMode = xImageBox.xImageBox.ImageBoxSelectionMode.Rectangle
        Me.ImageBox.Size = New System.Drawing.Size(174, 131)
        Me.ImageBox.TabIndex = 1
        Me.ImageBox.ZoomIncrement = 5
        '
        'ImageBox1
        '
        Me.ImageBox1.AutoScroll = False
        Me.ImageBox1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ImageBox1.AutoSize = False
        Me.ImageBox1.BackColor = System.Drawing.Color.Gray
        Me.ImageBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageBox1.Location = New System.Drawing.Point(0, 13)
        Me.ImageBox1.Name = "ImageBox1"
        Me.ImageBox1.Size = New System.Drawing.Size(174, 131)
        Me.ImageBox1.TabIndex = 1
        Me.ImageBox1.ZoomIncrement = 3
        '
        'NextImageBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.gbxImage)
        Me.Controls.Add(Me.tspNevigate)
        Me.Name = "NextImageBox"
        Me.Size = New System.Drawing.Size(174, 184)
        Me.tspNevigate.ResumeLayout(False)
        Me.tspNevigate.PerformLayout()
        Me.gbxImage.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tspNevigate As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRemove As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents gbxImage As System.Windows.Forms.GroupBox
    Public WithEvents lblFileName As System.Windows.Forms.Label
    Public WithEvents cbxImgExtension As System.Windows.Forms.ToolStripComboBox
    Public WithEvents ImageBox As xImageBox.xImageBox.ImageBox
    Friend WithEvents ImageBox1 As xImageBox.xImageBox.ImageBox

End Class
