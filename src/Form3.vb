''' <summary>
''' When the form loads, its window title is set to the value of Progname.
''' </summary>
Public Class Form3

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Progname
    End Sub
End Class
