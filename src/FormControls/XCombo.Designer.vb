Namespace FormControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class XCombo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Cbo = New System.Windows.Forms.ComboBox()
        Me.ButtonX = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Cbo
        '
        Me.Cbo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cbo.FormattingEnabled = True
        Me.Cbo.Location = New System.Drawing.Point(0, 0)
        Me.Cbo.Name = "Cbo"
        Me.Cbo.Size = New System.Drawing.Size(174, 22)
        Me.Cbo.TabIndex = 0
        '
        'ButtonX
        '
        Me.ButtonX.Image = Global.TaltaTra.My.Resources.Resources.refresh
        Me.ButtonX.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonX.Location = New System.Drawing.Point(173, 0)
        Me.ButtonX.Name = "ButtonX"
        Me.ButtonX.Size = New System.Drawing.Size(24, 22)
        Me.ButtonX.TabIndex = 2
        Me.ButtonX.TabStop = False
        '
        'XCombo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonX)
        Me.Controls.Add(Me.Cbo)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "XCombo"
        Me.Size = New System.Drawing.Size(363, 140)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Cbo As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonX As System.Windows.Forms.Button

End Class
End Namespace
