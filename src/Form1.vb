''' <summary>
''' Shows the configured database connection string as the window title when the form loads.
''' </summary>
Public Class Form1
    Inherits Form

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = My.Settings.MyDBConnectionString
    End Sub
End Class
