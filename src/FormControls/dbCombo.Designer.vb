Namespace FormControls
Partial Class dbCombo

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'dbCombo
        '
        Me.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Size = New System.Drawing.Size(121, 21)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
