''' <summary>
''' Fills its product name and version text from the assembly information on load, and closes when
''' its OK button is clicked.
''' </summary>
Public Class AboutDialog

    Private Sub AboutDialog_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ProductNameText.Text = My.Application.Info.ProductName
        VersionText.Text = "Version " + My.Application.Info.Version.ToString()
    End Sub

    Private Sub OKButton_Click(sender As Object, e As RoutedEventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
