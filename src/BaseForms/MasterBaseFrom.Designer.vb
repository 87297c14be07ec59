Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MasterBaseFrom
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
        Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MasterBaseFrom))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BaseBtnPanel = New System.Windows.Forms.Panel
        Me.ButtonExit = New System.Windows.Forms.Button
        Me.ButtonRecordCancel = New System.Windows.Forms.Button
        Me.ButtonPrint = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonSaveAndExit = New System.Windows.Forms.Button
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.ButtonDelete = New System.Windows.Forms.Button
        Me.ButtonEdit = New System.Windows.Forms.Button
        Me.ButtonAdd = New System.Windows.Forms.Button
        Me.BaseStatusbar = New System.Windows.Forms.StatusStrip
        Me.BaseBtnPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Ivory
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(731, 359)
        Me.Panel1.TabIndex = 1
        '
        'BaseBtnPanel
        '
        Me.BaseBtnPanel.BackColor = System.Drawing.Color.AliceBlue
        Me.BaseBtnPanel.BackgroundImage = CType(Resources.GetObject("BaseBtnPanel.BackgroundImage"), System.Drawing.Image)
        Me.BaseBtnPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BaseBtnPanel.Controls.Add(Me.ButtonExit)
        Me.BaseBtnPanel.Controls.Add(Me.ButtonRecordCancel)
        Me.BaseBtnPanel.Controls.Add(Me.ButtonPrint)
        Me.BaseBtnPanel.Controls.Add(Me.ButtonCancel)
        Me.BaseBtnPanel.Controls.Add(Me.ButtonSaveAndExit)
        Me.BaseBtnPanel.Controls.Add(Me.ButtonOk)
        Me.BaseBtnPanel.Controls.Add(Me.ButtonDelete)
        Me.BaseBtnPanel.Controls.Add(Me.ButtonEdit)
        Me.BaseBtnPanel.Controls.Add(Me.ButtonAdd)
        Me.BaseBtnPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.BaseBtnPanel.ForeColor = System.Drawing.Color.White
        Me.BaseBtnPanel.Location = New System.Drawing.Point(0, 0)
        Me.BaseBtnPanel.Name = "BaseBtnPanel"
        Me.BaseBtnPanel.Size = New System.Drawing.Size(732, 30)
        Me.BaseBtnPanel.TabIndex = 0
        '
        'ButtonExit
        '
        Me.ButtonExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonExit.BackColor = System.Drawing.Color.Transparent
        Me.ButtonExit.FlatAppearance.BorderColor = System.Drawing.Color.AliceBlue
        Me.ButtonExit.FlatAppearance.BorderSize = 0
        Me.ButtonExit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrange
        Me.ButtonExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonExit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonExit.Location = New System.Drawing.Point(666, 4)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(62, 23)
        Me.ButtonExit.TabIndex = 7
        Me.ButtonExit.Tag = "True"
        Me.ButtonExit.Text = "E&xit"
        Me.ButtonExit.UseVisualStyleBackColor = False
        Me.ButtonExit.Visible = False
        '
        'ButtonRecordCancel
        '
        Me.ButtonRecordCancel.BackColor = System.Drawing.Color.Transparent
        Me.ButtonRecordCancel.FlatAppearance.BorderColor = System.Drawing.Color.AliceBlue
        Me.ButtonRecordCancel.FlatAppearance.BorderSize = 0
        Me.ButtonRecordCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrange
        Me.ButtonRecordCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonRecordCancel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonRecordCancel.Location = New System.Drawing.Point(458, 3)
        Me.ButtonRecordCancel.Name = "ButtonRecordCancel"
        Me.ButtonRecordCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonRecordCancel.TabIndex = 6
        Me.ButtonRecordCancel.Tag = "False"
        Me.ButtonRecordCancel.Text = "&Cancel"
        Me.ButtonRecordCancel.UseVisualStyleBackColor = False
        Me.ButtonRecordCancel.Visible = False
        '
        'ButtonPrint
        '
        Me.ButtonPrint.BackColor = System.Drawing.Color.Transparent
        Me.ButtonPrint.FlatAppearance.BorderColor = System.Drawing.Color.AliceBlue
        Me.ButtonPrint.FlatAppearance.BorderSize = 0
        Me.ButtonPrint.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrange
        Me.ButtonPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonPrint.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonPrint.Location = New System.Drawing.Point(395, 3)
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.Size = New System.Drawing.Size(65, 23)
        Me.ButtonPrint.TabIndex = 5
        Me.ButtonPrint.Tag = "False"
        Me.ButtonPrint.Text = "&Print"
        Me.ButtonPrint.UseVisualStyleBackColor = False
        Me.ButtonPrint.Visible = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.Color.Transparent
        Me.ButtonCancel.FlatAppearance.BorderColor = System.Drawing.Color.AliceBlue
        Me.ButtonCancel.FlatAppearance.BorderSize = 0
        Me.ButtonCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrange
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCancel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCancel.Location = New System.Drawing.Point(348, 3)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(53, 23)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Tag = "True"
        Me.ButtonCancel.Text = "&Quit"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        Me.ButtonCancel.Visible = False
        '
        'ButtonSaveAndExit
        '
        Me.ButtonSaveAndExit.BackColor = System.Drawing.Color.Transparent
        Me.ButtonSaveAndExit.FlatAppearance.BorderColor = System.Drawing.Color.AliceBlue
        Me.ButtonSaveAndExit.FlatAppearance.BorderSize = 0
        Me.ButtonSaveAndExit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrange
        Me.ButtonSaveAndExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonSaveAndExit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSaveAndExit.Location = New System.Drawing.Point(250, 3)
        Me.ButtonSaveAndExit.Name = "ButtonSaveAndExit"
        Me.ButtonSaveAndExit.Size = New System.Drawing.Size(99, 23)
        Me.ButtonSaveAndExit.TabIndex = 8
        Me.ButtonSaveAndExit.Tag = "True"
        Me.ButtonSaveAndExit.Text = "Save&&Exi&t"
        Me.ButtonSaveAndExit.UseVisualStyleBackColor = False
        Me.ButtonSaveAndExit.Visible = False
        '
        'ButtonOk
        '
        Me.ButtonOk.BackColor = System.Drawing.Color.Transparent
        Me.ButtonOk.FlatAppearance.BorderColor = System.Drawing.Color.AliceBlue
        Me.ButtonOk.FlatAppearance.BorderSize = 0
        Me.ButtonOk.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrange
        Me.ButtonOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOk.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonOk.Location = New System.Drawing.Point(187, 3)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(65, 23)
        Me.ButtonOk.TabIndex = 3
        Me.ButtonOk.Tag = "True"
        Me.ButtonOk.Text = "&Save"
        Me.ButtonOk.UseVisualStyleBackColor = False
        '
        'ButtonDelete
        '
        Me.ButtonDelete.BackColor = System.Drawing.Color.Transparent
        Me.ButtonDelete.FlatAppearance.BorderColor = System.Drawing.Color.AliceBlue
        Me.ButtonDelete.FlatAppearance.BorderSize = 0
        Me.ButtonDelete.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrange
        Me.ButtonDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDelete.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDelete.Location = New System.Drawing.Point(124, 3)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(65, 23)
        Me.ButtonDelete.TabIndex = 2
        Me.ButtonDelete.Tag = "True"
        Me.ButtonDelete.Text = "&Delete"
        Me.ButtonDelete.UseVisualStyleBackColor = False
        '
        'ButtonEdit
        '
        Me.ButtonEdit.BackColor = System.Drawing.Color.Transparent
        Me.ButtonEdit.FlatAppearance.BorderColor = System.Drawing.Color.AliceBlue
        Me.ButtonEdit.FlatAppearance.BorderSize = 0
        Me.ButtonEdit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrange
        Me.ButtonEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonEdit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonEdit.Location = New System.Drawing.Point(61, 3)
        Me.ButtonEdit.Name = "ButtonEdit"
        Me.ButtonEdit.Size = New System.Drawing.Size(65, 23)
        Me.ButtonEdit.TabIndex = 1
        Me.ButtonEdit.Tag = "True"
        Me.ButtonEdit.Text = "&Edit"
        Me.ButtonEdit.UseVisualStyleBackColor = False
        '
        'ButtonAdd
        '
        Me.ButtonAdd.BackColor = System.Drawing.Color.Transparent
        Me.ButtonAdd.FlatAppearance.BorderColor = System.Drawing.Color.AliceBlue
        Me.ButtonAdd.FlatAppearance.BorderSize = 0
        Me.ButtonAdd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrange
        Me.ButtonAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAdd.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAdd.Location = New System.Drawing.Point(3, 3)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(60, 23)
        Me.ButtonAdd.TabIndex = 0
        Me.ButtonAdd.Tag = "True"
        Me.ButtonAdd.Text = "&Add"
        Me.ButtonAdd.UseVisualStyleBackColor = False
        '
        'BaseStatusbar
        '
        Me.BaseStatusbar.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BaseStatusbar.Location = New System.Drawing.Point(0, 389)
        Me.BaseStatusbar.Name = "BaseStatusbar"
        Me.BaseStatusbar.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.BaseStatusbar.Size = New System.Drawing.Size(732, 22)
        Me.BaseStatusbar.TabIndex = 2
        Me.BaseStatusbar.Text = "BaseStatusbar"
        '
        'MasterBaseFrom
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(732, 411)
        Me.Controls.Add(Me.BaseStatusbar)
        Me.Controls.Add(Me.BaseBtnPanel)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(Resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "MasterBaseFrom"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Master"
        Me.BaseBtnPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents ButtonCancel As System.Windows.Forms.Button
    Public WithEvents ButtonSaveAndExit As System.Windows.Forms.Button
    Public WithEvents ButtonOk As System.Windows.Forms.Button
    Public WithEvents ButtonDelete As System.Windows.Forms.Button
    Public WithEvents ButtonEdit As System.Windows.Forms.Button
    Public WithEvents ButtonAdd As System.Windows.Forms.Button
    Public WithEvents ButtonExit As System.Windows.Forms.Button
    Public WithEvents ButtonRecordCancel As System.Windows.Forms.Button
    Public WithEvents ButtonPrint As System.Windows.Forms.Button
    Public WithEvents BaseBtnPanel As System.Windows.Forms.Panel
    Public WithEvents BaseStatusbar As System.Windows.Forms.StatusStrip

End Class
End Namespace
