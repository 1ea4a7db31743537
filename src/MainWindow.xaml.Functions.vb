' Code-behind for the main window covering four areas: the embedded WebView2 page, the two
' web-service address boxes, the parent and status lists of sent declarations, and startup
' configuration. Navigation results drive the status bar, the back and forward buttons and
' m_bWebSiteOpened, which the back and forward handlers check before moving. CurrentPath reads the
' command line and the current user's registry to build m_strConnection, the temp and search
' folders, and IsProduction. The reset buttons read IsProduction to choose between test and
' production defaults, so they give the intended choice only after CurrentPath has run.
Imports System.IO
Imports System.Xml.XPath
Imports Microsoft.Web
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Automation
Imports System.Windows.Interop
Imports System.Windows.Media
Imports System.Runtime.InteropServices
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports WinForms = System.Windows.Forms
Imports System.Data.OleDb
Imports System.ServiceModel.Security
Imports System.Net


Imports System.Xml.Serialization

Imports System.Net.Http
Imports System.Net.Http.Headers


Imports System.Data
Imports System.Data.SqlClient


Imports System.Xml.Schema

Partial Public Class MainWindow
    Inherits System.Windows.Window

#Region "Functions"
    'Functies

    Private Sub WebBrowser_Dorviren_NavigationCompleted(ByVal sender As Object, ByVal e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles WebBrowser_Dorviren.NavigationCompleted
        ' All exceptions are swallowed, so a failure while updating any control leaves the rest of
        ' the UI as it was; the Finally block still hides the progress bar on every outcome.
        Try
            If e.IsSuccess = False Then
                'https://learn.microsoft.com/nl-nl/dotnet/api/system.net.httpstatuscode?view=net-8.0
                'https://learn.microsoft.com/en-us/microsoft-edge/webview2/reference/win32/corewebview2navigationcompletedeventargs?view=webview2-1.0.2651.64

                If e.WebErrorStatus = CoreWebView2WebErrorStatus.HostNameNotResolved Then
                    ' Both branches store the error status text; when sender is a WebView2, the
                    ' assignment further down replaces it with the page source address.
                    m_strErrorOpening = e.WebErrorStatus.ToString()
                Else
                    m_strErrorOpening = e.WebErrorStatus.ToString()
                End If

                ' On a failed navigation any status other than 200 OK sets the short failure text
                ' in the status bar.
                If e.HttpStatusCode <> HttpStatusCode.OK Then
                    lblStatusBarAccesstext.Content = "Openen is niet gelukt"
                End If

                ' Clearing this flag turns the back and forward click handlers into no-ops until
                ' it is set again.
                m_bWebSiteOpened = False

                ' The browser is hidden rather than removed, so the label placed in the same grid
                ' becomes the visible content.
                WebBrowser_Dorviren.Visibility = Windows.Visibility.Hidden

                gridWebSite.Background = Brushes.Transparent

                lblStartUpWebSite.Content = "De Website reageert niet meer." & Environment.NewLine & Environment.NewLine &
                    "Om de website van Dorviren op de standaardpagina te heropenen:" & Environment.NewLine & Environment.NewLine &
                    "- Klik op de knop 'Vernieuw Website.'" & Environment.NewLine & Environment.NewLine &
                    "   of" & Environment.NewLine & Environment.NewLine &
                    "Klik op 'Openen' in op het lint." & Environment.NewLine & Environment.NewLine &
                    "------------------------------------------------------------------------------" & Environment.NewLine & Environment.NewLine &
                    "Lukt dit niet:" & Environment.NewLine & Environment.NewLine &
                    "- Zoek de tekst '<- Terug' onder 'Berichtloket' om terug te gaan."

                lblStartUpWebSite.Visibility = Windows.Visibility.Visible
                ' Forces the label to redraw at once with the new recovery instructions.
                lblStartUpWebSite.InvalidateVisual()

                textblockInzicht_ConnectionStatus.Text = "Verbinding gesloten"

                ' Implicit conversion from Object; sender is expected to be the WebView2 that
                ' raised the event.
                Dim myWebBrowser As Microsoft.Web.WebView2.Wpf.WebView2 = sender

                If myWebBrowser IsNot Nothing Then
                    m_strErrorOpening = myWebBrowser.CoreWebView2.Source
                End If
            Else
                Dim myWebBrowser As Microsoft.Web.WebView2.Wpf.WebView2 = sender

                If myWebBrowser IsNot Nothing Then
                    ' The document title of the loaded page becomes the status-bar text.
                    Dim m_Text As String = myWebBrowser.CoreWebView2.DocumentTitle

                    ' When the bar holds exactly the login prompt, the title is appended and the
                    ' prompt stays readable. Any other text is replaced and the bar switches to
                    ' the secured login status.
                    If lblStatusBarWebSite.Content.ToString() = "Klik op 'Inloggen' om verder te gaan" Then
                        lblStatusBarWebSite.Content = lblStatusBarWebSite.Content.ToString() & ". " & m_Text
                    Else
                        lblStatusBarWebSite.Content = m_Text

                        lblStatusbar_LogIn_Status.Content = "Geopend in bewerkingsmodus, beveiligd"
                        ' The lock icon path is built from m_strExtraSmallImageSource as
                        ' "Images/lock_<value>.png", relative to the application.
                        imgStatusbar_LogIn_Lock.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("Images/lock_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))
                    End If

                    ' Each button is enabled only when the browser has history in that direction,
                    ' and both are made visible once a page has loaded.
                    If WebBrowser_Dorviren.CanGoBack Then
                        cmdWebSite_Navigate_Left.IsEnabled = True
                    Else
                        cmdWebSite_Navigate_Left.IsEnabled = False
                    End If

                    cmdWebSite_Navigate_Left.Visibility = Windows.Visibility.Visible

                    If WebBrowser_Dorviren.CanGoForward Then
                        cmdWebSite_Navigate_Right.IsEnabled = True
                    Else
                        cmdWebSite_Navigate_Right.IsEnabled = False
                    End If

                    cmdWebSite_Navigate_Right.Visibility = Windows.Visibility.Visible

                    textblockInzicht_ConnectionStatus.Text = ""

                    ' On success the field holds the address of the loaded page, just as it does
                    ' in the failure branch.
                    m_strErrorOpening = myWebBrowser.CoreWebView2.Source

                End If
            End If


        Catch ex As Exception

        Finally
            WaitingProgressBar_Hide()

        End Try

    End Sub

    Private Sub BtnURLDefaultDownloaden_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Nothing converts to 0 for an Integer; the variable receives the button the user pressed.
        Dim iResponse As Integer = Nothing

        ' The prompt shows the address currently in use, and Cancel is the default button, so
        ' pressing Enter keeps it.
        iResponse = Windows.MessageBox.Show("het adres van de webservice 'Downloaden' wordt terugezet naar de standaardwaarde: " & Environment.NewLine & Environment.NewLine &
            URL_SolveNor_Downloaden, m_strAppTitle, MessageBoxButton.OKCancel, MessageBoxImage.Question, MessageBoxResult.Cancel)
        If iResponse = MessageBoxResult.OK Then
            ' IsProduction is set in CurrentPath from whether the database path contains "Test".
            If IsProduction = True Then
                txtURLDownloaden.Text = URL_Dorviren_Default_EDP_Downloaden_2024_Productie
            Else
                txtURLDownloaden.Text = URL_Dorviren_Default_EDP_Downloaden_2024_Test
            End If

            ' Writing the text box already updates the address through TxtURL_TextChanged; this
            ' line assigns it again from the box text.
            URL_SolveNor_Downloaden = txtURLDownloaden.Text
        End If
    End Sub

    Private Sub BtnURLDefaultIndienen_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim iResponse As Integer = 0

        ' Same flow as the 'Downloaden' reset, applied to the 'Indienen' address and its text box.
        iResponse = Windows.MessageBox.Show("het adres van de webservice 'Indienen' wordt terugezet naar de staardwaarde " & Environment.NewLine & Environment.NewLine &
            URL_SolveNor_Indienen, m_strAppTitle, MessageBoxButton.OKCancel, MessageBoxImage.Question, MessageBoxResult.Cancel)
        If iResponse = MessageBoxResult.OK Then
            If IsProduction = True Then
                txtURLIndienen.Text = URL_Dorviren_Default_EDP_Indienen_2024_Productie
            Else
                txtURLIndienen.Text = URL_Dorviren_Default_EDP_Indienen_2024_Test
            End If

            URL_SolveNor_Indienen = txtURLIndienen.Text
        End If

    End Sub

    ''' <summary>
    ''' The services read their addresses from URL_SolveNor_Indienen and _Downloaden, which follow the
    ''' text boxes, whether the user types an address or it is restored or reset.
    ''' </summary>
    Private Sub TxtURL_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtURLIndienen.TextChanged, txtURLDownloaden.TextChanged
        ' Both fields are refreshed whichever box changed, and Trim keeps leading or trailing
        ' spaces out of the addresses.
        URL_SolveNor_Indienen = txtURLIndienen.Text.Trim
        URL_SolveNor_Downloaden = txtURLDownloaden.Text.Trim
    End Sub

    Private Sub CmdHelp_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdHelp.Click
        ' An empty help path makes the button do nothing; any error from starting the file is
        ' reported instead of thrown.
        If m_strPathHelpFile <> "" Then
            Try
                System.Diagnostics.Process.Start(m_strPathHelpFile)
            Catch ex As Exception
                MessageBox.Show("cmdHelp_Click fout" & Environment.NewLine & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk)

            End Try
        End If
    End Sub

    Private Sub CmdExpand_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdExpand.Click
        ' Toggles the ribbon between minimized and expanded.
        If Ribbon.IsMinimized = True Then
            Ribbon.IsMinimized = False

        Else
            Ribbon.IsMinimized = True

        End If

        ' Runs after the toggle, once IsMinimized already holds its new value.
        SetTooltipcmdExpand()

    End Sub

    Private Sub cmdWebSite_Navigate_Left_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdWebSite_Navigate_Left.Click
        ' The move happens only while a site counts as opened; any error from GoBack is ignored.
        If m_bWebSiteOpened = True Then
            Try
                If WebBrowser_Dorviren.CanGoBack Then
                    WebBrowser_Dorviren.GoBack()
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub cmdWebSite_Navigate_Right_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdWebSite_Navigate_Right.Click
        ' Mirror of the back handler for forward history.
        If m_bWebSiteOpened = True Then
            Try
                If WebBrowser_Dorviren.CanGoForward Then
                    WebBrowser_Dorviren.GoForward()
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub LstVerzondenDeclaraties_Actueel_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles lstVerzondenDeclaraties_Actueel.SelectionChanged
        ' Each change of the parent selection rechecks return information for the now selected
        ' declaration.
        Dorviren_ControleerOpOntvangenRetourInformatie_Actueel()

    End Sub

    Private Sub lstVerzondenDeclaraties_StatusDorviren_Actueel_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles lstVerzondenDeclaraties_StatusDorviren_Actueel.SelectionChanged
        'Select the parent(Dorviren_Bestanden_Actueel) and lstVerzondenDeclaraties_Actueel whitch is linked to the child lstVerzondenDeclaraties_StatusDorviren_Actueel

        Try

            ' SelectedValue is converted to DorvirenBestand; a wrong type throws and is swallowed
            ' by the Catch.
            Dim mySelectedDorviren_Bestand_Actueel As SolveNor.Request.DorvirenBestand = lstVerzondenDeclaraties_StatusDorviren_Actueel.SelectedValue

            If mySelectedDorviren_Bestand_Actueel Is Nothing = False Then

                ' Lazy query over the parent collection, matched on the declaration ID as a
                ' string; FirstOrDefault runs it and yields Nothing when no parent matches, and
                ' then nothing changes.
                Dim mySelectedParentDorviren_Bestand_Actueel = From i In Dorviren_Bestanden_Actueel Where i.Declaratie_ID_As_String = mySelectedDorviren_Bestand_Actueel.Declaratie_ID_As_String

                Dim myFirstSelectedParentDorvirenBestand = mySelectedParentDorviren_Bestand_Actueel.FirstOrDefault

                If myFirstSelectedParentDorvirenBestand Is Nothing = False Then

                    ' The parent is set only when it has no selection or points at another
                    ' declaration. For example, child ID "123" with parent "456" selected moves
                    ' the parent to the "123" entry. Setting the parent raises its
                    ' SelectionChanged, which runs the return-information check.
                    If lstVerzondenDeclaraties_Actueel.SelectedValue Is Nothing Then

                        lstVerzondenDeclaraties_Actueel.SelectedValue = myFirstSelectedParentDorvirenBestand

                    Else

                        ' Matching IDs leave the parent alone, so re-selecting a status row does
                        ' not trigger the parent check again.
                        If CType(lstVerzondenDeclaraties_Actueel.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_ID_As_String <> CType(lstVerzondenDeclaraties_StatusDorviren_Actueel.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_ID_As_String Then

                            lstVerzondenDeclaraties_Actueel.SelectedValue = myFirstSelectedParentDorvirenBestand

                        End If

                    End If

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub LstVerzondenDeclaraties_Archief_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles lstVerzondenDeclaraties_Archief.SelectionChanged
        ' Archive counterpart of the current-list handler, with the archive return-information
        ' check.
        Dorviren_ControleerOpOntvangenRetourInformatie_Archief()

    End Sub

    Private Sub lstVerzondenDeclaraties_StatusDorviren_Archief_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles lstVerzondenDeclaraties_StatusDorviren_Archief.SelectionChanged
        'Select the parent(Dorviren_Bestanden_Archief) and lstVerzondenDeclaraties_Archief whitch is linked to the child lstVerzondenDeclaraties_StatusDorviren_Archief

        Try

            ' Same synchronisation as the current-list status handler, against
            ' Dorviren_Bestanden_Archief and the archive list.
            Dim mySelectedDorviren_Bestand_Archief As SolveNor.Request.DorvirenBestand = lstVerzondenDeclaraties_StatusDorviren_Archief.SelectedValue

            If mySelectedDorviren_Bestand_Archief Is Nothing = False Then

                Dim mySelectedParentDorviren_Bestand_Archief = From i In Dorviren_Bestanden_Archief Where i.Declaratie_ID_As_String = mySelectedDorviren_Bestand_Archief.Declaratie_ID_As_String

                Dim myFirstSelectedParentDorvirenBestand = mySelectedParentDorviren_Bestand_Archief.FirstOrDefault

                If myFirstSelectedParentDorvirenBestand Is Nothing = False Then

                    If lstVerzondenDeclaraties_Archief.SelectedValue Is Nothing Then

                        lstVerzondenDeclaraties_Archief.SelectedValue = myFirstSelectedParentDorvirenBestand

                    Else

                        ' Reassigns only when the archive parent shows a different declaration ID
                        ' than the selected status row.
                        If CType(lstVerzondenDeclaraties_Archief.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_ID_As_String <> CType(lstVerzondenDeclaraties_StatusDorviren_Archief.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_ID_As_String Then

                            lstVerzondenDeclaraties_Archief.SelectedValue = myFirstSelectedParentDorvirenBestand

                        End If

                    End If

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub LstIndienen_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles lstIndienen.SelectionChanged
        ' Refreshes the enabled state of the submit button in the ribbon after each selection
        ' change.
        SetEnabled_Tab_Start_Group_Home_Button_Indienen()

    End Sub

    Private Sub LstOpvragen_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles lstOpvragen.SelectionChanged
        ' Refreshes the enabled state of the download button in the ribbon after each selection
        ' change.
        SetEnabled_Tab_Start_Group_Home_Button_Download()

    End Sub


    Private Sub ChkSelectAllIndienen_Checked(sender As Object, e As RoutedEventArgs) Handles chkSelectAllIndienen.Checked

        ' Selecting rows one by one raises lstIndienen.SelectionChanged for each row, and each
        ' event refreshes the submit button.
        Try
            Dim o As Object = Nothing

            For i As Integer = 0 To lstIndienen.Items.Count - 1
                Dim strItem As Object = lstIndienen.Items(i)

                ' Items whose container has not been generated return Nothing and are skipped;
                ' lstIndienen does not virtualize, so every row has one.
                o = lstIndienen.ItemContainerGenerator.ContainerFromItem(strItem)

                If TypeOf o Is System.Windows.Controls.ListBoxItem Then
                    CType(o, System.Windows.Controls.ListBoxItem).IsSelected = True
                End If
            Next i

            ' The tooltip now describes the opposite action, which the next click on the box
            ' performs.
            chkSelectAllIndienen.ToolTip = "Klik om alle declaratieregels te deselecteren"

        Catch ex As Exception
            MessageBox.Show("chkSelectAllIndienen_Checked fout" & Environment.NewLine & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk)

        End Try

    End Sub

    Private Sub ChkSelectAllIndienen_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkSelectAllIndienen.Unchecked
        Try
            Dim o As Object = Nothing

            ' Same walk as the Checked handler, clearing IsSelected on each generated row
            ' container.
            For i As Integer = 0 To lstIndienen.Items.Count - 1
                Dim strItem As Object = lstIndienen.Items(i)

                o = lstIndienen.ItemContainerGenerator.ContainerFromItem(strItem)

                If TypeOf o Is System.Windows.Controls.ListBoxItem Then
                    CType(o, System.Windows.Controls.ListBoxItem).IsSelected = False
                End If
            Next i

            ' The tooltip is switched back to describe selecting all rows.
            chkSelectAllIndienen.ToolTip = "Klik om alle declaratieregels te selecteren"

        Catch ex As Exception
            MessageBox.Show("chkSelectAllIndienen_Unchecked fout" & Environment.NewLine & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk)

        End Try
    End Sub


    ''' <summary>
    ''' Returns the raw bytes of the file; no Base64 encoding happens here. It returns Nothing when
    ''' the file does not exist or reading fails, including an OverflowException from CType when the
    ''' file is longer than Integer.MaxValue bytes.
    ''' </summary>
    Public Function ConvertFileToBase64Binary(ByVal fileName As String) As Byte()
        Dim myBinaryFileContent() As Byte = Nothing

        Try
            If My.Computer.FileSystem.FileExists(fileName) = True Then

                Using binaryFile As System.IO.FileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    ' ReadBytes with the full length reads the whole file in one call.
                    Dim br As System.IO.BinaryReader = New System.IO.BinaryReader(binaryFile)

                    myBinaryFileContent = br.ReadBytes(CType(binaryFile.Length, Integer))

                    binaryFile.Close()
                End Using

            End If
        Catch ex As Exception

        End Try

        Return myBinaryFileContent
    End Function

    Public Function CurrentPath() As String
        'deze functie bepaald welke database en welk pad in gebruik is. MeldaVik.mdb of MeldaVik.accdb of MeldaVikSQL.ini

        Dim myReturn As String = String.Empty

        Dim myCurrentDirectoryTabINI As String = String.Empty

        ' Default registry root under the current user, the same location that VB's SaveSetting
        ' and GetSetting use, keyed by the fixed software title.
        m_strRegistryPath = "Software\VB And VBA Program Settings\" & CurrentSoftwareTitle() & "\"

        '-------------------------------------------
        'Check for command line parameters

        Dim strCommand As String = Trim(My.Application.MijnCommand.ToString)
        ' Reset on each call, so the ID stays 0 when no parameter supplies one.
        m_lDeclarant_ID = 0

        If Trim(My.Application.MijnCommand.ToString) <> "" Then 'Command line parameters
            ' The expected form has a name between the third character and "]", followed by an ID
            ' in parentheses. For example "-[ABC](42)": "]" sits at index 5, Substring(2, 3) gives
            ' "ABC", the rest is "(42)", and the digits up to ")" give 42.
            Dim lPos As Integer = My.Application.MijnCommand.ToString.IndexOf("]")
            If lPos > -1 Then
                ' The first two characters are skipped whatever they are; a blank name keeps the
                ' default registry path.
                Dim strCompany As String = Trim(My.Application.MijnCommand.ToString.Substring(2, lPos - 2))

                If strCompany <> "" Then
                    m_strRegistryPath = "Software\VB And VBA Program Settings\" & strCompany & "\"
                End If

                strCommand = Trim(strCommand.Substring(lPos + 1))

                Try
                    If strCommand.Trim <> "" Then
                        lPos = strCommand.IndexOf("(")

                        If lPos > -1 Then
                            strCommand = Trim(strCommand.Substring(lPos + 1))

                            lPos = strCommand.IndexOf(")")

                            If lPos > -1 Then
                                ' A non-numeric ID makes CInt throw, and the Catch sets the ID
                                ' back to 0.
                                m_lDeclarant_ID = CInt(strCommand.Substring(0, lPos).Trim)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    m_lDeclarant_ID = 0
                End Try
            End If
        End If
        '-------------------------------------------

        Try
            ' OpenSubKey returns Nothing when the StartUp key is missing, so GetValue throws and
            ' the Catch at the end shows the start-first message. A missing value with the key
            ' present falls through to the default test database. Registry key names are
            ' case-insensitive, so "StartUp" and "Startup" open the same key.
            If My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "StartUp").GetValue("DatabaseNameAndDirectory") IsNot Nothing Then

                ' The file extension chooses the provider: ".accdb" uses ACE, ".mdf" builds an SQL
                ' Server connection from separate registry values, and anything else uses Jet 4.0.
                If InStr(My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "Startup").GetValue("DatabaseNameAndDirectory").ToString, ".accdb") Then
                    m_strConnection = "Provider=Microsoft.ACE.OLEDB.12.0;User Id=admin;Password=;Data Source=" & My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "Startup").GetValue("DatabaseNameAndDirectory").ToString

                ElseIf InStr(My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "Startup").GetValue("DatabaseNameAndDirectory").ToString, ".mdf") Then
                    'Microsoft SQL Server
                    Dim strSQLServer_DataSource As String = My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "Startup").GetValue("SQLServer_DataSource").ToString
                    ' Each SQL value is read with ToString and no Nothing check, so a missing one
                    ' throws and ends in the Catch.
                    Dim strSQLServer_InitialCatalog As String = My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "Startup").GetValue("SQLServer_InitialCatalog").ToString
                    Dim strSQLServer_UserId As String = My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "Startup").GetValue("SQLServer_UserId").ToString
                    ' The pool parameters are appended to the connection string without a
                    ' separator, so the stored value must start with its own semicolon.
                    Dim strSQLServer_PoolParams As String = My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "Startup").GetValue("SQLServer_PoolParams").ToString
                    Dim strSQLServer_Password As String = String.Empty

                    If strSQLServer_UserId = "" Then
                        'Trusted_Connection = True;

                        strSQLServer_Password = ""
                    ElseIf strSQLServer_UserId = "" Then
                        strSQLServer_Password = ""
                    Else
                        strSQLServer_Password = ""

                        ' A stored password is used when present; otherwise the user is prompted
                        ' for one.
                        If My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "StartUp").GetValue("SQLServer_Password") IsNot Nothing Then
                            strSQLServer_Password = My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "Startup").GetValue("SQLServer_Password").ToString
                        End If

                        If strSQLServer_Password = "" Then
                            strSQLServer_Password = InputBox("De toegangscode tot SQL Server:", m_strAppTitle & " SQL", "")
                        End If

                    End If

                    ' An empty user ID selects Windows integrated security, and then no password
                    ' is included.
                    If strSQLServer_UserId = "" Then
                        m_strConnection = "Provider=SQLOLEDB;Data Source=" & strSQLServer_DataSource & ";Integrated Security=SSPI;Initial Catalog=" + strSQLServer_InitialCatalog + strSQLServer_PoolParams

                    Else
                        m_strConnection = "Provider=SQLOLEDB;Data Source=" & strSQLServer_DataSource & ";Initial Catalog=" + strSQLServer_InitialCatalog + ";User Id=" & strSQLServer_UserId & ";Password=" & strSQLServer_Password & strSQLServer_PoolParams

                    End If

                    ' Marks the SQL Server mode for the rest of the window; no branch here sets it
                    ' back to False.
                    m_bIsSQLServer = True

                Else
                    m_strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;User Id=admin;Password=;Data Source=" & My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "Startup").GetValue("DatabaseNameAndDirectory").ToString
                End If

                myReturn = My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "StartUp").GetValue("DatabaseNameAndDirectory").ToString

            Else
                ' Without a stored database, the default is a test database under the roaming
                ' application data folder, so the "Test" check below sets test mode.
                myReturn = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString & "\" & m_strAppTitle & "\Database Test\MeldaVik.mdb"

                m_strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;User Id=admin;Password=;Data Source=" & myReturn

            End If

            m_strCurrentDatabaseNameAndDirectory = myReturn


            ' For SQL Server the stored path points to the .ini beside the .mdf. For example
            ' "C:\Data\MeldaVikSQL.mdf" becomes "C:\Data\MeldaVikSQL.ini". The match needs the
            ' preceding backslash.
            If InStr(m_strCurrentDatabaseNameAndDirectory, "MeldaVikSQL.mdf") Then
                ' Only the stored name is rewritten; myReturn keeps the .mdf path, which the
                ' folder derivations below rely on.
                m_strCurrentDatabaseNameAndDirectory = Replace(m_strCurrentDatabaseNameAndDirectory, "\MeldaVikSQL.mdf", "\MeldaVikSQL.ini")
            End If


            ' Temp goes next to the database file. For example "C:\Praktijk\MeldaVik.accdb" gives
            ' "C:\Praktijk\Temp\".
            If InStr(myReturn, "MeldaVik.mdb") Then
                ' Only the file name is stripped, which leaves the folder with its trailing
                ' backslash.
                m_strUserProfile_AppData_Directory_Temp = Replace(myReturn, "\MeldaVik.mdb", "\")

            ElseIf InStr(myReturn, "MeldaVik.accdb") Then
                m_strUserProfile_AppData_Directory_Temp = Replace(myReturn, "\MeldaVik.accdb", "\")

            ElseIf InStr(myReturn, "MeldaVikSQL.mdf") Then
                m_strUserProfile_AppData_Directory_Temp = Replace(myReturn, "\MeldaVikSQL.mdf", "\")

            Else
                ' Fallback for database file names that match none of the known ones, under
                ' Documents.
                m_strUserProfile_AppData_Directory_Temp = Environment.GetFolderPath(Environment.SpecialFolder.Personal).ToString & "\MeldaVik\Database Test\"
            End If

            m_strUserProfile_AppData_Directory_Temp &= "Temp\"

            ' Any occurrence of "Test" in the database path, folder names included, selects test
            ' mode.
            If InStr(myReturn, "Test") Then
                IsProduction = False

                ' Test and production each remember their own last search path. Without one, the
                ' folder is "Documents\Dorviren\" beside the database, e.g.
                ' "C:\Praktijk\Documents\Dorviren\".
                If My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "FormInvoiceInsurance").GetValue("LastSearchPathDorviren_Test") IsNot Nothing Then
                    ' The value is returned as stored, with no trailing backslash added.
                    myCurrentDirectoryTabINI = My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "FormInvoiceInsurance").GetValue("LastSearchPathDorviren_Test").ToString

                ElseIf InStr(myReturn, "MeldaVik.mdb") Then
                    myCurrentDirectoryTabINI = Replace(myReturn, "\MeldaVik.mdb", "\Documents\Dorviren\")

                ElseIf InStr(myReturn, "MeldaVik.accdb") Then
                    myCurrentDirectoryTabINI = Replace(myReturn, "\MeldaVik.accdb", "\Documents\Dorviren\")

                ElseIf InStr(myReturn, "MeldaVikSQL.mdf") Then
                    myCurrentDirectoryTabINI = Replace(myReturn, "\MeldaVikSQL.mdf", "\Documents\Dorviren\")

                Else
                    myCurrentDirectoryTabINI = Environment.GetFolderPath(Environment.SpecialFolder.Personal).ToString & "\MeldaVik\Database Test\Documents\Dorviren\"
                End If
            Else
                ' Production mode mirrors the test branch, using the "LastSearchPathDorviren"
                ' value instead of the "_Test" one. A missing FormInvoiceInsurance key throws here
                ' after the connection string has already been set.
                IsProduction = True

                If My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "FormInvoiceInsurance").GetValue("LastSearchPathDorviren") IsNot Nothing Then
                    myCurrentDirectoryTabINI = My.Computer.Registry.CurrentUser.OpenSubKey(m_strRegistryPath & "FormInvoiceInsurance").GetValue("LastSearchPathDorviren").ToString

                ElseIf InStr(myReturn, "MeldaVik.mdb") Then
                    myCurrentDirectoryTabINI = Replace(myReturn, "\MeldaVik.mdb", "\Documents\Dorviren\")

                ElseIf InStr(myReturn, "MeldaVik.accdb") Then
                    myCurrentDirectoryTabINI = Replace(myReturn, "\MeldaVik.accdb", "\Documents\Dorviren\")

                ElseIf InStr(myReturn, "MeldaVikSQL.mdf") Then
                    myCurrentDirectoryTabINI = Replace(myReturn, "\MeldaVikSQL.mdf", "\Documents\Dorviren\")

                Else
                    myCurrentDirectoryTabINI = Environment.GetFolderPath(Environment.SpecialFolder.Personal).ToString & "\MeldaVik\Database Test\Documents\Dorviren\"
                End If

            End If

        Catch ex As Exception
            ' The exception is only reported, so callers get whatever folder was derived before
            ' the failure, possibly an empty string, along with any fields already set.
            MessageBox.Show("Start eerst " & m_strAppTitle & " op via menu financieel declaraties verzekeraar en klik 'Dorviren'. Fout: " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk)

        End Try

        ' Returns the search folder for the selected mode, not the database path; the database
        ' path is kept in m_strCurrentDatabaseNameAndDirectory.
        Return myCurrentDirectoryTabINI
    End Function

    Public Function CurrentSoftwareTitle() As String
        ' A fixed title, used to build the default registry path in CurrentPath.
        Dim strReturn As String = "MeldaVik"

        Return strReturn
    End Function

    Friend Function CurrentVersionMeldaVik() As Integer
        ' Returns the stored version number unchanged.
        Return m_iCurrentVersionMeldaVik

    End Function

#End Region

End Class
