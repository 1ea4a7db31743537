' Closes the about window when its OK button is clicked.
Imports System.Windows

Public Class windowAbout


    Private Sub BtnOK_Click_1(sender As Object, e As RoutedEventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
