Namespace HelpComponents
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPop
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPop))
        Me.DataGridX = New System.Windows.Forms.DataGridView
        Me.DataGridSearch = New System.Windows.Forms.DataGridView
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparatorX = New System.Windows.Forms.ToolStripSeparator
        Me.Group1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.cboFields = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ButtonNewMaster = New System.Windows.Forms.ToolStripButton
        Me.ToolOption = New System.Windows.Forms.ToolStripSplitButton
        Me.SingleFieldSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.MultiFieldSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.GlobalSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionGlobal = New System.Windows.Forms.ToolStripSplitButton
        Me.StartsWithToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContainsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitX = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonAbout = New System.Windows.Forms.ToolStripButton
        Me.PreviousX = New System.Windows.Forms.ToolStripButton
        Me.NextX = New System.Windows.Forms.ToolStripButton
        Me.Accept = New System.Windows.Forms.ToolStripButton
        CType(Me.DataGridX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridX
        '
        Me.DataGridX.AllowUserToAddRows = False
        Me.DataGridX.AllowUserToDeleteRows = False
        Me.DataGridX.AllowUserToResizeColumns = False
        Me.DataGridX.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.RoyalBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.White
        Me.DataGridX.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridX.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DataGridX.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridX.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridX.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridX.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.RoyalBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridX.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridX.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridX.GridColor = System.Drawing.SystemColors.Control
        Me.DataGridX.Location = New System.Drawing.Point(0, 0)
        Me.DataGridX.Name = "DataGridX"
        Me.DataGridX.ReadOnly = True
        Me.DataGridX.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridX.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridX.RowHeadersVisible = False
        Me.DataGridX.RowHeadersWidth = 20
        Me.DataGridX.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridX.RowTemplate.Height = 25
        Me.DataGridX.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridX.Size = New System.Drawing.Size(654, 274)
        Me.DataGridX.TabIndex = 4
        '
        'DataGridSearch
        '
        Me.DataGridSearch.AllowUserToAddRows = False
        Me.DataGridSearch.AllowUserToDeleteRows = False
        Me.DataGridSearch.AllowUserToResizeColumns = False
        Me.DataGridSearch.AllowUserToResizeRows = False
        Me.DataGridSearch.BackgroundColor = System.Drawing.Color.White
        Me.DataGridSearch.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGridSearch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.CornflowerBlue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridSearch.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridSearch.GridColor = System.Drawing.SystemColors.Control
        Me.DataGridSearch.Location = New System.Drawing.Point(323, 49)
        Me.DataGridSearch.MultiSelect = False
        Me.DataGridSearch.Name = "DataGridSearch"
        Me.DataGridSearch.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGridSearch.RowHeadersVisible = False
        Me.DataGridSearch.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.DataGridSearch.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridSearch.RowTemplate.Height = 25
        Me.DataGridSearch.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridSearch.Size = New System.Drawing.Size(167, 85)
        Me.DataGridSearch.TabIndex = 5
        Me.DataGridSearch.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator1.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator5.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButtonNewMaster, Me.ToolStripSeparator2, Me.ToolOption, Me.ToolStripSeparator6, Me.OptionGlobal, Me.ToolStripSeparator1, Me.ExitX, Me.ToolStripButtonAbout, Me.ToolStripSeparator3, Me.PreviousX, Me.ToolStripSeparator4, Me.NextX, Me.ToolStripSeparator5, Me.Accept, Me.ToolStripSeparatorX})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(654, 25)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator2.Visible = False
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator6.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator4.Visible = False
        '
        'ToolStripSeparatorX
        '
        Me.ToolStripSeparatorX.Name = "ToolStripSeparatorX"
        Me.ToolStripSeparatorX.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparatorX.Visible = False
        '
        'Group1
        '
        Me.Group1.BackColor = System.Drawing.Color.Transparent
        Me.Group1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Group1.Controls.Add(Me.Label1)
        Me.Group1.Controls.Add(Me.txtSearch)
        Me.Group1.Controls.Add(Me.cboFields)
        Me.Group1.Controls.Add(Me.DataGridSearch)
        Me.Group1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Group1.Location = New System.Drawing.Point(0, 274)
        Me.Group1.Name = "Group1"
        Me.Group1.Size = New System.Drawing.Size(654, 22)
        Me.Group1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label1.Location = New System.Drawing.Point(10, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 20)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "&Search"
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.BackColor = System.Drawing.Color.White
        Me.txtSearch.Location = New System.Drawing.Point(67, 0)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(587, 20)
        Me.txtSearch.TabIndex = 14
        '
        'cboFields
        '
        Me.cboFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFields.FormattingEnabled = True
        Me.cboFields.Location = New System.Drawing.Point(96, 49)
        Me.cboFields.Name = "cboFields"
        Me.cboFields.Size = New System.Drawing.Size(221, 21)
        Me.cboFields.TabIndex = 15
        Me.cboFields.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.DataGridX)
        Me.Panel1.Controls.Add(Me.Group1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(654, 296)
        Me.Panel1.TabIndex = 6
        '
        'ButtonNewMaster
        '
        Me.ButtonNewMaster.Enabled = False
        Me.ButtonNewMaster.Image = CType(resources.GetObject("ButtonNewMaster.Image"), System.Drawing.Image)
        Me.ButtonNewMaster.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonNewMaster.Name = "ButtonNewMaster"
        Me.ButtonNewMaster.Size = New System.Drawing.Size(84, 22)
        Me.ButtonNewMaster.Text = "&New Master"
        Me.ButtonNewMaster.Visible = False
        '
        'ToolOption
        '
        Me.ToolOption.BackColor = System.Drawing.Color.GhostWhite
        Me.ToolOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SingleFieldSearch, Me.MultiFieldSearch, Me.GlobalSearch})
        Me.ToolOption.Image = CType(resources.GetObject("ToolOption.Image"), System.Drawing.Image)
        Me.ToolOption.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolOption.Name = "ToolOption"
        Me.ToolOption.Size = New System.Drawing.Size(128, 22)
        Me.ToolOption.Text = "Single Field Search"
        Me.ToolOption.Visible = False
        '
        'SingleFieldSearch
        '
        Me.SingleFieldSearch.Image = CType(resources.GetObject("SingleFieldSearch.Image"), System.Drawing.Image)
        Me.SingleFieldSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SingleFieldSearch.Name = "SingleFieldSearch"
        Me.SingleFieldSearch.Size = New System.Drawing.Size(174, 22)
        Me.SingleFieldSearch.Text = "Single Field Search"
        '
        'MultiFieldSearch
        '
        Me.MultiFieldSearch.Image = CType(resources.GetObject("MultiFieldSearch.Image"), System.Drawing.Image)
        Me.MultiFieldSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MultiFieldSearch.Name = "MultiFieldSearch"
        Me.MultiFieldSearch.Size = New System.Drawing.Size(174, 22)
        Me.MultiFieldSearch.Text = "Multi Field Search"
        '
        'GlobalSearch
        '
        Me.GlobalSearch.Image = CType(resources.GetObject("GlobalSearch.Image"), System.Drawing.Image)
        Me.GlobalSearch.Name = "GlobalSearch"
        Me.GlobalSearch.Size = New System.Drawing.Size(174, 22)
        Me.GlobalSearch.Text = "Global Search"
        '
        'OptionGlobal
        '
        Me.OptionGlobal.BackColor = System.Drawing.Color.GhostWhite
        Me.OptionGlobal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartsWithToolStripMenuItem, Me.ContainsToolStripMenuItem})
        Me.OptionGlobal.Image = CType(resources.GetObject("OptionGlobal.Image"), System.Drawing.Image)
        Me.OptionGlobal.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OptionGlobal.Name = "OptionGlobal"
        Me.OptionGlobal.Size = New System.Drawing.Size(93, 22)
        Me.OptionGlobal.Text = "Starts With"
        Me.OptionGlobal.Visible = False
        '
        'StartsWithToolStripMenuItem
        '
        Me.StartsWithToolStripMenuItem.Image = CType(resources.GetObject("StartsWithToolStripMenuItem.Image"), System.Drawing.Image)
        Me.StartsWithToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StartsWithToolStripMenuItem.Name = "StartsWithToolStripMenuItem"
        Me.StartsWithToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.StartsWithToolStripMenuItem.Text = "Starts With"
        '
        'ContainsToolStripMenuItem
        '
        Me.ContainsToolStripMenuItem.Image = CType(resources.GetObject("ContainsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ContainsToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ContainsToolStripMenuItem.Name = "ContainsToolStripMenuItem"
        Me.ContainsToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.ContainsToolStripMenuItem.Text = "Contains"
        '
        'ExitX
        '
        Me.ExitX.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ExitX.Image = CType(resources.GetObject("ExitX.Image"), System.Drawing.Image)
        Me.ExitX.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ExitX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExitX.Name = "ExitX"
        Me.ExitX.Size = New System.Drawing.Size(45, 22)
        Me.ExitX.Text = "E&xit"
        '
        'ToolStripButtonAbout
        '
        Me.ToolStripButtonAbout.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAbout.Image = CType(resources.GetObject("ToolStripButtonAbout.Image"), System.Drawing.Image)
        Me.ToolStripButtonAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAbout.Name = "ToolStripButtonAbout"
        Me.ToolStripButtonAbout.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonAbout.Text = "About"
        Me.ToolStripButtonAbout.Visible = False
        '
        'PreviousX
        '
        Me.PreviousX.Image = CType(resources.GetObject("PreviousX.Image"), System.Drawing.Image)
        Me.PreviousX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PreviousX.Name = "PreviousX"
        Me.PreviousX.Size = New System.Drawing.Size(68, 22)
        Me.PreviousX.Text = "&Previous"
        Me.PreviousX.Visible = False
        '
        'NextX
        '
        Me.NextX.Image = CType(resources.GetObject("NextX.Image"), System.Drawing.Image)
        Me.NextX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextX.Name = "NextX"
        Me.NextX.Size = New System.Drawing.Size(50, 22)
        Me.NextX.Text = "&Next"
        Me.NextX.Visible = False
        '
        'Accept
        '
        Me.Accept.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Accept.Image = CType(resources.GetObject("Accept.Image"), System.Drawing.Image)
        Me.Accept.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Accept.Name = "Accept"
        Me.Accept.Size = New System.Drawing.Size(23, 22)
        '
        'frmPop
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Red
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(654, 296)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(630, 200)
        Me.Name = "frmPop"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "POP UP"
        CType(Me.DataGridX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridX As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridSearch As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitX As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PreviousX As System.Windows.Forms.ToolStripButton
    Friend WithEvents NextX As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Group1 As System.Windows.Forms.Panel
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents cboFields As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonAbout As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolOption As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents SingleFieldSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MultiFieldSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionGlobal As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents StartsWithToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContainsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Accept As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ButtonNewMaster As System.Windows.Forms.ToolStripButton
    Friend WithEvents GlobalSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStripSeparatorX As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
