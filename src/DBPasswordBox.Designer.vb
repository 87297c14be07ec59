<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DBPasswordBox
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
        Me.xTxtPassword = New System.Windows.Forms.TextBox()
        Me.xLabel2 = New System.Windows.Forms.Label()
        Me.xLabel1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Btnok = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'xTxtPassword
        '
        Me.xTxtPassword.Location = New System.Drawing.Point(107, 67)
        Me.xTxtPassword.Name = "xTxtPassword"
        Me.xTxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(35)
        Me.xTxtPassword.Size = New System.Drawing.Size(189, 20)
        Me.xTxtPassword.TabIndex = 3
        Me.xTxtPassword.Text = "xxxxx"
        '
        'xLabel2
        '
        Me.xLabel2.AutoSize = True
        Me.xLabel2.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xLabel2.Location = New System.Drawing.Point(99, 30)
        Me.xLabel2.Name = "xLabel2"
        Me.xLabel2.Size = New System.Drawing.Size(53, 16)
        Me.xLabel2.TabIndex = 2
        Me.xLabel2.Text = "User Type"
        '
        'xLabel1
        '
        Me.xLabel1.AutoSize = True
        Me.xLabel1.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xLabel1.Location = New System.Drawing.Point(99, 4)
        Me.xLabel1.Name = "xLabel1"
        Me.xLabel1.Size = New System.Drawing.Size(64, 16)
        Me.xLabel1.TabIndex = 2
        Me.xLabel1.Text = "User Name"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(9, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(84, 58)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Btnok)
        Me.Panel1.Controls.Add(Me.xTxtPassword)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(335, 93)
        Me.Panel1.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.xLabel2)
        Me.Panel2.Controls.Add(Me.xLabel1)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Location = New System.Drawing.Point(6, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(326, 73)
        Me.Panel2.TabIndex = 2
        '
        'Btnok
        '
        Me.Btnok.Location = New System.Drawing.Point(299, 65)
        Me.Btnok.Name = "Btnok"
        Me.Btnok.Size = New System.Drawing.Size(33, 24)
        Me.Btnok.TabIndex = 2
        Me.Btnok.Text = "Ok"
        Me.Btnok.UseVisualStyleBackColor = True
        '
        'DBPasswordBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Name = "DBPasswordBox"
        Me.Size = New System.Drawing.Size(338, 98)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents xLabel2 As System.Windows.Forms.Label
    Public WithEvents xLabel1 As System.Windows.Forms.Label
    Public WithEvents xTxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Btnok As System.Windows.Forms.Button

End Class
