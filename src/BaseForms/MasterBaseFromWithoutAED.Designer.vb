Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MasterBaseFromWithoutAED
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
    Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(MasterBaseFromWithoutAED))
    Me.Panel1 = New System.Windows.Forms.Panel
    Me.BaseBtnPanel = New System.Windows.Forms.Panel
    Me.ButtonExit = New System.Windows.Forms.Button
    Me.ButtonCancel = New System.Windows.Forms.Button
    Me.ButtonOk = New System.Windows.Forms.Button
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
    Me.Panel1.Size = New System.Drawing.Size(732, 359)
    Me.Panel1.TabIndex = 1
    '
    'BaseBtnPanel
    '
    Me.BaseBtnPanel.BackColor = System.Drawing.Color.AliceBlue
    Me.BaseBtnPanel.BackgroundImage = CType(resources.GetObject("BaseBtnPanel.BackgroundImage"), System.Drawing.Image)
    Me.BaseBtnPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.BaseBtnPanel.Controls.Add(Me.ButtonExit)
    Me.BaseBtnPanel.Controls.Add(Me.ButtonCancel)
    Me.BaseBtnPanel.Controls.Add(Me.ButtonOk)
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
    Me.ButtonExit.Text = "E&xit"
    Me.ButtonExit.UseVisualStyleBackColor = False
    Me.ButtonExit.Visible = False
    '
    'ButtonCancel
    '
    Me.ButtonCancel.BackColor = System.Drawing.Color.Transparent
    Me.ButtonCancel.FlatAppearance.BorderColor = System.Drawing.Color.AliceBlue
    Me.ButtonCancel.FlatAppearance.BorderSize = 0
    Me.ButtonCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrange
    Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.ButtonCancel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ButtonCancel.Location = New System.Drawing.Point(71, 3)
    Me.ButtonCancel.Name = "ButtonCancel"
    Me.ButtonCancel.Size = New System.Drawing.Size(53, 23)
    Me.ButtonCancel.TabIndex = 4
    Me.ButtonCancel.Text = "&Quit"
    Me.ButtonCancel.UseVisualStyleBackColor = False
    Me.ButtonCancel.Visible = False
    '
    'ButtonOk
    '
    Me.ButtonOk.BackColor = System.Drawing.Color.Transparent
    Me.ButtonOk.FlatAppearance.BorderColor = System.Drawing.Color.AliceBlue
    Me.ButtonOk.FlatAppearance.BorderSize = 0
    Me.ButtonOk.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrange
    Me.ButtonOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.ButtonOk.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ButtonOk.Location = New System.Drawing.Point(8, 3)
    Me.ButtonOk.Name = "ButtonOk"
    Me.ButtonOk.Size = New System.Drawing.Size(65, 23)
    Me.ButtonOk.TabIndex = 3
    Me.ButtonOk.Text = "&Save"
    Me.ButtonOk.UseVisualStyleBackColor = False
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
    'MasterBaseFromWithoutAED
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.ClientSize = New System.Drawing.Size(732, 411)
    Me.Controls.Add(Me.BaseStatusbar)
    Me.Controls.Add(Me.BaseBtnPanel)
    Me.Controls.Add(Me.Panel1)
    Me.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.Name = "MasterBaseFromWithoutAED"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Master"
    Me.BaseBtnPanel.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Public WithEvents Panel1 As System.Windows.Forms.Panel
  Public WithEvents ButtonCancel As System.Windows.Forms.Button
  Public WithEvents ButtonOk As System.Windows.Forms.Button
  Public WithEvents ButtonExit As System.Windows.Forms.Button
  Public WithEvents BaseBtnPanel As System.Windows.Forms.Panel
  Public WithEvents BaseStatusbar As System.Windows.Forms.StatusStrip
End Class
End Namespace
