<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NextImageViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NextImageViewer))
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton
        Me.tsbRemove = New System.Windows.Forms.ToolStripButton
        Me.tsbSave = New System.Windows.Forms.ToolStripButton
        Me.cbxImgExtension = New System.Windows.Forms.ToolStripComboBox
        Me.tspNevigate = New System.Windows.Forms.ToolStrip
        Me.lblFileName = New System.Windows.Forms.Label
        Me.pnlLabel = New System.Windows.Forms.Panel
        Me.pnlImage = New System.Windows.Forms.Panel
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ImageViewer = New xImageViewer.xImageViewer.ImageViewer
        Me.tspNevigate.SuspendLayout()
        Me.pnlLabel.SuspendLayout()
        Me.pnlImage.SuspendLayout()
        Me.SuspendLayout()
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
        'cbxImgExtension
        '
        Me.cbxImgExtension.AutoSize = False
        Me.cbxImgExtension.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxImgExtension.Name = "cbxImgExtension"
        Me.cbxImgExtension.Size = New System.Drawing.Size(45, 23)
        '
        'tspNevigate
        '
        Me.tspNevigate.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tspNevigate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbOpen, Me.tsbRemove, Me.tsbSave, Me.cbxImgExtension})
        Me.tspNevigate.Location = New System.Drawing.Point(0, 0)
        Me.tspNevigate.Name = "tspNevigate"
        Me.tspNevigate.Size = New System.Drawing.Size(182, 25)
        Me.tspNevigate.TabIndex = 2
        '
        'lblFileName
        '
        Me.lblFileName.BackColor = System.Drawing.SystemColors.Control
        Me.lblFileName.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFileName.Location = New System.Drawing.Point(0, 0)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(180, 19)
        Me.lblFileName.TabIndex = 9
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlLabel
        '
        Me.pnlLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlLabel.Controls.Add(Me.lblFileName)
        Me.pnlLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlLabel.Location = New System.Drawing.Point(0, 138)
        Me.pnlLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlLabel.Name = "pnlLabel"
        Me.pnlLabel.Size = New System.Drawing.Size(182, 21)
        Me.pnlLabel.TabIndex = 4
        '
        'pnlImage
        '
        Me.pnlImage.Controls.Add(Me.ImageViewer)
        Me.pnlImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlImage.Location = New System.Drawing.Point(0, 25)
        Me.pnlImage.Name = "pnlImage"
        Me.pnlImage.Size = New System.Drawing.Size(182, 113)
        Me.pnlImage.TabIndex = 5
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ImageViewer
        '
        Me.ImageViewer.BackColor = System.Drawing.SystemColors.Control
        Me.ImageViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageViewer.ForeColor = System.Drawing.SystemColors.Window
        Me.ImageViewer.Image = Nothing
        Me.ImageViewer.ImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImageViewer.Location = New System.Drawing.Point(0, 0)
        Me.ImageViewer.Name = "ImageViewer"
        Me.ImageViewer.Size = New System.Drawing.Size(182, 113)
        Me.ImageViewer.TabIndex = 0
        '
        'NextImageViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pnlImage)
        Me.Controls.Add(Me.pnlLabel)
        Me.Controls.Add(Me.tspNevigate)
        Me.Name = "NextImageViewer"
        Me.Size = New System.Drawing.Size(182, 159)
        Me.tspNevigate.ResumeLayout(False)
        Me.tspNevigate.PerformLayout()
        Me.pnlLabel.ResumeLayout(False)
        Me.pnlImage.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRemove As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Public WithEvents cbxImgExtension As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tspNevigate As System.Windows.Forms.ToolStrip
    Friend WithEvents pnlLabel As System.Windows.Forms.Panel
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    Public WithEvents lblFileName As System.Windows.Forms.Label
    Public WithEvents ImageViewer As xImageViewer.xImageViewer.ImageViewer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

End Class
