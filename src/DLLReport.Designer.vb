<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLLReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.PanelHeader = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.PanelBalance = New System.Windows.Forms.Panel
        Me.PanelButton = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.PanelGrid = New System.Windows.Forms.Panel
        Me.PanelOptionGrid = New System.Windows.Forms.Panel
        Me.PanelOptionCR = New System.Windows.Forms.Panel
        Me.PanelPeriod = New System.Windows.Forms.Panel
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.PanelHeader.SuspendLayout()
        Me.PanelButton.SuspendLayout()
        Me.PanelGrid.SuspendLayout()
        Me.PanelPeriod.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelHeader
        '
        Me.PanelHeader.BackColor = System.Drawing.Color.Ivory
        Me.PanelHeader.Controls.Add(Me.Label1)
        Me.PanelHeader.Location = New System.Drawing.Point(0, 0)
        Me.PanelHeader.Name = "PanelHeader"
        Me.PanelHeader.Size = New System.Drawing.Size(924, 110)
        Me.PanelHeader.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(274, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'PanelBalance
        '
        Me.PanelBalance.BackColor = System.Drawing.Color.White
        Me.PanelBalance.Location = New System.Drawing.Point(4, 441)
        Me.PanelBalance.Name = "PanelBalance"
        Me.PanelBalance.Size = New System.Drawing.Size(924, 41)
        Me.PanelBalance.TabIndex = 1
        '
        'PanelButton
        '
        Me.PanelButton.BackColor = System.Drawing.Color.Gainsboro
        Me.PanelButton.Controls.Add(Me.Button1)
        Me.PanelButton.Location = New System.Drawing.Point(925, 0)
        Me.PanelButton.Name = "PanelButton"
        Me.PanelButton.Size = New System.Drawing.Size(100, 687)
        Me.PanelButton.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(3, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(95, 25)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PanelGrid
        '
        Me.PanelGrid.Controls.Add(Me.PanelOptionGrid)
        Me.PanelGrid.Controls.Add(Me.PanelOptionCR)
        Me.PanelGrid.Controls.Add(Me.PanelBalance)
        Me.PanelGrid.Controls.Add(Me.PanelPeriod)
        Me.PanelGrid.Location = New System.Drawing.Point(0, 116)
        Me.PanelGrid.Name = "PanelGrid"
        Me.PanelGrid.Size = New System.Drawing.Size(924, 571)
        Me.PanelGrid.TabIndex = 3
        '
        'PanelOptionGrid
        '
        Me.PanelOptionGrid.BackColor = System.Drawing.Color.OldLace
        Me.PanelOptionGrid.Location = New System.Drawing.Point(35, 179)
        Me.PanelOptionGrid.Name = "PanelOptionGrid"
        Me.PanelOptionGrid.Size = New System.Drawing.Size(661, 173)
        Me.PanelOptionGrid.TabIndex = 2
        '
        'PanelOptionCR
        '
        Me.PanelOptionCR.BackColor = System.Drawing.Color.AliceBlue
        Me.PanelOptionCR.Location = New System.Drawing.Point(258, 4)
        Me.PanelOptionCR.Name = "PanelOptionCR"
        Me.PanelOptionCR.Size = New System.Drawing.Size(661, 169)
        Me.PanelOptionCR.TabIndex = 1
        '
        'PanelPeriod
        '
        Me.PanelPeriod.BackColor = System.Drawing.Color.OldLace
        Me.PanelPeriod.Controls.Add(Me.DateTimePicker2)
        Me.PanelPeriod.Controls.Add(Me.DateTimePicker1)
        Me.PanelPeriod.Controls.Add(Me.Label3)
        Me.PanelPeriod.Controls.Add(Me.Label2)
        Me.PanelPeriod.Location = New System.Drawing.Point(4, 5)
        Me.PanelPeriod.Name = "PanelPeriod"
        Me.PanelPeriod.Size = New System.Drawing.Size(248, 73)
        Me.PanelPeriod.TabIndex = 0
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker2.Location = New System.Drawing.Point(60, 39)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(164, 22)
        Me.DateTimePicker2.TabIndex = 1
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker1.Location = New System.Drawing.Point(60, 14)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(164, 22)
        Me.DateTimePicker1.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "To"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "From"
        '
        'DLLReport
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1025, 710)
        Me.Controls.Add(Me.PanelGrid)
        Me.Controls.Add(Me.PanelButton)
        Me.Controls.Add(Me.PanelHeader)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Name = "DLLReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Base Form"
        Me.PanelHeader.ResumeLayout(False)
        Me.PanelHeader.PerformLayout()
        Me.PanelButton.ResumeLayout(False)
        Me.PanelGrid.ResumeLayout(False)
        Me.PanelPeriod.ResumeLayout(False)
        Me.PanelPeriod.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents PanelHeader As System.Windows.Forms.Panel
    Public WithEvents PanelBalance As System.Windows.Forms.Panel
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents PanelGrid As System.Windows.Forms.Panel
    Public WithEvents PanelPeriod As System.Windows.Forms.Panel
    Public WithEvents PanelButton As System.Windows.Forms.Panel
    Public WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents PanelOptionGrid As System.Windows.Forms.Panel
    Public WithEvents PanelOptionCR As System.Windows.Forms.Panel
End Class
