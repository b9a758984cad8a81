''' <summary>
''' Closes the dialog when its OK button is clicked; it has no other code.
''' </summary>
Public Class OptionsDialog

    Private Sub OKButton_Click(sender As Object, e As RoutedEventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
