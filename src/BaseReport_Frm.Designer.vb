<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseReport_Frm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BaseReport_Frm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ButtonCancel = New System.Windows.Forms.ToolStripButton()
        Me.ButtonShow = New System.Windows.Forms.ToolStripButton()
        Me.Panel0 = New System.Windows.Forms.Panel()
        Me.lblPrintType = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.XComboProject = New TaltaTra.FormControls.XCombo()
        Me.XComboBranch = New TaltaTra.FormControls.XCombo()
        Me.radioSelectedBranch = New System.Windows.Forms.RadioButton()
        Me.radioAllBranch = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.dtpToDate = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel0.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButtonCancel, Me.ButtonShow})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(455, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ButtonCancel.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.ButtonCancel.Image = CType(resources.GetObject("ButtonCancel.Image"), System.Drawing.Image)
        Me.ButtonCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(77, 22)
        Me.ButtonCancel.Text = "&Cancel"
        '
        'ButtonShow
        '
        Me.ButtonShow.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ButtonShow.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.ButtonShow.Image = CType(resources.GetObject("ButtonShow.Image"), System.Drawing.Image)
        Me.ButtonShow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonShow.Name = "ButtonShow"
        Me.ButtonShow.Size = New System.Drawing.Size(79, 22)
        Me.ButtonShow.Text = "&Display"
        '
        'Panel0
        '
        Me.Panel0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel0.Controls.Add(Me.lblPrintType)
        Me.Panel0.Controls.Add(Me.Label1)
        Me.Panel0.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel0.Location = New System.Drawing.Point(-2, 25)
        Me.Panel0.Name = "Panel0"
        Me.Panel0.Size = New System.Drawing.Size(728, 42)
        Me.Panel0.TabIndex = 1
        '
        'lblPrintType
        '
        Me.lblPrintType.AutoSize = True
        Me.lblPrintType.Location = New System.Drawing.Point(109, 10)
        Me.lblPrintType.Name = "lblPrintType"
        Me.lblPrintType.Size = New System.Drawing.Size(80, 17)
        Me.lblPrintType.TabIndex = 1
        Me.lblPrintType.Text = "Landscape"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Printer Type"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Ivory
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(-1, 69)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(468, 143)
        Me.Panel1.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.XComboProject)
        Me.Panel3.Controls.Add(Me.XComboBranch)
        Me.Panel3.Controls.Add(Me.radioSelectedBranch)
        Me.Panel3.Controls.Add(Me.radioAllBranch)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Location = New System.Drawing.Point(209, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(235, 107)
        Me.Panel3.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 58)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 17)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Project"
        '
        'XComboProject
        '
        Me.XComboProject.ButtonBackColor = System.Drawing.Color.Ivory
        Me.XComboProject.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XComboProject.Location = New System.Drawing.Point(18, 78)
        Me.XComboProject.Name = "XComboProject"
        Me.XComboProject.RefreshButton = True
        Me.XComboProject.Size = New System.Drawing.Size(198, 22)
        Me.XComboProject.TabIndex = 6
        '
        'XComboBranch
        '
        Me.XComboBranch.ButtonBackColor = System.Drawing.Color.Ivory
        Me.XComboBranch.Enabled = False
        Me.XComboBranch.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XComboBranch.Location = New System.Drawing.Point(18, 33)
        Me.XComboBranch.Name = "XComboBranch"
        Me.XComboBranch.RefreshButton = True
        Me.XComboBranch.Size = New System.Drawing.Size(198, 22)
        Me.XComboBranch.TabIndex = 5
        '
        'radioSelectedBranch
        '
        Me.radioSelectedBranch.AutoSize = True
        Me.radioSelectedBranch.Location = New System.Drawing.Point(133, 8)
        Me.radioSelectedBranch.Name = "radioSelectedBranch"
        Me.radioSelectedBranch.Size = New System.Drawing.Size(83, 21)
        Me.radioSelectedBranch.TabIndex = 4
        Me.radioSelectedBranch.TabStop = True
        Me.radioSelectedBranch.Text = "Selected"
        Me.radioSelectedBranch.UseVisualStyleBackColor = True
        '
        'radioAllBranch
        '
        Me.radioAllBranch.AutoSize = True
        Me.radioAllBranch.Checked = True
        Me.radioAllBranch.Location = New System.Drawing.Point(76, 8)
        Me.radioAllBranch.Name = "radioAllBranch"
        Me.radioAllBranch.Size = New System.Drawing.Size(41, 21)
        Me.radioAllBranch.TabIndex = 3
        Me.radioAllBranch.TabStop = True
        Me.radioAllBranch.Text = "All"
        Me.radioAllBranch.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 17)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Branch"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.dtpToDate)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.dtpFromDate)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(3, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(200, 108)
        Me.Panel2.TabIndex = 0
        '
        'dtpToDate
        '
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpToDate.Location = New System.Drawing.Point(63, 74)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(117, 24)
        Me.dtpToDate.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 17)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To"
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.Location = New System.Drawing.Point(62, 40)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(117, 24)
        Me.dtpFromDate.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "From"
        '
        'BaseReport_Frm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SkyBlue
        Me.ClientSize = New System.Drawing.Size(455, 263)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel0)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BaseReport_Frm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BaseReport_Frm"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel0.ResumeLayout(False)
        Me.Panel0.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ButtonShow As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonCancel As System.Windows.Forms.ToolStripButton
    Public WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents lblPrintType As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents dtpFromDate As System.Windows.Forms.DateTimePicker
    Public WithEvents dtpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents radioAllBranch As System.Windows.Forms.RadioButton
    Public WithEvents XComboBranch As TaltaTra.FormControls.XCombo
    Public WithEvents radioSelectedBranch As System.Windows.Forms.RadioButton
    Public WithEvents XComboProject As TaltaTra.FormControls.XCombo
End Class
