' A combo box that builds its designer components and defaults its background to ivory.
Namespace FormControls
Public Class dbCombo : Inherits System.Windows.Forms.ComboBox

    Public Sub New()
        MyBase.New
        InitializeComponent()
        Me.BackColor = System.Drawing.Color.Ivory
    End Sub

End Class
End Namespace
