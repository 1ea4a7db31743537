''' <summary>
''' Starts the program: StartupUri in Application.xaml opens MainWindow.
''' </summary>
Class Application

End Class
