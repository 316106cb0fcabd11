''' <summary>
''' Starts the application through its real message loop, waits until the main form is visible,
''' records its title and closes it. It then checks that the title equals the connection setting and
''' that the settings were saved during shutdown.
''' </summary>
Public Class AppTests

    <Fact>
    Public Sub StartShowsConnectionStringAndSavesSettingsOnClose()
        Dim saved As Boolean
        AddHandler Global.My.Settings.SettingsSaving, Sub(sender, e) saved = True
        Dim title As String = Nothing
        Dim closeOnceShown As EventHandler =
            Sub(sender, e)
                Dim form = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()
                ' Idle fires repeatedly, so the null-title guard captures and closes the form only
                ' once.
                If form IsNot Nothing AndAlso form.Visible AndAlso title Is Nothing Then
                    title = form.Text
                    form.Close()
                End If
            End Sub
        AddHandler Application.Idle, closeOnceShown
        Try
            ' Blocks until closing the form ends the message loop.
            Global.My.Application.Run(New String() {})
        Finally
            ' Detaches the Idle handler even if Run throws.
            RemoveHandler Application.Idle, closeOnceShown
        End Try
        Assert.Equal(Global.My.Settings.MyDBConnectionString, title)
        Assert.StartsWith("Data Source=.\SQLEXPRESS;", title)
        Assert.True(saved)
    End Sub
End Class
