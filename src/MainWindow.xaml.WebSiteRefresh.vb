' Drives the website tab: opening, refreshing and closing the embedded Dorviren site, plus a
' connection test against the message pull service. RefreshWebsite keys off m_bWebSiteOpened: if
' the site is open it asks whether to restart, then reloads through ShowWebSiteDorviren and sets
' the flag only when that returns True. The refresh button first tries to navigate straight to
' m_strErrorOpening and falls back to RefreshWebsite. Dorviren_Check_IsAlive_Async fetches a
' client certificate, calls the pull service and reports the number of available messages in the
' status bar.
Imports System.Runtime.InteropServices
Imports System.ServiceModel
Imports System.ServiceModel.Description

Imports System.ServiceModel.Security
Imports System.Windows
Imports System.Windows.Markup
Imports System.Windows.Media
Imports System.Windows.Threading

Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Controls.Primitives

Partial Public Class MainWindow
    Inherits Window

    Private Async Function RefreshWebsite() As Task

        If m_bWebSiteOpened Then
            ' Only Yes triggers a restart; No or the default Cancel keep the flag True, so the
            ' reload block below is skipped but the browser is still revealed at the end.
            If MessageBoxResult.Yes = MessageBox.Show("De website is al geopend, maar kan worden afgesloten en worden herstart." & System.Environment.NewLine & System.Environment.NewLine & "LET OP: De toegangscode tot de Dorviren website moet (mogelijk) opnieuw worden opgegeven!", "TabDents", MessageBoxButton.YesNoCancel, MessageBoxImage.Information, MessageBoxResult.Cancel) Then
                Await WaitingProgressBar_Show()

                ' Clearing the flag here is what makes the following If Not block reload the site.
                m_bWebSiteOpened = False

                WebBrowser_Dorviren.Visibility = Visibility.Hidden

                gridWebSite.Background = Brushes.Transparent


                lblStartUpWebSite.Content = "De Website van Dorviren wordt geoppend..."
                lblStartUpWebSite.Visibility = Visibility.Visible

                lblStartUpWebSite.InvalidateVisual()

                ' Awaiting yields the UI thread for a second so the label and progress bar can
                ' render before the reload begins.
                Await Task.Delay(1000)
            End If
        End If

        If Not m_bWebSiteOpened Then
            Await WaitingProgressBar_Show()

            ' On False the flag stays unset, so the next call tries again without asking the user
            ' first.
            If Await ShowWebSiteDorviren() Then
                m_bWebSiteOpened = True

            End If
        End If

        ' These steps run whether or not opening succeeded, so the browser is shown even after a
        ' failed load.
        lblStartUpWebSite.Visibility = Visibility.Hidden
        WebBrowser_Dorviren.Visibility = Visibility.Visible

        gridWebSite.Background = Brushes.White

        Call WaitingProgressBar_Hide()

    End Function

    ''' <summary>
    ''' The open button of the website tab: opens the site and shows the refresh and close buttons
    ''' that closing the site hid.
    ''' </summary>
    Private Async Sub Tab_WebSite_Group_WebSite_Button_WebSite_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Try
            Await RefreshWebsite()
            cmdWebSite_Refresh.Visibility = Visibility.Visible
            cmdWebSite_Close.Visibility = Visibility.Visible
        Catch ex As Exception
            MessageBox.Show("Tab_WebSite_Group_WebSite_Button_WebSite_Click fout" & System.Environment.NewLine & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
    End Sub

    Private Async Sub cmdWebSite_Refresh_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles cmdWebSite_Refresh.Click

        Dim bCheckEDP As Boolean = False

        Try
            Await WaitingProgressBar_Show()

            ' A non-empty m_strErrorOpening is navigated to directly; an empty value, or any
            ' exception on the way, falls back to a full RefreshWebsite.
            If m_strErrorOpening <> "" Then
                lblStartUpWebSite.Content = "De Website van Dorviren wordt vernieuwd"
                lblStartUpWebSite.Visibility = Visibility.Visible

                WebBrowser_Dorviren.Visibility = Visibility.Hidden

                Await Task.Delay(1500)
                WebBrowser_Dorviren.CoreWebView2.Navigate(m_strErrorOpening)
                WebBrowser_Dorviren.Visibility = Visibility.Visible

                gridWebSite.Background = Brushes.White

                WebBrowser_Dorviren.BringIntoView()
                m_bWebSiteOpened = True


                lblStartUpWebSite.Visibility = Visibility.Hidden

            Else
                bCheckEDP = True

            End If

        Catch ex As Exception
            ' For example, if CoreWebView2 is not yet initialised the Navigate call throws and
            ' ends up here.
            bCheckEDP = True

        End Try

        If bCheckEDP Then
            Await RefreshWebsite()

        End If
        ' RefreshWebsite hides the progress bar itself; this call also covers the
        ' direct-navigation path.
        Call WaitingProgressBar_Hide()

    End Sub

    Private Async Sub cmdWebSite_Close_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles cmdWebSite_Close.Click
        Await HideWebSiteDorviren()

    End Sub

    ''' <summary>
    ''' Same action as the Click handler, wired to MouseUp as well.
    ''' </summary>
    Private Async Sub cmdWebSite_Close_MouseUp(ByVal sender As Object, ByVal e As Input.MouseButtonEventArgs) Handles cmdWebSite_Close.MouseUp

        Await HideWebSiteDorviren()

    End Sub

    Private Async Function Dorviren_Check_IsAlive_Async() As Task(Of Boolean)
        Dim strTextCheckIsAlive As String = String.Empty

        Try
            Await WaitingProgressBar_Show()


            strTextCheckIsAlive += "Opvragen te verwerken retourinformatie..."
            Me.lblStatusBarAccesstext.Content = strTextCheckIsAlive

            ' The True argument is passed through to GetSecurityCertificate_Dorviren; a Nothing
            ' result ends the check with False before the service is contacted.
            Dim x509ClientCertificaat_Dorviren As System.Security.Cryptography.X509Certificates.X509Certificate2 = Me.GetSecurityCertificate_Dorviren(True)
            If x509ClientCertificaat_Dorviren Is Nothing Then
                Me.WaitingProgressBar_Hide()
                Return False
            End If

            strTextCheckIsAlive += " beveiligde verbinding maken met Dorviren... testen verbinding..."
            Me.lblStatusBarAccesstext.Content = strTextCheckIsAlive


            Dim svcZoekVerzoek As New svcBerichtuitwisselingPull.OphalenLijstBerichtenRequest
            Dim zoekpad As New svcBerichtuitwisselingPull.ZoekpadOpBerichttype

            zoekpad.Berichttype = "Declareren"
            zoekpad.Berichtversie = 1
            zoekpad.Berichtsubversie = 3

            svcZoekVerzoek.Zoekpad = zoekpad


            ' The named endpoint configuration must exist. Its address is replaced by
            ' URL_SolveNor_Downloaden.
            Dim pullService = New svcBerichtuitwisselingPull.BerichtuitwisselingPullServiceClient("BerichtuitwisselingPullServiceV2Soap12")
            ' The configured endpoint is kept for its binding, and only its address is overridden.
            pullService.Endpoint.Address = New EndpointAddress(URL_SolveNor_Downloaden)


            ' The certificate is looked up by thumbprint in the current user's personal store, so
            ' it must be installed there, not just returned above.
            pullService.ClientCredentials.ClientCertificate.SetCertificate(
                            StoreLocation.CurrentUser,
                            StoreName.My,
                            X509FindType.FindByThumbprint,
                            x509ClientCertificaat_Dorviren.GetCertHashString())

            strTextCheckIsAlive += " certificaat in orde..."
            ' Any fault or transport error from this call lands in the Catch blocks below.
            Dim retvalZoekAntwoord = pullService.OphalenLijstBerichten(svcZoekVerzoek)

            strTextCheckIsAlive += " bericht ontvangen..."
            Me.lblStatusBarAccesstext.Content = strTextCheckIsAlive

            Dim lNumberOfFiles As Long = 0
            ' Nothing or an empty list both give 0; a count of 1 reads "1 bestand" and 3 reads "3
            ' bestanden".
            If retvalZoekAntwoord IsNot Nothing AndAlso retvalZoekAntwoord.Count <> 0 Then
                lNumberOfFiles = retvalZoekAntwoord.Count
            End If
            ' Replaces the accumulated progress text with a single summary line.
            strTextCheckIsAlive = String.Format("Verbinding SolveNor... is gelukt, er zijn {0} {1} beschikbaar voor download", lNumberOfFiles.ToString, IIf(lNumberOfFiles = 1, "bestand", "bestanden"))
            Me.lblStatusBarAccesstext.Content = strTextCheckIsAlive

            Return True

        Catch exFault As System.AccessViolationException
            ' Both Catch blocks show the error, write the same failure status and return False.
            System.Windows.MessageBox.Show("Dorviren_Check_IsAlive OphalenLijstBerichten fout" & System.Environment.NewLine & exFault.Message, Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)

            strTextCheckIsAlive = "Verbinding SolveNor... niet gelukt"
            Me.lblStatusBarAccesstext.Content = strTextCheckIsAlive

            Return False

        Catch exe As Exception
            System.Windows.MessageBox.Show("Dorviren_Check_IsAlive OphalenLijstBerichtenfout" & System.Environment.NewLine & exe.Message, Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)

            strTextCheckIsAlive = "Verbinding SolveNor... niet gelukt"
            Me.lblStatusBarAccesstext.Content = strTextCheckIsAlive

            Return False

        End Try

    End Function

End Class
