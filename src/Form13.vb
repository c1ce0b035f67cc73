''' <summary>
''' Asks for the name of a new device for Form5's New button.
''' </summary>
Public Class Form13

    Public Event devicename(ByVal name As String)

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If TextBox1.Text.Trim = "" Then
            MessageBox.Show("Please enter a name for the device.", "No name")
            Exit Sub
        End If
        RaiseEvent devicename(TextBox1.Text.Trim)
        Me.Close()
    End Sub

    'Form5 keeps this window to show again; under Mono a kept window that still has an owner
    'makes the finalizer fail when the program ends
    Private Sub Form13_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Owner = Nothing
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
