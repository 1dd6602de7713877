''' <summary>
''' Dialog that fills its combo box with each entry of the array returned by parse_profile on a new
''' Form1. The confirm button copies the combo's text into Form1.sufprofile, and the cancel button
''' only hides the dialog.
''' </summary>
Public Class selprofile

    Private Sub selprofile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim x As Object
        Dim f As Form1
        Application.EnableVisualStyles()
        ComboBox1.Items.Clear()
        f = New Form1
        x = f.parse_profile()
        Dim ctr
        For ctr = 0 To UBound(x)
            ComboBox1.Items.Add(x(ctr))
        Next
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Visible = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form1.sufprofile = ComboBox1.Text
    End Sub
End Class
