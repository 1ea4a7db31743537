' Main window of the SolveNor part of TabDents: it keeps the window's settings and state, exposes
' the submit and download URLs, the certificate ID and the lists of DorvirenBestand items, and
' switches between the four ribbon panels. On startup, Initialized selects the first tab; Loaded
' then calls LeesInstellingen to restore the registry settings, fills the table-format combos and
' awaits the three list fills, and only then clears m_bIsLoading. While that flag is set,
' Ribbon_SelectionChanged only toggles panel visibility. On close, MainWindow_Closed writes the
' same registry values back, releases the datasets and closes the two other windows. IsProduction
' decides which set of value names both the read and the write use.
Imports System.Collections.ObjectModel
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.Win32
Imports System.Net.Http
Imports Microsoft.Web.WebView2.Core
Imports System.IO.Compression

Imports System.Data.Odbc
Imports System.Windows.Threading

Imports System.Windows.Ink


Partial Public Class MainWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Word table format held by the window; it starts as the five-column preset.
    ''' </summary>
    Private m_objTableFormat As Microsoft.Office.Interop.Word.WdTableFormat = Microsoft.Office.Interop.Word.WdTableFormat.wdTableFormatColumns5

    ''' <summary>
    ''' Starts True and is cleared only in the Finally of MainWindow_Loaded, so it is cleared even
    ''' when loading throws; Ribbon_SelectionChanged skips list refreshes while it is True.
    ''' </summary>
    Private m_bIsLoading As Boolean = True
    Private m_bIsSQLServer As Boolean = False
    Private m_bForceDorviren_CertificaatID As Boolean = False
    Private m_bIsProduction As Boolean = False
    Private m_bOpvragenTeVerwerkenRetourInformatie_HasNewRecords As Boolean = False
    ''' <summary>
    ''' This flag and its Archief twin decide, when a tab is selected, between a full refill of the
    ''' list and only checking for newly received return information.
    ''' </summary>
    Private m_bListNeedsRepaint_Actueel As Boolean = False
    Private m_bListNeedsRepaint_Archief As Boolean = False
    Private m_bWebSiteOpened As Boolean = False

    Private m_iCurrentVersionTabDents As Integer = 0

    Private m_strCurrentDatabaseNameAndDirectory As String = String.Empty
    Private m_strAppTitle As String = "TabDents SolveNor"
    Private m_strRegistryPath As String = String.Empty
    Private m_strPathHelpFile As String = String.Empty
    Private m_strConnection As String = String.Empty
    Private m_strSecurityCertificate_Dorviren As String = String.Empty
    Private m_strDorviren_CertificaatID As String = String.Empty
    Private m_strURL_SolveNor_Indienen As String = String.Empty
    Private m_strURL_SolveNor_Downloaden As String = String.Empty

    Private m_strExtraSmallImageSource As String = "16"
    Private m_strSmallImageSource As String = "16"
    Private m_strLargeImageSource As String = "32"
    Private m_strExtraLargeImageSource As String = "48"
    Private m_strUserProfile_AppData_Directory_Temp As String = String.Empty
    Private m_strCurrentUrl As String = String.Empty
    Private m_strErrorOpening As String = String.Empty

    Private m_lDeclarant_ID As Integer = 0

    ''' <summary>
    ''' Field initializers run before the constructor body, so CurrentPath() is evaluated once,
    ''' before InitializeComponent, and the value never changes afterwards.
    ''' </summary>
    Private ReadOnly m_strCurrentPath As String = CurrentPath()

    ''' <summary>
    ''' InitializeComponent builds the XAML tree; the named controls used by the handlers below
    ''' exist only after it has run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Property ApplicationTitle As String
        Get
            Return m_strAppTitle
        End Get
        Set
            m_strAppTitle = Value
        End Set
    End Property

    Friend Property ForceDorviren_CertificaatID As Boolean
        Get
            Return m_bForceDorviren_CertificaatID
        End Get
        Set
            m_bForceDorviren_CertificaatID = Value
        End Set
    End Property

    ''' <summary>
    ''' Set this before the window loads, because LeesInstellingen reads it to pick the production
    ''' or test value names (for example "EmailAddress" or "EmailAddressTest").
    ''' </summary>
    Friend Property IsProduction As Boolean
        Get
            Return m_bIsProduction
        End Get
        Set
            m_bIsProduction = Value
        End Set
    End Property

    ''' <summary>
    ''' Prefix for both registry subkeys used here, "SolveNor" and "FormInvoiceInsurance", under
    ''' HKEY_CURRENT_USER.
    ''' </summary>
    Public Property RegistryPath As String
        Get
            Return m_strRegistryPath
        End Get
        Set
            m_strRegistryPath = Value
        End Set
    End Property


    ''' <summary>
    ''' Backing field set by callers; LeesInstellingen fills the txtURLIndienen text box from the
    ''' registry, not this property.
    ''' </summary>
    Friend Property URL_SolveNor_Indienen As String
        Get
            Return m_strURL_SolveNor_Indienen
        End Get
        Set(ByVal value As String)
            m_strURL_SolveNor_Indienen = value
        End Set
    End Property

    Friend Property URL_SolveNor_Downloaden As String
        Get
            Return m_strURL_SolveNor_Downloaden
        End Get
        Set(ByVal value As String)
            m_strURL_SolveNor_Downloaden = value
        End Set
    End Property

    Friend Property Dorviren_CertificaatID As String
        Get
            ' Reading this property can have side effects: a blank or whitespace-only ID calls
            ' GetSecurityCertificate_Dorviren(True) before returning. The field is then returned as
            ' it stands. Assign String.Empty rather than Nothing, because Trim on Nothing throws.
            If m_strDorviren_CertificaatID.Trim = "" Then
                GetSecurityCertificate_Dorviren(True)
            End If
            Return m_strDorviren_CertificaatID
        End Get
        Set
            m_strDorviren_CertificaatID = Value
        End Set
    End Property

    ''' <summary>
    ''' Each list starts as an empty collection, so code that reads it before the first fill gets an
    ''' empty list rather than Nothing; ObservableCollection notifies bound controls on Add, Remove
    ''' and Clear.
    ''' </summary>
    Friend Property Dorviren_Bestanden_Actueel As ObservableCollection(Of SolveNor.Request.DorvirenBestand) = New ObservableCollection(Of SolveNor.Request.DorvirenBestand)
    Friend Property Dorviren_Bestanden_StatusDorviren_Actueel As ObservableCollection(Of SolveNor.Request.DorvirenBestand) = New ObservableCollection(Of SolveNor.Request.DorvirenBestand)
    Friend Property Dorviren_Bestanden_Archief As ObservableCollection(Of SolveNor.Request.DorvirenBestand) = New ObservableCollection(Of SolveNor.Request.DorvirenBestand)
    Friend Property Dorviren_Bestanden_StatusDorviren_Archief As ObservableCollection(Of SolveNor.Request.DorvirenBestand) = New ObservableCollection(Of SolveNor.Request.DorvirenBestand)
    Public Property Dorviren_Bestanden_Download As ObservableCollection(Of SolveNor.Request.DorvirenBestand) = New ObservableCollection(Of SolveNor.Request.DorvirenBestand)
    Friend Property Dorviren_Bestanden_Indienen As ObservableCollection(Of SolveNor.Request.DorvirenBestand) = New ObservableCollection(Of SolveNor.Request.DorvirenBestand)
    Friend Property Dorviren_Bestanden_Verzonden As ObservableCollection(Of SolveNor.Request.DorvirenBestand) = New ObservableCollection(Of SolveNor.Request.DorvirenBestand)
    Friend Property Dorviren_Bestanden_Opvragen As ObservableCollection(Of SolveNor.Request.DorvirenBestand) = New ObservableCollection(Of SolveNor.Request.DorvirenBestand)
    ''' <summary>
    ''' Single item used as a clipboard; it starts as a new, empty DorvirenBestand.
    ''' </summary>
    Friend Property Dorviren_Bestand_Clipboard As SolveNor.Request.DorvirenBestand = New SolveNor.Request.DorvirenBestand

    ''' <summary>
    ''' Runs before Loaded, so the window is back in Normal state before LeesInstellingen may switch
    ''' it to Maximized.
    ''' </summary>
    Private Sub MainWindow_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        Me.WindowState = WindowState.Minimized
        ' If this changes the index, Ribbon_SelectionChanged runs while m_bIsLoading is still
        ' True, so it only sets panel visibility.
        Ribbon.SelectedIndex = 0
        Me.WindowState = WindowState.Normal
    End Sub

    ''' <summary>
    ''' Brings back the saved settings, fills the table-format combos and the lists, and only then
    ''' ends the loading state, so the handlers that wait for it start to act.
    ''' </summary>
    Private Async Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' The help file path is fixed under the roaming AppData folder and is not checked for
            ' existence here.
            m_strPathHelpFile = $"{ Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) }\TabDents\Database Test\TabDentsDocuments\TabDents - SolveNor.pdf"
            SetToolBarButtonsSize()
            WaitingProgressBar.IsIndeterminate = True

            ' The settings are read first, but the saved index is applied only after
            ' SetContentComboTableFormat has filled the items, because the range check needs the
            ' item count.
            Dim iTableFormat As Integer = LeesInstellingen()
            SetContentComboTableFormat()
            ' Example: a saved 3 with 5 items selects item 3 in both combos; a saved -1 (nothing
            ' stored or a read error) or a saved 7 leaves both combos as they are.
            If iTableFormat >= 0 AndAlso iTableFormat < cboTableFormat_Actueel.Items.Count Then
                cboTableFormat_Actueel.SelectedIndex = iTableFormat
                cboTableFormat_Archief.SelectedIndex = iTableFormat
            End If

            ' The fills run one after another, each awaited to completion; a tab switch during
            ' them does not start a second fill, because m_bIsLoading is still True.
            Await VulLijstTeVerzenden()
            Await VulLijstVerzondenDeclaraties_Actueel()
            Await VulLijstVerzondenDeclaraties_Archief()
        Catch ex As Exception
            ' Err.Description carries the message of the caught exception; the remaining list
            ' fills are skipped, but Finally still runs.
            MsgBox("MainWindow_Loaded: " + Err.Description, vbQuestion + vbMsgBoxSetForeground, "TabDents")
        Finally
            m_bIsLoading = False
            ' Failures to activate or focus the window are ignored so they cannot mask the loading
            ' result.
            Try
                Activate()
                Focus()
            Catch ex As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Reads back what MainWindow_Closed writes, under the same keys, and returns the saved table
    ''' format (-1 when none). The bounds are applied here, after MainWindow_Initialized.
    ''' </summary>
    Private Function LeesInstellingen() As Integer
        Try
            ' CreateSubKey makes the key on first run; every GetValue below then falls back to its
            ' default.
            Dim objRegistryKey_HKCU As RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(m_strRegistryPath & "SolveNor")
            With objRegistryKey_HKCU
                ' Width is used as the marker for all four bounds, because MainWindow_Closed
                ' writes Left, Top, Width and Height together or not at all.
                If .GetValue("Width") IsNot Nothing Then
                    Me.Left = CDbl(.GetValue("Left").ToString)
                    Me.Top = CDbl(.GetValue("Top").ToString)
                    Me.Width = CDbl(.GetValue("Width").ToString)
                    Me.Height = CDbl(.GetValue("Height").ToString)
                End If
                ' SetValue stores a Boolean as its text ("True" or "False"), which CBool converts
                ' back.
                If CBool(.GetValue("IsMaximized", False)) Then Me.WindowState = WindowState.Maximized

                chkSendNotification_Results_Negative.IsChecked = CBool(.GetValue("SendNotification_Results_Negative", False))
                chkSendNotification_Results_All.IsChecked = CBool(.GetValue("SendNotification_Results_All", False))
                chkBrowserType.IsChecked = CBool(.GetValue("BrowserType", False))
                chkDate.IsChecked = CBool(.GetValue("UseDate", False))

                ' The radio button is set only when True is stored; otherwise it keeps its XAML
                ' state, and the two sort types are derived from the buttons so they always match
                ' the ribbon.
                If CBool(.GetValue("Tab_Actueel_Sort_Descending_2025", False)) Then Tab_Actueel_Group_Sorteren_RibbonRadioButton_SortDescending.IsChecked = True
                If CBool(.GetValue("Tab_Archief_Sort_Descending_2025", False)) Then Tab_Archief_Group_Sorteren_RibbonRadioButton_SortDescending.IsChecked = True
                SortType_Actueel = If(Tab_Actueel_Group_Sorteren_RibbonRadioButton_SortDescending.IsChecked = True, Request.DorvirenBestand.BestandComparer.SortType.Descendens, Request.DorvirenBestand.BestandComparer.SortType.Ascendens)
                SortType_Archief = If(Tab_Archief_Group_Sorteren_RibbonRadioButton_SortDescending.IsChecked = True, Request.DorvirenBestand.BestandComparer.SortType.Descendens, Request.DorvirenBestand.BestandComparer.SortType.Ascendens)

                ' MainWindow_Closed stores the rendered width of column 2; a stored 0 or no value
                ' keeps the XAML width, and for example 350.5 becomes a fixed 350.5-unit column.
                dbl_Grid_Actueel_Vertical = CDbl(.GetValue("Splitter_Actueel_Vertical", 0).ToString)
                dbl_Grid_Archief_Vertical = CDbl(.GetValue("Splitter_Archief_Vertical", 0).ToString)
                If dbl_Grid_Actueel_Vertical > 0 Then gridVerzondenDeclaraties_Actueel.ColumnDefinitions(2).Width = New GridLength(dbl_Grid_Actueel_Vertical)
                If dbl_Grid_Archief_Vertical > 0 Then gridVerzondenDeclaraties_Archief.ColumnDefinitions(2).Width = New GridLength(dbl_Grid_Archief_Vertical)

                ' Production and test each have their own value names, as MainWindow_Closed writes them.
                Dim strTest As String = If(IsProduction, "", "Test")
                txtURLIndienen.Text = .GetValue("URLIndienen" & strTest & "_2024", "").ToString
                txtURLDownloaden.Text = .GetValue("URLDownloaden" & strTest & "_2024", "").ToString
                ' The placeholder is saved back trimmed at close, so on the next start the box
                ' reads "Niet bepaald" from the registry rather than an empty string.
                If txtURLIndienen.Text = "" Then txtURLIndienen.Text = "Niet bepaald"
                If txtURLDownloaden.Text = "" Then txtURLDownloaden.Text = "Niet bepaald"
                txtEMailAddress.Text = .GetValue("EmailAddress" & strTest, "").ToString
                txtReferal.Text = .GetValue("Referral" & strTest, "").ToString
                txtTab_Actueel_Group_Selectie_Vanaf.Text = .GetValue("Tab_Actueel" & strTest & "_Vanaf_2025", "").ToString
                txtTab_Archief_Group_Selectie_Vanaf.Text = .GetValue("Tab_Archief" & strTest & "_Vanaf_2025", "").ToString
            End With

            ' The table format sits in a separate subkey; MainWindow_Closed saves it as a Short,
            ' which SetValue stores as text, so "3" becomes 3 through CInt, and -1 is returned
            ' when it is absent.
            Return CInt(My.Computer.Registry.CurrentUser.CreateSubKey(m_strRegistryPath & "FormInvoiceInsurance").GetValue("TableFormat", -1))
        Catch ex As Exception
            MsgBox("LeesInstellingen: " + Err.Description, vbQuestion + vbMsgBoxSetForeground, "TabDents")
            ' Bounds and check boxes applied before the failure stay in effect; -1 makes
            ' MainWindow_Loaded leave the combos alone.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Shows the panel of the tab the ribbon changes to, hides the others and refreshes the lists of
    ''' that tab. SelectionChanged also bubbles up from the combos in the ribbon; those are ignored.
    ''' </summary>
    Private Async Sub Ribbon_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Ribbon.SelectionChanged
        If Not IsInitialized OrElse e.OriginalSource IsNot Ribbon Then Return

        ' Index 0 shows the submit grid, the splitter and the download grid together; any index
        ' outside 0 to 3 hides every panel.
        GridIndienen.Visibility = If(Ribbon.SelectedIndex = 0, Visibility.Visible, Visibility.Hidden)
        GridSplitterHorizontal.Visibility = GridIndienen.Visibility
        GridDownloaden.Visibility = GridIndienen.Visibility
        gridVerzondenDeclaraties_Actueel.Visibility = If(Ribbon.SelectedIndex = 1, Visibility.Visible, Visibility.Hidden)
        gridVerzondenDeclaraties_Archief.Visibility = If(Ribbon.SelectedIndex = 2, Visibility.Visible, Visibility.Hidden)
        gridWebSiteDorviren.Visibility = If(Ribbon.SelectedIndex = 3, Visibility.Visible, Visibility.Hidden)

        ' While the window loads, MainWindow_Loaded fills the lists itself.
        If m_bIsLoading Then Return
        ' The web-site tab (index 3) has no refresh step.
        Select Case Ribbon.SelectedIndex
            Case 0
                Await VulLijstTeVerzenden()
                SetEnabled_Tab_Start_Group_Home_Button_Download()
            Case 1
                If m_bListNeedsRepaint_Actueel Then
                    Await VulLijstVerzondenDeclaraties_Actueel()
                Else
                    Dorviren_ControleerOpOntvangenRetourInformatie_Actueel()
                End If
            Case 2
                If m_bListNeedsRepaint_Archief Then
                    Await VulLijstVerzondenDeclaraties_Archief()
                Else
                    Dorviren_ControleerOpOntvangenRetourInformatie_Archief()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Saves the settings that LeesInstellingen reads back, then releases the datasets and closes
    ''' the helper windows whether or not saving succeeded.
    ''' </summary>
    Private Sub MainWindow_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Try

            ' The registry path is joined to "SolveNor" with no separator. RegistryPath must end
            ' with a backslash to act as a parent key. CreateSubKey opens the key if it exists and
            ' creates it if not.
            Dim objRegistryKey_HKCU As RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(m_strRegistryPath & "SolveNor")
            If Not objRegistryKey_HKCU Is Nothing Then
                Select Case Me.WindowState
                    ' A minimized window writes no bounds and no IsMaximized, so the values from
                    ' the previous session stay as they are.
                    Case WindowState.Minimized

                    Case WindowState.Normal
                        objRegistryKey_HKCU.SetValue("IsMaximized", False)
                        objRegistryKey_HKCU.SetValue("Left", Me.Left)
                        objRegistryKey_HKCU.SetValue("Top", Me.Top)
                        objRegistryKey_HKCU.SetValue("Width", Me.Width)
                        objRegistryKey_HKCU.SetValue("Height", Me.Height)
                    Case WindowState.Maximized
                        ' Stores the maximized bounds moved in by 180 on each side, for example
                        ' Left 0 and Width 1600 become 180 and 1240, so the restored window is
                        ' smaller than the screen; IsMaximized still maximizes it on the next
                        ' load.
                        objRegistryKey_HKCU.SetValue("Left", Me.Left + 180)
                        objRegistryKey_HKCU.SetValue("Top", Me.Top + 180)
                        objRegistryKey_HKCU.SetValue("Width", Me.Width - 360)
                        objRegistryKey_HKCU.SetValue("Height", Me.Height - 360)
                        objRegistryKey_HKCU.SetValue("IsMaximized", True)
                End Select

                objRegistryKey_HKCU.SetValue("SendNotification_Results_Negative", chkSendNotification_Results_Negative.IsChecked)
                objRegistryKey_HKCU.SetValue("SendNotification_Results_All", chkSendNotification_Results_All.IsChecked)
                objRegistryKey_HKCU.SetValue("BrowserType", chkBrowserType.IsChecked)
                objRegistryKey_HKCU.SetValue("UseDate", chkDate.IsChecked)

                objRegistryKey_HKCU.SetValue("Tab_Actueel_Sort_Descending_2025", Tab_Actueel_Group_Sorteren_RibbonRadioButton_SortDescending.IsChecked)
                objRegistryKey_HKCU.SetValue("Tab_Archief_Sort_Descending_2025", Tab_Archief_Group_Sorteren_RibbonRadioButton_SortDescending.IsChecked)

                ' ActualWidth is the rendered width, which the next load applies as a fixed pixel
                ' width.
                objRegistryKey_HKCU.SetValue("Splitter_Actueel_Vertical", gridVerzondenDeclaraties_Actueel.ColumnDefinitions(2).ActualWidth)
                objRegistryKey_HKCU.SetValue("Splitter_Archief_Vertical", gridVerzondenDeclaraties_Archief.ColumnDefinitions(2).ActualWidth)

                ' The value names must match the ones LeesInstellingen builds with its "Test"
                ' infix, otherwise production and test settings would be mixed.
                If IsProduction = True Then
                    objRegistryKey_HKCU.SetValue("URLIndienen_2024", txtURLIndienen.Text.Trim)
                    objRegistryKey_HKCU.SetValue("URLDownloaden_2024", txtURLDownloaden.Text.Trim)
                    objRegistryKey_HKCU.SetValue("EmailAddress", txtEMailAddress.Text.Trim)
                    objRegistryKey_HKCU.SetValue("Referral", txtReferal.Text.Trim)

                    ' These two texts are stored untrimmed, unlike the URL, e-mail and referral
                    ' fields.
                    objRegistryKey_HKCU.SetValue("Tab_Actueel_Vanaf_2025", txtTab_Actueel_Group_Selectie_Vanaf.Text)
                    objRegistryKey_HKCU.SetValue("Tab_Archief_Vanaf_2025", txtTab_Archief_Group_Selectie_Vanaf.Text)
                Else
                    objRegistryKey_HKCU.SetValue("URLIndienenTest_2024", txtURLIndienen.Text.Trim)
                    objRegistryKey_HKCU.SetValue("URLDownloadenTest_2024", txtURLDownloaden.Text.Trim)
                    objRegistryKey_HKCU.SetValue("EmailAddressTest", txtEMailAddress.Text.Trim)
                    objRegistryKey_HKCU.SetValue("ReferralTest", txtReferal.Text.Trim)

                    objRegistryKey_HKCU.SetValue("Tab_ActueelTest_Vanaf_2025", txtTab_Actueel_Group_Selectie_Vanaf.Text)
                    objRegistryKey_HKCU.SetValue("Tab_ArchiefTest_Vanaf_2025", txtTab_Archief_Group_Selectie_Vanaf.Text)
                End If

            End If


            objRegistryKey_HKCU = My.Computer.Registry.CurrentUser.CreateSubKey(m_strRegistryPath & "FormInvoiceInsurance")

            ' Only the Actueel combo's index is stored, and the next load gives it to both combos;
            ' a SelectedIndex of -1 is stored as -1 and is ignored on the next load.
            objRegistryKey_HKCU.SetValue("TableFormat", CShort(cboTableFormat_Actueel.SelectedIndex))

        Catch ex As Exception
            MsgBox("MainWindow_Closed: " + Err.Description, vbQuestion + vbMsgBoxSetForeground, "TabDents")
        Finally
            ' These are released in Finally, so they are dropped even when writing the registry
            ' failed.
            DataSetRetourInformatie_Actueel = Nothing
            DataSetRetourInformatie_Archief = Nothing
            DataTableRetourInformatie_Actueel = Nothing
            DataTableRetourInformatie_Archief = Nothing
            DataSetToTest = Nothing
            DataSetInsuranceNames = Nothing
            DataSetMZ302ReturnCodes = Nothing

            DataSetTableFormat = Nothing

            ' Errors from closing the two other windows are swallowed so the close of this window
            ' completes.
            Try
                My.Windows.windowAbout.Close()
                My.Windows.windowsWebSiteSolveNor.Close()
            Catch ex As Exception

            End Try

        End Try
    End Sub

End Class
