' Builds the list of declaration files waiting to be sent, and queries Dorviren for the status of
' declarations that were already sent. VulLijstTeVerzenden scans m_strCurrentPath for matching
' .fct files, turns each into a Request.DorvirenBestand, then sorts the items and binds them to
' lstIndienen. The two status handlers walk the selected items of the current or archive list. For
' each item they pick a query by conversation ID or an older parameterless query, then run one
' check for received return information. All three share the waiting progress bar, the status bar
' label and form fields such as Dorviren_Bestanden_Indienen and m_lDeclarant_ID.
Imports System.OperationCanceledException
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Threading
Imports System.Windows.Automation.Peers
Imports System.Net.Mail
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.Runtime.CompilerServices
Imports Microsoft.Web.WebView2.Core
Imports System.Net.Http
Imports System.Runtime.ExceptionServices
Imports System.Runtime.InteropServices.WindowsRuntime
Imports System.Collections.ObjectModel
Imports System.IO

Partial Public Class MainWindow
    Inherits Window

#Region "Diversen"

    ''' <summary>
    ''' Returns True once the list is built and False after showing the error. In either case the
    ''' Finally block sets the visibility of the list and checkbox from the number of files read.
    ''' </summary>
    Private Async Function VulLijstTeVerzenden() As Task(Of Boolean)

        Dim iBestanden As Long = 0

        Try
            Await WaitingProgressBar_Show()

            ' Clearing the field makes the test below always create a fresh collection, so every
            ' refill starts empty instead of adding to earlier results.
            Dorviren_Bestanden_Indienen = Nothing

            If Dorviren_Bestanden_Indienen Is Nothing Then
                Dorviren_Bestanden_Indienen = New ObservableCollection(Of Request.DorvirenBestand)
            End If

            DoEvents()

            ' ItemsSource is detached before Items.Clear, because WPF throws when Items is changed
            ' while an ItemsSource is bound.
            lstIndienen.ItemsSource = Nothing
            lstIndienen.Items.Clear()
            lstIndienen.ItemsSource = Dorviren_Bestanden_Indienen

            chkSelectAllIndienen.IsChecked = False
            chkSelectAllIndienen.Visibility = Visibility.Hidden

            ' CreateDirectory does nothing when the folder already exists, and it keeps GetFiles
            ' from failing on a missing folder.
            System.IO.Directory.CreateDirectory(m_strCurrentPath)

            Dim strSearchPath As String = String.Empty
            If m_lDeclarant_ID <> 0 Then
                ' A nonzero declarant limits the search to that declarant. For example, ID 42
                ' gives "Dorviren*-42-decl*.fct".
                strSearchPath = "Dorviren*-" & CStr(m_lDeclarant_ID) & "-decl*.fct"
            Else
                strSearchPath = "Dorviren*.fct"
            End If

            ' Only the folder itself is searched, not subfolders, and full paths are returned.
            Dim dorvirenFileNames() As String = System.IO.Directory.GetFiles(m_strCurrentPath, strSearchPath, SearchOption.TopDirectoryOnly)

            ' UBound of an empty array is -1, so the total is 0 when nothing matches. With three
            ' files UBound is 2 and the total is 3.
            Dim iBestanden_Totaal As Double = UBound(dorvirenFileNames) + 1
            DoEvents()

            For Each dorvirenBestand As String In dorvirenFileNames

                ' iBestanden counts the files already read, so the first file shows "0/3" when
                ' there are three.
                lblStatusBarAccesstext.Content = "Inlezen " & iBestanden.ToString & "/" & iBestanden_Totaal.ToString & " " & dorvirenBestand

                ' Dir on an existing full path returns only its file name, so the Dorviren
                ' position and the ID lookup work on the name without the folder.
                Dim foundFileName As String = Dir(dorvirenBestand)

                Dim BodyTekst As String = String.Empty

                Dim iPosStart_BodyTekst As Int32 = InStr(foundFileName, "Dorviren", CompareMethod.Binary)
                Dim conversatieID As String = String.Empty
                Dim declID_Dorviren_String As String = String.Empty
                Dim declFontStyle As String = "Normal"
                If iPosStart_BodyTekst > 0 Then
                    ' InStr is 1-based and Substring is 0-based, hence the -1. For example,
                    ' "xDorviren1.fct" gives 2 and keeps "Dorviren1.fct".
                    BodyTekst = foundFileName.Substring(iPosStart_BodyTekst - 1)
                    declID_Dorviren_String = ""
                    If iPosStart_BodyTekst > 16 Then
                        conversatieID = ""
                    End If
                Else
                    BodyTekst = foundFileName
                End If

                ' Val reads only the leading numeric part of the string and gives 0 when there is
                ' none. CLng then turns that Double into the Long ID kept next to the string form.
                Dim declID_TabDents_String As String = GetDeclaratie_ID_MeldaVik_As_String(foundFileName)
                Dim declID_TabDents_Long As Int64 = CLng(Val(declID_TabDents_String))

                Dorviren_Bestanden_Indienen.Add(New Request.DorvirenBestand With {
                                       .Declaratie_FontStyle = declFontStyle,
                                       .Declaratie_FileName = dorvirenBestand,
                                       .Declaratie_BodyTekst = BodyTekst,
                                       .Declaratie_ConversatieId = conversatieID,
                                       .Declaratie_ID_Dorviren_As_String = declID_Dorviren_String,
                                       .Declaratie_Status_As_String = "",
                                       .Declaratie_ID_MeldaVik_As_Long = declID_TabDents_Long,
                                       .Declaratie_ID_MeldaVik_As_String = declID_TabDents_String
                                       })

                iBestanden += 1

            Next

            ' Sorting and column sizing are only done when at least one file was found. An empty
            ' list is just hidden.
            With lstIndienen
                If Dorviren_Bestanden_Indienen.Count > 0 Then
                    ' The collection is wrapped so the helper methods of Request.DorvirenBestanden
                    ' can size the columns and sort the items.
                    Dim Dorviren_Retour_Archief As New Request.DorvirenBestanden With {.dorvirenBestanden = Dorviren_Bestanden_Indienen}

                    Dorviren_Retour_Archief.ListItems_SetColumnWidth()

                    ' The sorted result replaces the field, so the rebinding below and any later
                    ' use see the ordered collection. The direction comes from SortType_Actueel.
                    Dorviren_Bestanden_Indienen = Dorviren_Retour_Archief.ListItems_Sorteren(Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Actueel)

                    .ItemsSource = Dorviren_Bestanden_Indienen
                    Dim gv = CType(.View, GridView)
                    ' The second column takes the width stored on the first item, plus 10 units of
                    ' padding. This needs the Count > 0 check above, or item 0 would not exist.
                    gv.Columns(1).Width = Dorviren_Bestanden_Indienen(0).Width_Declaratie_ID_MeldaVik + 10
                    .Items.Refresh()

                    .BringIntoView()
                    .UpdateLayout()

                    .Visibility = Visibility.Visible
                Else
                    .Visibility = Visibility.Hidden
                End If
            End With

            SetEnabled_Tab_Start_Group_Home_Button_Indienen()

            ' The closing status text is only set when files were read. With none, the Finally
            ' block writes the empty-list message to lblIndienen instead.
            If iBestanden > 1 Then
                lblStatusBarAccesstext.Content = "Inlezen " & iBestanden.ToString & " DorvirenBestanden gereed"
            ElseIf iBestanden > 0 Then
                lblStatusBarAccesstext.Content = "Inlezen 1 bestand gereed"
            End If
            Return True

        Catch ex As Exception
            MessageBox.Show("VulLijstTeVerzenden " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
            Return False
        Finally
            ' Finally also runs after an exception. If reading failed partway, the items added so
            ' far stay visible because iBestanden is already above zero.
            If iBestanden = 0 Then
                chkSelectAllIndienen.Visibility = Visibility.Hidden
                lstIndienen.Visibility = Visibility.Hidden
                lblIndienen.Content = "Er zijn geen te verzenden declaraties"
            Else
                chkSelectAllIndienen.Visibility = Visibility.Visible
                lstIndienen.Visibility = Visibility.Visible
            End If
        End Try

    End Function

#End Region

#Region "Dorviren  - Raadplegen Declaratie Status - sub's - from XAML-file"

    ''' <summary>
    ''' Click handler for the current list of sent declarations. It queries each selected item, then
    ''' checks once for received return information for that list.
    ''' </summary>
    Private Async Function Dorviren_RaadplegenDeclaratieStatus_Actueel_Async(sender As Object, e As RoutedEventArgs) As Task

        Try
            Await WaitingProgressBar_Show()

            'Verzonden - Actueel, Set DorvirenConversatie on active objects

            lblVerzondenDeclaraties_StatusDorviren_Actueel.Content = "Geen laatste informatie van Dorviren opgevraagd"

            Dim messageStatus As String = String.Empty
            Dim bestandName As String = String.Empty
            Dim declaratieID As Int64 = 0

            ' With nothing selected no query is sent, but the check after the loop still runs.
            For Each dorvirenBestand As Request.DorvirenBestand In lstVerzondenDeclaraties_Actueel.SelectedItems
                ' InStr is 1-based and returns 0 when "Dorviren" is absent. A match past position 16
                ' selects the query by conversation ID; anything else is treated as the old
                ' format.
                If InStr(dorvirenBestand.Declaratie_FileName, "Dorviren") > 16 Then
                    bestandName = dorvirenBestand.Declaratie_FileName
                    messageStatus = "Raadplegen declaratiestatus... bestand " & bestandName
                    lblStatusBarAccesstext.Content = messageStatus
                    declaratieID = CLng(Val(bestandName))

                    ' A failed query shows a message and the loop goes on with the next selected
                    ' item, so one failure does not stop the rest.
                    If Await Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Nieuw_Async(dorvirenBestand.Declaratie_ConversatieId) = False Then
                        messageStatus = "Opvragen te verwerken retourinformatie niet gelukt."
                        MessageBox.Show(messageStatus, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                    End If
                Else

                    bestandName = dorvirenBestand.Declaratie_FileName
                    'Bestand in oud formaat
                    declaratieID = CLng(Val(bestandName))
                    Dim declaratieLijst As New svcDownloaden.ArrayOfDeclaratieId

                    declaratieLijst.Add(declaratieID)
                    messageStatus = "Raadplegen declaratiestatus... bestand " & bestandName
                    lblStatusBarAccesstext.Content = messageStatus

                    ' Files without a late "Dorviren" in the name use the older query, which takes
                    ' no arguments.
                    If Await Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Oud_Async() = False Then
                        messageStatus = "Opvragen te verwerken retourinformatie niet gelukt."
                        MessageBox.Show(messageStatus, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                    End If

                End If

            Next

            ' Runs after every selected item has been queried, so return information from the
            ' whole batch is picked up at once.
            Dorviren_ControleerOpOntvangenRetourInformatie_Actueel()

        Catch ex As Exception
            ' An exception ends the loop, so the remaining selected items are not queried and the
            ' final check is skipped.
            MessageBox.Show("Dorviren_RaadplegenDeclaratieStatus_Actueel_Async fout " & ex.Message, m_strAppTitle, MessageBoxButton.OK,
                            MessageBoxImage.Information, MessageBoxResult.Cancel)

        Finally
            ' The progress bar is hidden whether the loop finished, failed on one item, or threw.
            WaitingProgressBar_Hide()
        End Try

    End Function

    ''' <summary>
    ''' Archive counterpart of the current-list handler. It has the same per-item choice and error
    ''' handling, but works on lstVerzondenDeclaraties_Archief and its label.
    ''' </summary>
    Private Async Function Dorviren_RaadplegenDeclaratieStatus_Archief_Async(sender As Object, e As RoutedEventArgs) As Task

        Try
            Await WaitingProgressBar_Show()

            'Verzonden - Archief, Set DorvirenConversatie on active objects

            lblVerzondenDeclaraties_StatusDorviren_Archief.Content = "Geen laatste informatie van Dorviren opgevraagd"

            Dim messageStatus As String = String.Empty
            Dim bestandName As String = String.Empty
            Dim declaratieID As Int64 = 0

            For Each dorvirenBestand As Request.DorvirenBestand In lstVerzondenDeclaraties_Archief.SelectedItems
                ' The same rule as in the current-list handler: a "Dorviren" match past position
                ' 16 selects the conversation-ID query.
                If InStr(dorvirenBestand.Declaratie_FileName, "Dorviren") > 16 Then
                    bestandName = dorvirenBestand.Declaratie_FileName
                    messageStatus = "Raadplegen declaratiestatus... bestand " & bestandName
                    lblStatusBarAccesstext.Content = messageStatus
                    declaratieID = CLng(Val(bestandName))

                    If Await Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Nieuw_Async(dorvirenBestand.Declaratie_ConversatieId) = False Then
                        messageStatus = "Opvragen te verwerken retourinformatie niet gelukt."
                        MessageBox.Show(messageStatus, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                    End If
                Else

                    bestandName = dorvirenBestand.Declaratie_FileName
                    'Bestand in oud formaat
                    declaratieID = CLng(Val(bestandName))
                    Dim declaratieLijst As New svcDownloaden.ArrayOfDeclaratieId

                    declaratieLijst.Add(declaratieID)
                    messageStatus = "Raadplegen declaratiestatus... bestand " & bestandName
                    lblStatusBarAccesstext.Content = messageStatus

                    If Await Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Oud_Async() = False Then
                        messageStatus = "Opvragen te verwerken retourinformatie niet gelukt."
                        MessageBox.Show(messageStatus, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                    End If

                End If

            Next

            ' The archive check runs once, after all selected archive items are processed.
            Dorviren_ControleerOpOntvangenRetourInformatie_Archief()

        Catch ex As Exception
            MessageBox.Show("Dorviren_RaadplegenDeclaratieStatus_Archief_Async fout " & ex.Message, m_strAppTitle, MessageBoxButton.OK,
                            MessageBoxImage.Information, MessageBoxResult.Cancel)

        Finally
            ' Hides the progress bar on every exit path, matching the Show that was awaited at the
            ' start of the Try block.
            WaitingProgressBar_Hide()
        End Try

    End Function

#End Region

End Class
