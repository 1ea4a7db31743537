' Handles two things in the main window: the archive tab's display of return information for a
' selected sent declaration, and the submission of the declarations selected in the submit list.
' The archive routine first puts the tab into its no-selection state. It then takes the first
' selected declaration and finds files whose names contain its ID: .ret files in Archief, PDFs in
' Ontvangen\PDF and files of any type in Ontvangen\Overig. From these it builds one text summary
' and enables the matching buttons. The submit handler submits each selected item, moves the ones
' that succeed, then rebuilds the submit list; both routines show the waiting progress bar and
' hide it in Finally.
Option Strict On
Imports System
Imports System.Data.OleDb
Imports System.IO
Imports System.Security.Cryptography
Imports Microsoft.Web.WebView2
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.Wpf
Imports System.IO.Compression
Imports ICSharpCode.SharpZipLib

Partial Public Class MainWindow
    Inherits Window

        ''' <summary>
        ''' Called whenever the archive selection needs re-evaluating; returns at once while
        ''' m_bIsLoading is set, before any control is touched.
        ''' </summary>
        Private Async Sub Dorviren_ControleerOpOntvangenRetourInformatie_Archief()
            If m_bIsLoading Then Return

            Me.gridVerzondenDeclaraties_RetourInformatie_Archief.Visibility = Visibility.Visible
            Me.datagridVerzondenDeclaraties_RetourInformatie_Archief.Visibility = Visibility.Hidden
            Me.DatagridVerzondenDeclaraties_RetourInformatie_Archief_XML.Visibility = Visibility.Hidden
            ' Chooses the singular or plural label text, so a count of 1 reads "declaratie" and
            ' any other count reads "declaraties".
            If Me.lstVerzondenDeclaraties_Archief.Items.Count = 1 Then
                Me.lblVerzondenDeclaraties_Archief.Content = String.Format("{0} verzonden declaratie. Geen selectie", Me.lstVerzondenDeclaraties_Archief.Items.Count.ToString)
            Else
                Me.lblVerzondenDeclaraties_Archief.Content = String.Format("{0} verzonden declaraties. Geen selectie", Me.lstVerzondenDeclaraties_Archief.Items.Count.ToString)
            End If

            ' Everything up to the selection check puts the tab into its no-selection state, so
            ' each button below is enabled only when a matching file is actually found later.
            Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Visibility = Visibility.Visible
            Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Visibility = Visibility.Hidden

            ' m_strGeenRetourInformatie serves as a placeholder: the buffer is compared with it
            ' further down to decide whether to replace the text or append to it.
            Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Text = m_strGeenRetourInformatie
            Me.lblVerzondenDeclaraties_StatusDorviren_Archief.Content = "Geen laatste informatie van Dorviren opgevraagd"
            Me.Tab_Archief_Group_Word_Button_Word.IsEnabled = False
            Me.Tab_Archief_Group_Word_Button_Word.ToolTip = "Word openen (geen bestand beschikbaar)"
            Me.Tab_Archief_Group_PDF_Button_PDF.IsEnabled = False
            Me.Tab_Archief_Group_PDF_Button_PDF.ToolTip = "PDF openen (geen bestand beschikbaar)"
            Me.Tab_Archief_Group_ExtraInfo_Button_ExtraInfo.IsEnabled = False
            Me.Tab_Archief_Group_ExtraInfo_Button_ExtraInfo.ToolTip = "Extra informatie openen (geen bestand beschikbaar)"
            Me.Tab_Archief_Group_Dorviren_Button_Dorviren.IsEnabled = False
            Me.Tab_Archief_Group_Dorviren_Button_Dorviren.ToolTip = "Raadplegen status declaratie (geen selectie gedaan)"
            Me.lstVerzondenDeclaraties_StatusDorviren_Archief.SelectedIndex = -1

            ' With nothing selected, only the reset above and the status label at the end apply.
            If Me.lstVerzondenDeclaraties_Archief.SelectedItems.Count = 0 Then
            Else
                Await WaitingProgressBar_Show()

                Me.lblVerzondenDeclaraties_Archief.Content = String.Format("{0} verzonden declaraties. Van de geselecteerde declaratie: {1} staat het Dorviren ID in het klembord", Me.lstVerzondenDeclaraties_Archief.Items.Count.ToString, CType(Me.lstVerzondenDeclaraties_Archief.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_ID_MeldaVik_As_String)
                Me.Tab_Archief_Group_Dorviren_Button_Dorviren.IsEnabled = True
                Me.Tab_Archief_Group_Dorviren_Button_Dorviren.ToolTip = String.Format("Raadplegen status van declaratie {0}", CType(Me.lstVerzondenDeclaraties_Archief.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_ID_MeldaVik_As_String)

                Try
                    Dim strBuffer As String = String.Empty

                    ''Lijst vullen met inhoud uit *.RET uit map Archief.
                    For Each oRequest As SolveNor.Request.DorvirenBestand In Me.lstVerzondenDeclaraties_Archief.SelectedItems
                        ' m_strCurrentPath is concatenated directly, so it must end with a path
                        ' separator; with ID "123" the pattern "*123*.ret" matches both
                        ' "a_123.ret" and "01234.ret".
                        Dim as_RetourFiles As String() = Directory.GetFiles(Me.m_strCurrentPath + "Archief\", "*" + oRequest.Declaratie_ID_As_String + "*" + ".ret", SearchOption.TopDirectoryOnly)

                        For Each strRetourFile As String In as_RetourFiles
                            Dorviren_FillDatagridVerzondenDeclaraties_RetourInformatie(strRetourFile)
                        Next

                        ' The buffer picks up whatever text the textbox holds after the .ret files
                        ' are processed; if it still equals the placeholder, the PDF and
                        ' extra-info lines below replace it instead of appending.
                        strBuffer = Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Text

                        ' With no .ret file, the status of the selected declaration is changed in
                        ' place and the list is rebound so the new status text shows and fits its
                        ' column.
                        If as_RetourFiles.Count = 0 Then
                            CType(Me.lstVerzondenDeclaraties_Archief.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_Status_As_String = "Beoordeeld, geen retourinformatie"
                            With Me.lstVerzondenDeclaraties_Archief
                                ' The guard is needed because the column widths below are read
                                ' from Item(0).
                                If Me.Dorviren_Bestanden_Archief.Count > 0 Then
                                    Dim oRequests As New SolveNor.Request.DorvirenBestanden With {.dorvirenBestanden = Me.Dorviren_Bestanden_Archief}
                                    ' Runs before the widths are read from the first item, with
                                    ' small fixed margins of 0, 2 and 1 added to columns 1 to 3;
                                    ' column 0 is left as is.
                                    oRequests.ListItems_SetColumnWidth()
                                    .ItemsSource = Me.Dorviren_Bestanden_Archief
                                    With CType(.View, GridView).Columns
                                        .Item(1).Width = Me.Dorviren_Bestanden_Archief.Item(0).Width_Declaratie_ID_MeldaVik + 0.0F
                                        .Item(2).Width = Me.Dorviren_Bestanden_Archief.Item(0).Width_Declaratie_ID_Bold + 2.0F
                                        .Item(3).Width = Me.Dorviren_Bestanden_Archief.Item(0).Width_Declaratie_Status_Bold + 1.0F
                                    End With
                                    ' Refresh is needed because the status was changed on an
                                    ' existing object in the same source, not by replacing it.
                                    .Items.Refresh()
                                    .BringIntoView()
                                    .UpdateLayout()
                                    .Visibility = Visibility.Visible
                                End If
                            End With
                        End If


                        ''PDF vullen met inhoud uit folder Ontvangen\PDF.
                        Dim as_RetourFiles_PDF() As String = Nothing
                        Dim strSearch_PDF As String = String.Empty
                        Dim strNieuwsteBestand_PDF As String

                        ' CreateDirectory does nothing when the folder exists; it ensures GetFiles
                        ' below does not throw for a missing folder.
                        Directory.CreateDirectory(Me.m_strCurrentPath + "Ontvangen\PDF")

                        ' When nothing is selected the array stays Nothing, which disables the PDF
                        ' button below.
                        If Me.lstVerzondenDeclaraties_Archief.SelectedItems.Count = 0 Then
                        Else
                            strSearch_PDF = CType(Me.lstVerzondenDeclaraties_Archief.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_ID_As_String
                            as_RetourFiles_PDF = Directory.GetFiles(Me.m_strCurrentPath & "Ontvangen\PDF\", "*" & strSearch_PDF & "*" & ".pdf", SearchOption.TopDirectoryOnly)
                        End If

                        If as_RetourFiles_PDF Is Nothing Then
                            Me.Tab_Archief_Group_PDF_Button_PDF.IsEnabled = False
                        Else
                            If as_RetourFiles_PDF.Length > 0 Then
                                ' Only the first entry GetFiles returns is used; Dir reduces the
                                ' full path to the bare file name shown in the summary.
                                strNieuwsteBestand_PDF = Dir(as_RetourFiles_PDF(0), FileAttribute.Normal).Trim
                                Me.Tab_Archief_Group_PDF_Button_PDF.ToolTip = "PDF openen met declaratie " + CType(Me.lstVerzondenDeclaraties_Archief.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_ID_MeldaVik_As_String
                                ' Example: if the buffer is still the placeholder it becomes "PDF
                                ' bestand beschikbaar: x.pdf"; otherwise that line is appended on
                                ' a new line, unless InStr (1-based, 0 when absent) finds the name
                                ' already in the text.
                                If strBuffer = m_strGeenRetourInformatie Then
                                    strBuffer = "PDF bestand beschikbaar: " + strNieuwsteBestand_PDF
                                Else
                                    If InStr(strBuffer, strNieuwsteBestand_PDF) = 0 Then
                                        strBuffer = strBuffer & Environment.NewLine & "PDF bestand beschikbaar: " + strNieuwsteBestand_PDF
                                    End If
                                End If
                                Me.Tab_Archief_Group_PDF_Button_PDF.IsEnabled = True
                            Else
                                Me.Tab_Archief_Group_PDF_Button_PDF.IsEnabled = False
                            End If
                        End If


                        ''Overig vullen met inhoud uit folder Ontvangen\Overig.
                        Dim as_RetourFiles_Overig() As String = Nothing
                        Dim strSearch_Overig As String = String.Empty
                        Dim strNieuwsteBestand_Overig As String

                        Directory.CreateDirectory(Me.m_strCurrentPath + "Ontvangen\Overig")

                        If Me.lstVerzondenDeclaraties_Archief.SelectedItems.Count = 0 Then
                        Else
                            strSearch_Overig = CType(Me.lstVerzondenDeclaraties_Archief.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_ID_As_String
                            ' Unlike the PDF search, the pattern "*ID*.*" accepts any extension in
                            ' Ontvangen\Overig.
                            as_RetourFiles_Overig = Directory.GetFiles(Me.m_strCurrentPath & "Ontvangen\Overig\", "*" & strSearch_Overig & "*" & ".*", SearchOption.TopDirectoryOnly)
                        End If

                        If as_RetourFiles_Overig Is Nothing Then
                            Me.Tab_Archief_Group_ExtraInfo_Button_ExtraInfo.IsEnabled = False
                        Else
                            If as_RetourFiles_Overig.Length > 0 Then
                                strNieuwsteBestand_Overig = Dir(as_RetourFiles_Overig(0), FileAttribute.Normal).Trim
                                Me.Tab_Archief_Group_ExtraInfo_Button_ExtraInfo.ToolTip = "Extra informatie openen met declaratie " + CType(Me.lstVerzondenDeclaraties_Archief.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_ID_MeldaVik_As_String
                                ' Same replace-or-append rule as for the PDF, so the summary lists
                                ' each file name at most once.
                                If strBuffer = m_strGeenRetourInformatie Then
                                    strBuffer = "Extra informatie beschikbaar: " + strNieuwsteBestand_Overig
                                Else
                                    If InStr(strBuffer, strNieuwsteBestand_Overig) = 0 Then
                                        strBuffer = strBuffer & Environment.NewLine & "Extra informatie beschikbaar: " + strNieuwsteBestand_Overig
                                    End If
                                End If
                                Me.Tab_Archief_Group_ExtraInfo_Button_ExtraInfo.IsEnabled = True
                            Else
                                Me.Tab_Archief_Group_ExtraInfo_Button_ExtraInfo.IsEnabled = False
                            End If
                        End If

                        ' The processed request is kept as the clipboard item, marked selected and
                        ' given the large image source.
                        Me.Dorviren_Bestand_Clipboard = oRequest
                        Me.Dorviren_Bestand_Clipboard.Declaratie_IsSelected = True
                        Me.Dorviren_Bestand_Clipboard.SizeLargeImageSource = m_strLargeImageSource

                        ' The loop ends after the first selected item, so each call handles only
                        ' one declaration even when several are selected.
                        Exit For
                    Next

                    Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Visibility = Visibility.Visible
                    Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Visibility = Visibility.Hidden

                    ' An unchanged placeholder means no file contributed text, so the "check
                    ' downloads" message is shown instead.
                    If strBuffer = m_strGeenRetourInformatie Then
                        Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Text = ""
                        Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Text = m_strGeenRetourInformatie_ControleerOpDownloads
                    Else
                        Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Text = strBuffer
                    End If

                Catch eError As Exception
                    ' Any failure is reported as an information box; Finally still hides the
                    ' progress bar and sets the status bar to "Gereed".
                    MessageBox.Show("Dorviren_ControleerOpOntvangenRetourInformatie_Archief 1 fout: " & eError.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                Finally
                    WaitingProgressBar_Hide()
                    lblStatusBarAccesstext.Content = "Gereed"
                End Try
            End If

            ' Runs whether or not anything was selected, reflecting only whether the status
            ' collection holds items.
            If Me.Dorviren_Bestanden_StatusDorviren_Archief.Count > 0 Then
                Me.lblVerzondenDeclaraties_StatusDorviren_Archief.Content = "Beoordeelde informatie van Dorviren"
            Else
                Me.lblVerzondenDeclaraties_StatusDorviren_Archief.Content = "Geen laatste informatie van Dorviren opgevraagd"
            End If
        End Sub


        ''' <summary>
        ''' Click handler that submits every item selected in lstIndienen, one after the other.
        ''' </summary>
        Private Async Sub Dorviren_EDPService_Indienen(ByVal sender As Object, ByVal e As RoutedEventArgs)
            Try
                Await WaitingProgressBar_Show()

                Dim i As Integer = 0
                ' The total count, together with the 1-based position i, is passed to each submit
                ' call.
                Dim iNumberOf_Declaraties As Integer = Me.lstIndienen.SelectedItems.Count

                ''UPLOADEN Dorviren_Upload_DeclaratieOpgeleverd
                For Each oRequest As SolveNor.Request.DorvirenBestand In Me.lstIndienen.SelectedItems
                    ' Reset to 0 for each item; it is passed to the submit call and then on to
                    ' SendToDirectoryVerzonden.
                    Dim lngDeclaratieId As Long = 0
                    Dim strFileName As String = oRequest.Declaratie_FileName
                    ' The name shown in messages and passed to the move comes from
                    ' Declaratie_BodyTekst, not from the file name.
                    Dim strSafeFileName As String = oRequest.Declaratie_BodyTekst
                    i += 1
                    ' A False result means the item was not submitted; the branch below decides
                    ' whether to continue with the next item.
                    If Not Dorviren_EDPService_Indienen_Nieuw(strFileName, i, strSafeFileName, iNumberOf_Declaraties, lngDeclaratieId) Then

                        ' While either web service URL still reads "Niet bepaald", the user gets
                        ' the settings hint and the loop moves on without the abort question.
                        If Me.txtURLIndienen.Text = "Niet bepaald" Or Me.txtURLDownloaden.Text = "Niet bepaald" Then
                            MessageBox.Show("De instellingen zijn nog niet bepaald. Klik op 'Instellingen' en op 'Standaard' om de webservices te benoemen.", m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
                            Continue For
                        End If

                        ' Yes leaves the routine at once, so VulLijstTeVerzenden is skipped;
                        ' Finally still runs and hides the bar again. No continues with the next
                        ' item.
                        Select Case MessageBox.Show("Het verzenden afbreken?", m_strAppTitle, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.Yes)
                            Case MessageBoxResult.Yes
                                WaitingProgressBar_Hide()
                                Exit Sub
                            Case MessageBoxResult.No
                                Continue For
                        End Select
                    Else
                        ' A failed move only produces a message; the button pressed in the
                        ' YesNoCancel box is not read and the loop continues.
                        If Me.SendToDirectoryVerzonden(strFileName, strSafeFileName, lngDeclaratieId) = False Then
                            MessageBox.Show("Het bestand '" & strSafeFileName & "'is verzonden, maar NIET automatisch verplaatst naar " & Me.m_strCurrentPath & "Verzonden", m_strAppTitle, MessageBoxButton.YesNoCancel, MessageBoxImage.Information, MessageBoxResult.Cancel)
                        End If
                    End If
                Next

                ' Reached only when the loop finishes without an abort, so the submit list is
                ' rebuilt after all items are handled.
                Await Me.VulLijstTeVerzenden

            Catch eError As Exception
                MessageBox.Show("Indienen fout " & eError.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
            Finally
                Me.WaitingProgressBar_Hide()
            End Try
        End Sub
    End Class
