' Window that, once loaded, points its embedded browser at a fixed website.
Imports System.Windows

Public Class windowWebSiteDorviren
    Inherits System.Windows.Window
    
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            WebBrowser1.Navigate("http://www.dorviren.nl")
        Catch ex As Exception
            ' A failure to start navigation is only shown, under the main window's title, not
            ' rethrown, so the window stays open.
            MessageBox.Show("windowWebSiteDorviren Window_Loaded fout:" + Environment.NewLine + Environment.NewLine + ex.Message, My.Windows.MainWindow.ApplicationTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk)
        End Try
    End Sub
End Class
