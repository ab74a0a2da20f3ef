Public Class Form1

    ''' <summary>
    ''' The splash Canais is only hidden, so closing the main window ends the program.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Application.Exit()
    End Sub

End Class
