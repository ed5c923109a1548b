Public Class Form4

    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Progname
        If F4Width > 0 Then Me.SetBounds(F4Left, F4Top, F4Width, F4Height)
    End Sub

    ''' <summary>
    ''' The dial takes the size of the picture box whenever the window shows or changes size.
    ''' </summary>
    Private Sub Form4_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown, Me.Resize
        If Me.Visible Then
            PelorusParams()
            PictureBox1.Invalidate()
        End If
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        BeginInvoke(New MethodInvoker(Sub() DrawPelorus(0, 0, False, 0)))
    End Sub

    ''' <summary>
    ''' Keeps the window's place for the next time and gives the dial back to Form1.
    ''' </summary>
    Private Sub Form4_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        F4Left = Me.Left
        F4Top = Me.Top
        F4Width = Me.Width
        F4Height = Me.Height
        bPelorusBig = False
        PelorusParams()
        Form1.PictureBox1.Invalidate()
    End Sub
End Class
