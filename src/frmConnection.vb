' Windows form that collects the HomeSeer computer name, blocks colons in it, and saves it to
' settings before ending the program.
Imports HomeSeerAPI
Imports hs = Scheduler.hs

Public Class frmConnection




    Private Sub txtHsComputer_TextChanged(sender As Object, e As EventArgs) Handles txtHsComputer.TextChanged
        ' Each removal re-raises TextChanged, so characters are trimmed from the end until no
        ' colon remains.
        If txtHsComputer.Text.Contains(":") Then
            Beep()
            txtHsComputer.Text = txtHsComputer.Text.Substring(0, txtHsComputer.Text.Length - 1)
            txtHsComputer.SelectionStart = txtHsComputer.Text.Length
        End If

    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Save must precede End, which stops the process at once.
        My.Settings.HsComputer = txtHsComputer.Text
        My.Settings.Save()
        End
    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub frmConnection_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Closing this window ends the whole application.
    ''' </summary>
    Private Sub frmConnection_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        End
    End Sub
End Class
