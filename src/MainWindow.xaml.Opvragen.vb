' Queries return information for submitted declarations through the Dorviren service. A single
' async handler first shows a waiting progress bar. On the first ribbon tab it then runs the
' new-style query once for each sent declaration. On every tab it runs a general new-style query
' and an old-style query, and then hides the bar again. A successful query counts toward the
' result only when both webservice URL fields are configured; otherwise the user is told to set
' them.
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows
Imports System.Windows.Media.Imaging

Imports SolveNor.DorvirenProxy

Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class MainWindow
    Inherits Window

#Region "SolveNor Service"

#Region "Opvragen te verwerken retourinformatie"

    ''' <summary>
    ''' Returns True once any query succeeds while both URL fields are set, and a later failing
    ''' query never sets it back to False. It has the sender/RoutedEventArgs signature of a WPF
    ''' event handler.
    ''' </summary>
    Private Async Function Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Async(sender As Object, e As RoutedEventArgs) As Task(Of Boolean)
        Dim blnSucceed As Boolean = False

        ' The flag is cleared before any query runs and again at the end, so whatever value the
        ' queries leave in it does not outlive this call.
        m_bOpvragenTeVerwerkenRetourInformatie_HasNewRecords = False

        Await WaitingProgressBar_Show()

        ' Only the first ribbon tab swaps the status bar icon and queries each sent declaration
        ' individually; other tabs run just the two general queries.
        If Me.Ribbon.SelectedIndex = 0 Then
            ' The icon path is built from the size suffix in m_strExtraSmallImageSource, as
            ' "Images/document_information_" + suffix + ".png".
            imgStatusbar_CurrentStatus.Source = New BitmapImage(New Uri(String.Concat("Images/document_information_", m_strExtraSmallImageSource, ".png"), UriKind.Relative))

            If lstVerzonden.Items.Count > 0 Then
                For i = 0 To lstVerzonden.Items.Count - 1
                    Dim objDorvirenRetour As Request.DorvirenBestand = TryCast(lstVerzonden.Items(i), Request.DorvirenBestand)

                    ' Each item is queried by its declaration conversation id. Example: with two
                    ' items, where the first succeeds, the second fails and the user answers No,
                    ' the loop stops. The general queries still run, and the result is True if the
                    ' URLs are configured.
                    If Await Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Nieuw_Async(objDorvirenRetour.Declaratie_ConversatieId) = True Then
                        ' The "Niet bepaald" check comes after the query, so a successful query
                        ' with unset URLs only shows the settings message and leaves the result
                        ' unchanged. The message can therefore appear once per successful query.
                        If txtURLIndienen.Text = "Niet bepaald" Or txtURLDownloaden.Text = "Niet bepaald" Then
                            MessageBox.Show("De instellingen zijn nog niet bepaald. Klik op 'Instellingen' en op 'Standaard' om de webservices te benoemen.", Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk, MessageBoxResult.Cancel)
                        Else
                            blnSucceed = True
                        End If
                    Else
                        ' Yes is the default button; any other answer ends the per-item loop but
                        ' not the general queries below.
                        If MessageBox.Show(String.Concat(String.Concat("Bij inzien van retourinformatie van " + objDorvirenRetour.ToString() + " is een fout opgeterden.", Environment.NewLine, Environment.NewLine), "Doorgaan"), Me.m_strAppTitle, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.Yes) <> MessageBoxResult.Yes Then
                            Exit For
                        End If
                    End If
                Next
            End If

            ' Passing Nothing runs the new-style query without a conversation id.
            If Await Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Nieuw_Async(Nothing) = True Then
                If txtURLIndienen.Text = "Niet bepaald" Or txtURLDownloaden.Text = "Niet bepaald" Then
                    MessageBox.Show("De instellingen zijn nog niet bepaald. Klik op 'Instellingen' en op 'Standaard' om de webservices te benoemen.", Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk, MessageBoxResult.Cancel)
                Else
                    blnSucceed = True
                End If
            End If

            ' The old-style query runs whatever the outcome of the new-style queries.
            If Await Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Oud_Async() = True Then
                If txtURLIndienen.Text = "Niet bepaald" Or txtURLDownloaden.Text = "Niet bepaald" Then
                    MessageBox.Show("De instellingen zijn nog niet bepaald. Klik op 'Instellingen' en op 'Standaard' om de webservices te benoemen.", Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk, MessageBoxResult.Cancel)
                Else
                    blnSucceed = True
                End If
            End If

            ' Both return-information labels of the sent list are hidden once querying is done.
            txtVerzondenDeclaraties_RetourInformatie_Actueel.Visibility = Visibility.Collapsed
            txtVerzondenDeclaraties_RetourInformatie_Archief.Visibility = Visibility.Collapsed
        Else
            If Await Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Nieuw_Async(Nothing) = True Then
                If txtURLIndienen.Text = "Niet bepaald" Or txtURLDownloaden.Text = "Niet bepaald" Then
                    MessageBox.Show("De instellingen zijn nog niet bepaald. Klik op 'Instellingen' en op 'Standaard' om de webservices te benoemen.", Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk, MessageBoxResult.Cancel)
                Else
                    blnSucceed = True
                End If
            End If

            If Await Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Oud_Async() = True Then
                If txtURLIndienen.Text = "Niet bepaald" Or txtURLDownloaden.Text = "Niet bepaald" Then
                    MessageBox.Show("De instellingen zijn nog niet bepaald. Klik op 'Instellingen' en op 'Standaard' om de webservices te benoemen.", Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk, MessageBoxResult.Cancel)
                Else
                    blnSucceed = True
                End If
            End If
        End If

        m_bOpvragenTeVerwerkenRetourInformatie_HasNewRecords = False

        ' Closes the waiting bar opened at the start before the result is returned.
        WaitingProgressBar_Hide()

        Return blnSucceed
    End Function

#End Region

#End Region

End Class
