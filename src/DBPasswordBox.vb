' A password dialog whose field callers can prefill and read back, with two caption labels they
' set. The field and OK button are hidden when the form loads. They appear when Panel2 is clicked
' and hide again when Panel2 loses focus.
Imports System.Windows.Forms
Public Class DBPasswordBox
    Public Sub New()
        MyBase.New
         ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub DefaultPassword(Optional ByVal myPassword As String = "")
        xTxtPassword.Text = myPassword
    End Sub

    Public Function GetPassword() As String
        Return xTxtPassword.Text
    End Function
    Public Sub SetLabel1(Optional ByVal myLabel As String = "")
        xLabel1.Text = myLabel
        ' Refresh repaints the label at once rather than at the next paint cycle.
        xLabel1.Refresh()
    End Sub
    Public Sub SetLabel2(Optional ByVal myLabel As String = "")
        xLabel2.Text = myLabel
        xLabel2.Refresh()
    End Sub

    Private Sub Panel2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.Click
        xTxtPassword.Visible = True
        Btnok.Visible = True
    End Sub

    Private Sub DBPasswordBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        xTxtPassword.Visible = False
        Btnok.Visible = False
    End Sub

    Private Sub Panel2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.LostFocus
        xTxtPassword.Visible = False
        Btnok.Visible = False
    End Sub
End Class
