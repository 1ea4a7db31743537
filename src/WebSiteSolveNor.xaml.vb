' Shows a web page in a window that restores its saved position and size from the current user's
' registry and tries to host the page in a WebView2 control, falling back to a second browser
' control if that fails. On Loaded, Window_Loaded reads the saved bounds and then sets
' HasBeenloaded. It picks icon sizes from the DPI scale, creates the WebView2 environment in
' UserProfile_AppData_Directory_Temp or else in a fixed folder under the roaming application data
' folder, and navigates to StartURL. Later moves and resizes write the bounds back, but only once
' HasBeenloaded is set. NavigationCompleted puts the page title or the error status into the
' status bar and ErrorOpening.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Windows.Controls.Primitives
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.Wpf
Imports Microsoft.Win32

Partial Public Class windowsWebSiteSolveNor
    ''' <summary>
    ''' Page opened on load. When it is empty, Window_Loaded replaces it with a fixed default before
    ''' navigating, so callers must set it before the window loads.
    ''' </summary>
    Public StartURL As String
    ''' <summary>
    ''' Fallback bounds for when the registry holds no saved value. Window_Loaded shifts left and
    ''' top by 50, and shrinks width and height by 100 when they exceed the minimum by more than
    ''' 100.
    ''' </summary>
    Public m_dblLeft As Double = 0
    Public m_dblTop As Double = 0
    Public m_dblWidth As Double = 0
    Public m_dblHeight As Double = 0
    ''' <summary>
    ''' Window title. An empty value is replaced by a default. It also decides whether the WebView2
    ''' control is disabled after loading.
    ''' </summary>
    Public CaptionWebsite As String
    ''' <summary>
    ''' Cleared when loading starts. It receives the WebView2 error status name on a failed
    ''' navigation, or a full message when loading throws.
    ''' </summary>
    Public ErrorOpening As String
    ''' <summary>
    ''' Suffix "16" or "32" that Window_Loaded chooses from the DPI scale. It becomes part of the
    ''' relative URIs of the status bar icons.
    ''' </summary>
    Private m_strExtraSmallImageSource As String
    ''' <summary>
    ''' User data folder for the first WebView2 attempt. If it is empty or invalid,
    ''' Directory.CreateDirectory throws and loading moves on to the second folder.
    ''' </summary>
    Private m_strUserProfile_AppData_Directory_Temp As String = String.Empty

    Public Property UserProfile_AppData_Directory_Temp() As String
        Get
            Return m_strUserProfile_AppData_Directory_Temp
        End Get
        Set(ByVal value As String)
            m_strUserProfile_AppData_Directory_Temp = value
        End Set
    End Property

    Private Sub WebBrowser_Dorviren_NavigationStarting(sender As Object, e As CoreWebView2NavigationStartingEventArgs)

    End Sub

    ''' <summary>
    ''' The first completed navigation still finds the prompt that Window_Loaded set, so it appends
    ''' the title to it. Every later navigation sees the longer text, replaces it with the title,
    ''' and switches the login status to edit mode with a lock icon.
    ''' </summary>
    Private Sub WebBrowser_Dorviren_NavigationCompleted(sender As Object, e As CoreWebView2NavigationCompletedEventArgs) Handles WebBrowser_Dorviren.NavigationCompleted
        If e.IsSuccess Then
            Dim tmpWebBrowser As WebView2 = sender
            If tmpWebBrowser IsNot Nothing Then
                Dim strTitle As String = tmpWebBrowser.CoreWebView2.DocumentTitle
                If lblStatusbar_CurrentStatus.Content.ToString() = "Klik op 'Inloggen' om verder te gaan" Then
                    lblStatusbar_CurrentStatus.Content = lblStatusbar_CurrentStatus.Content.ToString() & ". " & strTitle
                Else
                    lblStatusbar_CurrentStatus.Content = strTitle
                    lblStatusbar_LogIn_Status.Content = "Geopend in bewerkingsmodus, beveiligd"
                    imgStatusbar_LogIn_Lock.Source = New BitmapImage(New Uri("Images/lock_" & m_strExtraSmallImageSource & ".png", System.UriKind.Relative))
                End If
            End If
        Else
            If e.WebErrorStatus = CoreWebView2WebErrorStatus.HostNameNotResolved Then
                ErrorOpening = e.WebErrorStatus.ToString()
            Else
                ErrorOpening = e.WebErrorStatus.ToString()
            End If

            ' The status bar text is left unchanged when HttpStatusCode reports 200.
            If e.HttpStatusCode <> HttpStatusCode.OK Then
                lblStatusbar_CurrentStatus.Content = "Openen is niet gelukt"
            End If
        End If
    End Sub

    Private Sub windowsWebSiteSolveNor_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
    End Sub

    ''' <summary>
    ''' Saves bounds only in the normal window state, so minimized or maximized bounds never
    ''' overwrite the restored ones. CreateSubKey opens or creates the key with write access.
    ''' </summary>
    Private Sub SaveSettingsWebSiteDorviren()
        If HasBeenloaded Then
            Dim strRegPathVB6Settings As String = "Software\VB and VBA Program Settings\MeldaVik\"
            Dim rivb6Settings As RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(strRegPathVB6Settings & "SolveNor")
            If Me.WindowState <> WindowState.Minimized AndAlso Me.WindowState <> WindowState.Maximized Then
                rivb6Settings.SetValue("Left_DorvirenSite", Me.Left)
                rivb6Settings.SetValue("Top_DorvirenSite", Me.Top)
                rivb6Settings.SetValue("Width_DorvirenSite", Me.Width)
                rivb6Settings.SetValue("Height_DorvirenSite", Me.Height)
            End If
            rivb6Settings.Close()
        End If
    End Sub

    Private Sub windowsWebSiteSolveNor_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded

    End Sub

    ''' <summary>
    ''' The guard stops the bounds being saved while Window_Loaded is still assigning them one at a
    ''' time.
    ''' </summary>
    Private Sub windowsWebSiteSolveNor_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        If HasBeenloaded Then
            SaveSettingsWebSiteDorviren()
        End If
    End Sub

    Private Sub windowsWebSiteSolveNor_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
        If HasBeenloaded Then
            SaveSettingsWebSiteDorviren()
        End If
    End Sub

    ''' <summary>
    ''' Set only after Window_Loaded has applied the stored bounds. Both save paths check it.
    ''' </summary>
    Public HasBeenloaded As Boolean = False
    Private Async Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim strRegPathVB6Settings As String = "Software\VB and VBA Program Settings\MeldaVik\"
        ' CreateSubKey makes sure the key exists, so the OpenSubKey calls below find it on the
        ' first run. Doubles saved by SaveSettingsWebSiteDorviren come back through ToString and
        ' CDbl, and both use the current culture.
        Dim rivb6Settings As RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(strRegPathVB6Settings & "SolveNor")
        If My.Computer.Registry.CurrentUser.OpenSubKey(strRegPathVB6Settings & "SolveNor").GetValue("Left_DorvirenSite") IsNot Nothing Then
            m_dblLeft = CDbl(My.Computer.Registry.CurrentUser.OpenSubKey(strRegPathVB6Settings & "SolveNor").GetValue("Left_DorvirenSite").ToString())
        Else
            m_dblLeft = m_dblLeft + 50
        End If
        If My.Computer.Registry.CurrentUser.OpenSubKey(strRegPathVB6Settings & "SolveNor").GetValue("Top_DorvirenSite") IsNot Nothing Then
            m_dblTop = CDbl(My.Computer.Registry.CurrentUser.OpenSubKey(strRegPathVB6Settings & "SolveNor").GetValue("Top_DorvirenSite").ToString())
        Else
            m_dblTop = m_dblTop + 50
        End If
        If My.Computer.Registry.CurrentUser.OpenSubKey(strRegPathVB6Settings & "SolveNor").GetValue("Width_DorvirenSite") IsNot Nothing Then
            ' For example, with m_dblWidth 900 and MinWidth 600, 900 > 700 gives a width of 800. A
            ' width of 650 is kept as it is.
            m_dblWidth = CDbl(My.Computer.Registry.CurrentUser.OpenSubKey(strRegPathVB6Settings & "SolveNor").GetValue("Width_DorvirenSite").ToString())
        ElseIf m_dblWidth > MinWidth + 100 Then
            m_dblWidth = m_dblWidth - 100
        End If
        If My.Computer.Registry.CurrentUser.OpenSubKey(strRegPathVB6Settings & "SolveNor").GetValue("Height_DorvirenSite") IsNot Nothing Then
            m_dblHeight = CDbl(My.Computer.Registry.CurrentUser.OpenSubKey(strRegPathVB6Settings & "SolveNor").GetValue("Height_DorvirenSite").ToString())
        ElseIf m_dblHeight > MinHeight + 100 Then
            m_dblHeight = m_dblHeight - 100
        End If

        ' Setting Left and Top raises LocationChanged before HasBeenloaded is True, so these
        ' restored values are not written straight back.
        Me.Left = m_dblLeft
        Me.Top = m_dblTop
        Me.Width = m_dblWidth
        Me.Height = m_dblHeight
        HasBeenloaded = True

        m_strUserProfile_AppData_Directory_Temp = UserProfile_AppData_Directory_Temp

        Try
            ErrorOpening = ""


            If StartURL = "" Then
                StartURL = "https://www.dorviren.nl/inloggen"
            End If
            If CaptionWebsite = "" Then
                CaptionWebsite = "Website Dorviren"
            End If

            Title = CaptionWebsite
            Dim blnContinueWithOld As Boolean = False
            ' Marks that WebView2 still needs initializing. Each failed attempt below sets it
            ' again, so the next fallback runs.
            If WebBrowser_Dorviren.CoreWebView2 Is Nothing Then
                blnContinueWithOld = True
            End If

            ' The device transform holds the DPI scale factors: M11 is 1.0 at 96 DPI, 1.5 at 144
            ' DPI and 2.0 at 192 DPI. Only a scale of 2 or more selects 32-pixel icons; 1.5 still
            ' gives "16".
            Dim source As PresentationSource = PresentationSource.FromVisual(Me)
            Dim m As Matrix = source.CompositionTarget.TransformToDevice
            Dim DpiWidthFactor As Double = m.M11
            Dim DpiHeightFactor As Double = m.M22

            '' Now transform the window size
            Dim myScaleTransform As ScaleTransform = New ScaleTransform(1 / DpiWidthFactor, 1 / DpiHeightFactor)
            If m.M11 >= 2 Then
                m_strExtraSmallImageSource = "32"
            ElseIf m.M11 >= 1.5 Then
                m_strExtraSmallImageSource = "16"
            Else
                m_strExtraSmallImageSource = "16"
            End If
            lblStatusBar_Browser.Content = "Browser Edge"
            imgStatusbar_BrowserStatus.Source = New BitmapImage(New Uri("Images/window_explorer_" & m_strExtraSmallImageSource & ".png", System.UriKind.Relative))

            If blnContinueWithOld Then
                blnContinueWithOld = False
                Try
                    Dim diLocation As DirectoryInfo = Nothing
                    ' CreateDirectory returns the existing folder if it is already there. Its
                    ' FullName becomes the WebView2 user data folder, and passing Nothing as the
                    ' browser folder makes CreateAsync use the installed runtime.
                    diLocation = Directory.CreateDirectory(m_strUserProfile_AppData_Directory_Temp)
                    Dim instanceEnv As CoreWebView2Environment = Await CoreWebView2Environment.CreateAsync(Nothing, diLocation.FullName, Nothing)
                    Await WebBrowser_Dorviren.EnsureCoreWebView2Async(instanceEnv)
                    lblStatusBar_Browser.Content = "Browser Edge"
                    imgStatusbar_BrowserStatus.Source = New BitmapImage(New Uri("Images/edge_" & m_strExtraSmallImageSource & ".png", System.UriKind.Relative))
                Catch ex As Exception
                    blnContinueWithOld = True
                End Try
            End If
            ' Second attempt with a fixed folder under ApplicationData. The different label text
            ' shows in the status bar which attempt succeeded.
            If blnContinueWithOld Then
                blnContinueWithOld = False
                Try
                    Dim diLocation As DirectoryInfo = Nothing
                    diLocation = Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "MeldaVik\Database Test\Temp\"))
                    Dim instanceEnv As CoreWebView2Environment = Await CoreWebView2Environment.CreateAsync(Nothing, diLocation.FullName, Nothing)
                    Await WebBrowser_Dorviren.EnsureCoreWebView2Async(instanceEnv)
                    lblStatusBar_Browser.Content = "Browser Edge 2"
                    imgStatusbar_BrowserStatus.Source = New BitmapImage(New Uri("Images/edge_" & m_strExtraSmallImageSource & ".png", System.UriKind.Relative))

                Catch ex As Exception
                    blnContinueWithOld = True
                End Try

            End If

            ' Both WebView2 attempts failed, so the WebView2 control is hidden and the fallback
            ' control gets the same StartURL.
            If blnContinueWithOld Then
                WebBrowser_Dorviren.Visibility = Visibility.Hidden
                WebBrowser_Dorviren_Oud.Navigate(New Uri(StartURL))
                WebBrowser_Dorviren_Oud.Visibility = Visibility.Visible
                WebBrowser_Dorviren_Oud.BringIntoView()
                lblStatusBar_Browser.Content = "Browser Explorer"
                imgStatusbar_BrowserStatus.Source = New BitmapImage(New Uri("Images/explorer_" & m_strExtraSmallImageSource & ".png", System.UriKind.Relative))
            Else
                ' Only reached after EnsureCoreWebView2Async has completed, so CoreWebView2 is set
                ' here.
                WebBrowser_Dorviren.CoreWebView2.Navigate(StartURL)
                WebBrowser_Dorviren.Visibility = Visibility.Visible
                WebBrowser_Dorviren.BringIntoView()
            End If

            ' Set after navigation has started. NavigationCompleted compares against this exact
            ' text to tell the first completion from later ones.
            lblStatusbar_CurrentStatus.Content = "Klik op 'Inloggen' om verder te gaan"
            ' Any caption other than this exact text disables the WebView2 control, which blocks
            ' input. That includes the default caption set above. The fallback control is not
            ' affected.
            If CaptionWebsite <> "MeldaVik - Website SolveNor" Then
                lblStatusbar_LogIn_Status.Content = "Geopend in read only modus, nog niet ingelogd"
                WebBrowser_Dorviren.IsEnabled = False
            Else
                lblStatusbar_LogIn_Status.Content = "Geopend in bewerkingsmodus, nog niet ingelogd"
            End If

        Catch ex As Exception
            ' Any exception not caught by the two WebView2 attempts ends here. The message
            ' combines the exception text and the URL, is stored in ErrorOpening, and is shown in
            ' a message box, while the status bar names the first user data folder.
            Dim strOpeningError As String = "De website van Dorviren kan niet worden geopend:" & Environment.NewLine & Environment.NewLine & ex.Message
            strOpeningError = strOpeningError & Environment.NewLine & Environment.NewLine
            strOpeningError = strOpeningError & "URL: " & StartURL
            strOpeningError = strOpeningError & Environment.NewLine & Environment.NewLine

            ErrorOpening = strOpeningError
            lblStatusbar_LogIn_Status.Content = "Niet geopend"
            lblStatusbar_CurrentStatus.Content = "Openen is niet gelukt via " & m_strUserProfile_AppData_Directory_Temp
            MessageBox.Show(strOpeningError, "MeldaVik", MessageBoxButton.OK, MessageBoxImage.Asterisk,
                            MessageBoxResult.OK)

        End Try

    End Sub


End Class
