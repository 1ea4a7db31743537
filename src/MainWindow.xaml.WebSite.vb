' Drives the website tab of the main window: it copies the text of lblDeclaratie_ID_As_String to
' the clipboard, opens the external site in an embedded browser and hides it again.
' ShowWebSiteDorviren makes up to two WebView2 initialisation attempts, each with a different
' user-data folder, then falls back to the older WebBrowser control, and the status bar shows
' which browser is in use. HideWebSiteDorviren acts only when m_bWebSiteOpened is set and the user
' confirms. It hides the WebView2 control rather than disposing it, so a later ShowWebSiteDorviren
' finds CoreWebView2 already present and navigates without reinitialising.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Shapes
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Partial Public Class MainWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' The status text is chosen from the label's content before copying: an empty label, the
    ''' earlier selection-failure message, or an ID that is echoed back. In the failure case the
    ''' label is cleared first, so the clipboard receives the cleared text rather than the message.
    ''' </summary>
    Private Async Sub Tab_WebSite_Group_Clipboard_Button_Clipboard_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        Try

            If Me.lblDeclaratie_ID_As_String.Text = "" Then
                Me.textblockInzicht_ConnectionStatus.Text = "Het klembord is NIET voorzien van het Dorviren ID"
            ElseIf Me.lblDeclaratie_ID_As_String.Text = "De selectie is niet gelukt, selecteer de declaratie opnieuw" Then
                Me.textblockInzicht_ConnectionStatus.Text = "De selectie is niet gelukt, selecteer de declaratie opnieuw"
                Me.lblDeclaratie_ID_As_String.Text = ""
            Else
                Me.textblockInzicht_ConnectionStatus.Text = "Het klembord is opnieuw voorzien van het Dorviren ID" & System.Environment.NewLine & System.Environment.NewLine & Me.lblDeclaratie_ID_As_String.Text
            End If

            ' If Clear or SetData throws, for example because another process holds the clipboard
            ' open, the catch below replaces the status text.
            Clipboard.Clear()
            'De tekst in lblDeclaratie_ID_As_String.Text wordt in het klembord bewaard
            Clipboard.SetData(DataFormats.Text, Me.lblDeclaratie_ID_As_String.Text)

            ' The awaited delay keeps the UI responsive while the message stays up for two
            ' seconds. A second click within that time starts its own delay, and the first delay
            ' still clears the text when it ends.
            Await Task.Delay(2000)
            Me.textblockInzicht_ConnectionStatus.Text = ""
        Catch ex As Exception
            ' The copy failed, so the text above must not claim that it succeeded.
            Me.textblockInzicht_ConnectionStatus.Text = "Het klembord is NIET voorzien van het Dorviren ID"
        End Try

    End Sub

    ''' <summary>
    ''' Returns True once either browser has been told to navigate, and False when the outer handler
    ''' caught an error. The flag bInternetBrowserEdge means a fallback is still needed: it starts
    ''' True, is cleared before each attempt and is set again only by a failed attempt.
    ''' </summary>
    Private Async Function ShowWebSiteDorviren() As Task(Of Boolean)

        Dim bInternetBrowserEdge As Boolean
        Dim strDorviren As String

        bInternetBrowserEdge = True
        strDorviren = String.Empty

        ' IsProduction selects between the live login page and the acceptance site.
        If IsProduction = True Then
            strDorviren = "https://www.dorviren.nl/inloggen"
        Else
            strDorviren = "https://acc-www.dorviren.nl/"
        End If

        Try
            Await WaitingProgressBar_Show()

            'Defaulting to Edge
            Me.lblStartUpWebSite.Content = "De Website van Dorviren wordt geopend..."
            Me.lblStartUpWebSite.Visibility = Visibility.Visible
            Me.lblStartUpWebSite.InvalidateVisual()

            Me.lblStatusBar_Browser.Content = "Browser Edge"
            Call Me.DoEvents()
            ' The older browser's icon is shown first and is replaced by the WebView2 icon only
            ' once a WebView2 core is confirmed.
            Me.imgStatusbar_BrowserStatus.Source = New BitmapImage(New Uri("Images/window_explorer_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))

            ' An existing core, for example after HideWebSiteDorviren only hid the control, skips
            ' both initialisation attempts and goes straight to navigation.
            If WebBrowser_Dorviren.CoreWebView2 IsNot Nothing Then
                bInternetBrowserEdge = False
                Me.lblStatusBar_Browser.Content = "Browser Edge"
                Me.imgStatusbar_BrowserStatus.Source = New BitmapImage(New Uri("Images/edge_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))
            End If

            'Using control v2.12
            If bInternetBrowserEdge Then

                bInternetBrowserEdge = False

Window10:

                Try
                    Dim directoryInfo As System.IO.DirectoryInfo = Nothing
                    ' CreateDirectory returns the folder if it already exists, and the folder
                    ' becomes the WebView2 user-data folder.
                    directoryInfo = System.IO.Directory.CreateDirectory(m_strUserProfile_AppData_Directory_Temp)
                    Dim coreWebView2Environment As Microsoft.Web.WebView2.Core.CoreWebView2Environment = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(Nothing, directoryInfo.FullName, Nothing)
                    Await WebBrowser_Dorviren.EnsureCoreWebView2Async(coreWebView2Environment)

                    Me.lblStatusBar_Browser.Content = "Browser Edge"
                    Me.imgStatusbar_BrowserStatus.Source = New BitmapImage(New Uri("Images/edge_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))

                Catch ex As Exception
                    ' Any failure here, including a missing WebView2 runtime, is swallowed and
                    ' only sets the flag again, so the second attempt runs.
                    bInternetBrowserEdge = True
                End Try

            End If


            'Acutelly is using Win 11
            If bInternetBrowserEdge Then

                bInternetBrowserEdge = False

Window11:

                Try

                    Dim directoryInfo As System.IO.DirectoryInfo = Nothing

                    ' The second attempt uses a fixed folder under the roaming ApplicationData
                    ' path instead of m_strUserProfile_AppData_Directory_Temp. On success the
                    ' status bar shows a distinct text, so the user can tell which attempt worked.
                    directoryInfo = System.IO.Directory.CreateDirectory(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "MeldaVik\Database Test\Temp\"))
                    Dim coreWebView2Environment As Microsoft.Web.WebView2.Core.CoreWebView2Environment = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(Nothing, directoryInfo.FullName, Nothing)
                    Await WebBrowser_Dorviren.EnsureCoreWebView2Async(coreWebView2Environment)

                    Me.lblStatusBar_Browser.Content = "Browser Edge 2"
                    Me.imgStatusbar_BrowserStatus.Source = New BitmapImage(New Uri("Images/edge_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))

                Catch ex As Exception

                    bInternetBrowserEdge = True

                End Try


            End If

            'Using Explorer
            If bInternetBrowserEdge Then

                ' This branch is reached only when both WebView2 attempts failed. The WebView2
                ' control is hidden and the legacy WebBrowser control navigates instead, taking a
                ' Uri rather than a string.
                Me.WebBrowser_Dorviren.Visibility = Windows.Visibility.Hidden
                Me.gridWebSite.Background = Brushes.Transparent
                Me.WebBrowser_Dorviren_Oud.Navigate(New Uri(strDorviren))
                Me.WebBrowser_Dorviren_Oud.Visibility = Windows.Visibility.Visible
                Me.WebBrowser_Dorviren_Oud.BringIntoView()

                Me.lblStatusBar_Browser.Content = "Browser Explorer"
                Me.imgStatusbar_BrowserStatus.Source = New BitmapImage(New Uri("Images/explorer_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))

            Else

                ' CoreWebView2 is non-null here, because the flag is False only after an existing
                ' core was found or EnsureCoreWebView2Async succeeded.
                Me.WebBrowser_Dorviren.CoreWebView2.Navigate(strDorviren)
                Me.WebBrowser_Dorviren.Visibility = Windows.Visibility.Visible
                Me.gridWebSite.Background = Brushes.White
                Me.WebBrowser_Dorviren.BringIntoView()

            End If

            Me.lblStatusBarWebSite.Content = "Klik op 'Inloggen' om verder te gaan"
            Me.lblStatusbar_LogIn_Status.Content = "Geopend in bewerkingsmodus, nog niet ingelogd"

            ' The start-up label is hidden only on success; on failure it stays visible with its
            ' opening message.
            Me.lblStartUpWebSite.Visibility = Visibility.Hidden


            Return True

        Catch ex As Exception
            ' Exceptions from the inner attempts never reach here. This handler catches failures
            ' from the progress bar, the legacy navigation or the final WebView2 navigation, and
            ' it also keeps the message and URL in m_strErrorOpening.
            Dim strErrorOpening As String = _
                           "De website van Dorviren kan niet worden geopend:" & System.Environment.NewLine & System.Environment.NewLine & ex.Message
            strErrorOpening = strErrorOpening & System.Environment.NewLine & System.Environment.NewLine
            strErrorOpening = strErrorOpening & "URL: " & strDorviren
            strErrorOpening = strErrorOpening & System.Environment.NewLine & System.Environment.NewLine
            Me.m_strErrorOpening = strErrorOpening
            Me.lblStatusbar_LogIn_Status.Content = "Niet geopend"
            Me.lblStatusBarWebSite.Content = "Openen is niet gelukt via " & m_strUserProfile_AppData_Directory_Temp
            'Show message currently
            System.Windows.MessageBox.Show(strErrorOpening, "MeldaVik", MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.OK)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True on every path except the catch, including when nothing was open or the user
    ''' declined. A True result alone therefore does not mean the site was closed.
    ''' </summary>
    Private Async Function HideWebSiteDorviren() As Task(Of Boolean)

        Try

            ' The dialog offers Yes, No and Cancel, with Cancel as the default. Only Yes goes on
            ' to hide the site; No and Cancel both return at once.
            If Me.m_bWebSiteOpened = False Then
                'Hide/Show are doing nothing
                Return True
            ElseIf MessageBox.Show("De website kan worden afgesloten en later alsnog weer worden herstart." & System.Environment.NewLine & System.Environment.NewLine & _
                                   "LET OP: De toegangscode tot de Dorviren website moet dan (moelijk) opnieuw worden opgegeven!", _
                                   "MeldaVik", MessageBoxButton.YesNoCancel, MessageBoxImage.Information, MessageBoxResult.Cancel) = MessageBoxResult.Yes Then

                Await WaitingProgressBar_Show()


            Else
                Return True 'Close the form

            End If

            Me.textblockInzicht_ConnectionStatus.Text = ""
            Me.lblStartUpWebSite.Content = "De Website van Dorviren wordt gesloten..."
            Me.lblStartUpWebSite.Visibility = Visibility.Visible
            Me.lblStartUpWebSite.InvalidateVisual()

            ' The flag is cleared before the control is hidden, so a second call returns
            ' immediately without asking again.
            Me.m_bWebSiteOpened = False

            'Hides the WebBrowser control instead of clearing it
            Me.WebBrowser_Dorviren.Visibility = Windows.Visibility.Hidden

            'Let the user catch you
            Me.lblStartUpWebSite.Visibility = Visibility.Visible
            Me.lblStartUpWebSite.InvalidateVisual()

            'Enable Open button
            Me.Tab_WebSite_Group_WebSite_Button_WebSite.IsEnabled = True

            'Disable grid Web Site
            Me.WebBrowser_Dorviren.Visibility = Windows.Visibility.Hidden

            Me.cmdWebSite_Refresh.Visibility = Visibility.Hidden
            Me.cmdWebSite_Close.Visibility = Visibility.Hidden
            Me.cmdWebSite_Navigate_Left.Visibility = Visibility.Hidden
            Me.cmdWebSite_Navigate_Right.Visibility = Visibility.Hidden
            Me.gridWebSite.Background = Brushes.Transparent

            'Having some time with some delay
            Await Task.Delay(1000)

            ' This return runs after the one-second pause above, so the closing message stays
            ' visible for that second before Finally changes it.
            Return True

        Catch ex As Exception
            ' Follows the same reporting pattern as the open failure, without the URL.
            Dim strErrorOpening As String = _
                           "De website van Dorviren kan niet worden gesloten:" & System.Environment.NewLine & System.Environment.NewLine & ex.Message
            Me.m_strErrorOpening = strErrorOpening
            Me.lblStatusbar_LogIn_Status.Content = "Niet geosloten"
            Me.lblStatusBarWebSite.Content = "Sluiten is niet gelukt via " & m_strUserProfile_AppData_Directory_Temp
            System.Windows.MessageBox.Show(strErrorOpening, "MeldaVik", MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.OK)
            Return False
        Finally

            'Immediately a hide
            Me.WaitingProgressBar_Hide()

            ' Finally also runs on the early returns above. The progress bar is therefore hidden
            ' and the label reads as closed even when the site was not open or the user chose not
            ' to close it.
            Me.lblStartUpWebSite.Content = "De Website van Dorviren is gesloten"

        End Try

    End Function

End Class
