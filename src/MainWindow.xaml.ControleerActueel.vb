' Refreshes the "Actueel" tab for a chosen sent declaration. It first resets the labels, text
' boxes and ribbon buttons to a no-selection state. Then, for the first selected declaration, it
' looks for return files (.ret), PDF files and other files whose names contain the declaration ID,
' and summarises what it found in the return-information text box. Return files go to
' Dorviren_FillDatagridVerzondenDeclaraties_RetourInformatie, and the text box is read back
' afterwards so that PDF and extra-information lines are added to whatever that call left there.
' The processed item also becomes Dorviren_Bestand_Clipboard.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports SolveNor.Request

Partial Public Class MainWindow
    Inherits System.Windows.Window

#Region "Properties"

    '''<summary>
    ''' ------------------- Stap 3: Retourinformatie verkrijgen -------------------
    ''' </summary>
    Private Async Sub Dorviren_ControleerOpOntvangenRetourInformatie_Actueel()


        ' While m_bIsLoading is True the method returns at once and does nothing at all, not even
        ' the Dorviren status label update at the end.
        If Me.m_bIsLoading = False Then
            Me.gridVerzondenDeclaraties_RetourInformatie_Actueel.Visibility = Visibility.Visible
            Me.datagridVerzondenDeclaraties_RetourInformatie_Actueel.Visibility = Visibility.Collapsed
            Me.DatagridVerzondenDeclaraties_RetourInformatie_Actueel_XML.Visibility = Visibility.Collapsed
            ' Exactly one item gives the singular "declaratie"; any other count, including zero,
            ' gives "declaraties".
            If Me.lstVerzondenDeclaraties_Actueel.Items.Count = 1 Then
                Me.lblVerzondenDeclaraties_Actueel.Content = String.Format("{0} verzonden declaratie. Geen selectie", Me.lstVerzondenDeclaraties_Actueel.Items.Count.ToString)
            Else
                Me.lblVerzondenDeclaraties_Actueel.Content = String.Format("{0} verzonden declaraties. Geen selectie", Me.lstVerzondenDeclaraties_Actueel.Items.Count.ToString)
            End If
            Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Visibility = Visibility.Collapsed
            Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Visibility = Visibility.Visible
            ' m_strGeenRetourInformatie is the placeholder text; later steps compare strRead
            ' against it to tell whether any return, PDF or extra information has been found yet.
            Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Text = m_strGeenRetourInformatie
            Me.lblVerzondenDeclaraties_StatusDorviren_Actueel.Content = "Geen laatste informatie van Dorviren opgevraagd"
            Me.Tab_Actueel_Group_Archief_Button_NaarArchief.IsEnabled = False
            Me.Tab_Actueel_Group_Archief_Button_NaarArchief.ToolTip = "Plaatst geselecteerde declaratie in het archief (geen selectie gedaan)"
            ' The reset disables all five ribbon buttons. Archive and Dorviren are re-enabled
            ' below only when something is selected, and PDF and extra information only when a
            ' matching file exists. The Word button stays disabled in this method.
            Me.Tab_Actueel_Group_Word_Button_Word.IsEnabled = False
            Me.Tab_Actueel_Group_Word_Button_Word.ToolTip = "Word openen (geen bestand beschikbaar)"
            Me.Tab_Actueel_Group_PDF_Button_PDF.IsEnabled = False
            Me.Tab_Actueel_Group_PDF_Button_PDF.ToolTip = "PDF openen (geen bestand beschikbaar)"
            Me.Tab_Actueel_Group_ExtraInfo_Button_ExtraInfo.IsEnabled = False
            Me.Tab_Actueel_Group_ExtraInfo_Button_ExtraInfo.ToolTip = "Extra informatie openen (geen bestand beschikbaar)"
            Me.Tab_Actueel_Group_Dorviren_Button_Dorviren.IsEnabled = False
            Me.Tab_Actueel_Group_Dorviren_Button_Dorviren.ToolTip = "Raadplegen status declaratie (geen selectie gedaan)"
            Me.lstVerzondenDeclaraties_StatusDorviren_Actueel.SelectedIndex = -1
        Else
            Exit Sub
        End If

        If Me.lstVerzondenDeclaraties_Actueel.SelectedItems.Count > 0 Then

            Await Me.WaitingProgressBar_Show()

            ' These casts assume the list holds DorvirenBestand items. They sit outside the Try
            ' block, so a failure here is not caught by the handler below.
            Me.lblVerzondenDeclaraties_Actueel.Content = String.Format("{0} verzonden declaraties. Van de geselecteerde declaratie: {1} staat het Dorviren ID in het klembord", Me.lstVerzondenDeclaraties_Actueel.Items.Count.ToString, CType(Me.lstVerzondenDeclaraties_Actueel.SelectedValue, DorvirenBestand).Declaratie_ID_MeldaVik_As_String)
            ' The MeldaVik ID is used only for display and tooltips, whereas the file searches
            ' below match on Declaratie_ID_As_String.
            Me.Tab_Actueel_Group_Archief_Button_NaarArchief.IsEnabled = True
            Me.Tab_Actueel_Group_Archief_Button_NaarArchief.ToolTip = String.Format("Plaatst geselecteerde declaratie {0} in het archief", CType(Me.lstVerzondenDeclaraties_Actueel.SelectedValue, DorvirenBestand).Declaratie_ID_MeldaVik_As_String)
            Me.Tab_Actueel_Group_Dorviren_Button_Dorviren.IsEnabled = True
            Me.Tab_Actueel_Group_Dorviren_Button_Dorviren.ToolTip = String.Format("Raadplegen status van declaratie {0}", CType(Me.lstVerzondenDeclaraties_Actueel.SelectedValue, DorvirenBestand).Declaratie_ID_MeldaVik_As_String)

            Try

                'Zoeken naar retourbericht bestanden.

                Dim strRead As String = String.Empty

                ' Although this loops over all selected items, the Exit For at the end of the body
                ' means only the first selected item is ever processed.
                For Each dorvirenObject As DorvirenBestand In Me.lstVerzondenDeclaraties_Actueel.SelectedItems

#Region "Retour bericht"

                    ' The pattern matches any .ret file in the top level of m_strCurrentPath whose
                    ' name contains the ID; for example, ID 12345 matches "A_12345_1.ret".
                    ' Subfolders such as Ontvangen are not searched.
                    Dim retourbericht_files() As String = System.IO.Directory.GetFiles(Me.m_strCurrentPath, "*" & dorvirenObject.Declaratie_ID_As_String & "*.ret", SearchOption.TopDirectoryOnly)

                    For Each retourbericht_file As String In retourbericht_files
                        ' Every matching return file is passed in turn to the fill method, in the
                        ' order GetFiles returns them, which is not guaranteed to be sorted.
                        Me.Dorviren_FillDatagridVerzondenDeclaraties_RetourInformatie(retourbericht_file)
                    Next

                    'Huidige retour informatie
                    strRead = Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Text

                    ' With no return files, the status of the selected declaration becomes
                    ' "Beoordeeld, geen retourinformatie" and the list is re-bound so the new
                    ' status shows. The status is written to SelectedValue, not to dorvirenObject.
                    If retourbericht_files.Count = 0 Then
                        CType(Me.lstVerzondenDeclaraties_Actueel.SelectedValue, DorvirenBestand).Declaratie_Status_As_String = "Beoordeeld, geen retourinformatie"
                        With Me.lstVerzondenDeclaraties_Actueel
                            If Me.Dorviren_Bestanden_Actueel.Count > 0 Then
                                Dim tempvecozoBestanden As New SolveNor.Request.DorvirenBestanden
                                tempvecozoBestanden.dorvirenBestanden = Me.Dorviren_Bestanden_Actueel
                                tempvecozoBestanden.ListItems_SetColumnWidth()

                                .ItemsSource = Me.Dorviren_Bestanden_Actueel
                                ' Column widths are taken from the first item only, plus fixed
                                ' offsets of 0, 4 and 1 for columns 1 to 3; column 0 is left
                                ' unchanged.
                                CType(.View, GridView).Columns(1).Width = Me.Dorviren_Bestanden_Actueel(0).Width_Declaratie_ID_MeldaVik + 0
                                CType(.View, GridView).Columns(2).Width = Me.Dorviren_Bestanden_Actueel(0).Width_Declaratie_ID_Bold + 4
                                CType(.View, GridView).Columns(3).Width = Me.Dorviren_Bestanden_Actueel(0).Width_Declaratie_Status_Bold + 1
                                .Items.Refresh()
                                .BringIntoView()
                                .UpdateLayout()
                                .Visibility = Visibility.Visible
                            Else
                                ' An empty Dorviren_Bestanden_Actueel hides the list view instead
                                ' of re-binding it.
                                .Visibility = Visibility.Collapsed
                            End If
                        End With
                    End If

                    '------------------------------------------------------
                    'PDF?
                    '------------------------------------------------------
                    System.IO.Directory.CreateDirectory(Me.m_strCurrentPath & "Ontvangen\PDF")
                    ' The CreateDirectory call above makes sure Ontvangen\PDF exists, so GetFiles
                    ' does not throw for a missing folder; the call does nothing if the folder
                    ' already exists. Paths are built by plain concatenation, so m_strCurrentPath
                    ' must end with a path separator.
                    Dim pdf_files() As String = Nothing
                    Dim pdf_searchfor As String = String.Empty
                    ' pdf_files stays Nothing only when the selection is empty, and that case
                    ' disables the PDF button below.
                    If Me.lstVerzondenDeclaraties_Actueel.SelectedItems.Count = 0 Then
                        'niets
                    Else
                        pdf_searchfor = CType(Me.lstVerzondenDeclaraties_Actueel.SelectedValue, DorvirenBestand).Declaratie_ID_As_String
                        pdf_files = System.IO.Directory.GetFiles(Me.m_strCurrentPath & "Ontvangen\PDF\", "*" & pdf_searchfor & "*.pdf", SearchOption.TopDirectoryOnly)
                    End If

                    If pdf_files Is Nothing Then
                        Me.Tab_Actueel_Group_PDF_Button_PDF.IsEnabled = False
                    Else
                        If pdf_files.Length > 0 Then
                            ' Dir on a full path returns just the file name when the file exists.
                            ' Only the first match is reported, even when several PDFs contain the
                            ' ID.
                            Dim file_PDF As String = Dir(pdf_files(0)).Trim()
                            Me.Tab_Actueel_Group_PDF_Button_PDF.ToolTip = "PDF openen met declaratie " & CType(Me.lstVerzondenDeclaraties_Actueel.SelectedValue, DorvirenBestand).Declaratie_ID_MeldaVik_As_String
                            ' Example: if the text still holds the placeholder and "12345.pdf" is
                            ' found, strRead becomes "PDF bestand beschikbaar: 12345.pdf". If
                            ' return information is already present, the line is appended on a new
                            ' line unless the file name already appears in it; that check is
                            ' case-sensitive.
                            If strRead = m_strGeenRetourInformatie Then
                                strRead = "PDF bestand beschikbaar: " & file_PDF
                            Else
                                'Dit bestand in de string zoeken
                                If InStr(strRead, file_PDF, CompareMethod.Binary) = 0 Then
                                    'niet gevonden in viewer
                                    strRead = strRead & Environment.NewLine & "PDF bestand beschikbaar: " & file_PDF
                                End If
                            End If
                            Me.Tab_Actueel_Group_PDF_Button_PDF.IsEnabled = True
                        Else
                            Me.Tab_Actueel_Group_PDF_Button_PDF.IsEnabled = False
                        End If
                    End If

                    '------------------------------------------------------
                    'Extra informatie?
                    '------------------------------------------------------
                    System.IO.Directory.CreateDirectory(Me.m_strCurrentPath & "Ontvangen\Overig")
                    Dim extrainfo_files() As String = Nothing
                    Dim extrainfo_searchfor As String = String.Empty
                    If Me.lstVerzondenDeclaraties_Actueel.SelectedItems.Count = 0 Then
                        'niets
                    Else
                        extrainfo_searchfor = CType(Me.lstVerzondenDeclaraties_Actueel.SelectedValue, DorvirenBestand).Declaratie_ID_As_String
                        ' The pattern "*.*" accepts any extension, so any file in Ontvangen\Overig
                        ' whose name contains the ID counts as extra information.
                        extrainfo_files = System.IO.Directory.GetFiles(Me.m_strCurrentPath & "Ontvangen\Overig\", "*" & extrainfo_searchfor & "*.*", SearchOption.TopDirectoryOnly)
                    End If

                    If extrainfo_files Is Nothing Then
                        ' Unlike the PDF branch, a Nothing result hides the extra-information
                        ' button rather than disabling it, and nothing in this method makes it
                        ' visible again.
                        Me.Tab_Actueel_Group_ExtraInfo_Button_ExtraInfo.Visibility = Visibility.Collapsed
                    Else
                        If extrainfo_files.Length > 0 Then
                            Dim file_ExtraInfo As String = Dir(extrainfo_files(0)).Trim()
                            Me.Tab_Actueel_Group_ExtraInfo_Button_ExtraInfo.ToolTip = "Extra informatie openen met declaratie " & CType(Me.lstVerzondenDeclaraties_Actueel.SelectedValue, DorvirenBestand).Declaratie_ID_MeldaVik_As_String
                            ' strRead may already hold the PDF line here, so the placeholder check
                            ' fails and the extra-information line is appended beneath it.
                            If strRead = m_strGeenRetourInformatie Then
                                strRead = "Extra informatie beschikbaar: " & file_ExtraInfo
                            Else
                                'Dit bestand in de string zoeken
                                If InStr(strRead, file_ExtraInfo, CompareMethod.Binary) = 0 Then
                                    'niet gevonden in viewer
                                    strRead = strRead & Environment.NewLine & "Extra informatie beschikbaar: " & file_ExtraInfo
                                End If
                            End If
                            Me.Tab_Actueel_Group_ExtraInfo_Button_ExtraInfo.IsEnabled = True
                        Else
                            Me.Tab_Actueel_Group_ExtraInfo_Button_ExtraInfo.IsEnabled = False
                        End If
                    End If

                    ' The processed item becomes Dorviren_Bestand_Clipboard and is flagged as
                    ' selected, with its large image size set from m_strLargeImageSource.
                    Me.Dorviren_Bestand_Clipboard = dorvirenObject
                    Me.Dorviren_Bestand_Clipboard.Declaratie_IsSelected = True
                    Me.Dorviren_Bestand_Clipboard.SizeLargeImageSource = Me.m_strLargeImageSource

                    Exit For

#End Region

                Next

                Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Visibility = Visibility.Collapsed
                Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Visibility = Visibility.Visible
                ' If no step changed strRead, the box shows
                ' m_strGeenRetourInformatie_ControleerOpDownloads instead of the placeholder
                ' written during the reset.
                If strRead = m_strGeenRetourInformatie Then
                    Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Text = ""
                    Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Text = m_strGeenRetourInformatie_ControleerOpDownloads
                Else
                    Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Text = strRead
                End If

            Catch ex As Exception
                ' The error is shown with an Information icon, and execution continues through
                ' Finally to the status label update. UI changes made before the exception stay in
                ' place.
                MessageBox.Show("Dorviren_ControleerOpOntvangenRetourInformatie_Actueel 1 fout: " & ex.Message, Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
            Finally
                ' Finally runs on success and on failure alike, so the progress bar shown before
                ' the Try is always hidden and the status bar reads "Gereed".
                Me.WaitingProgressBar_Hide()
                Me.lblStatusBarAccesstext.Content = "Gereed"
            End Try

        End If

        ' This runs for both the selected and the unselected path and depends only on whether
        ' Dorviren status results are loaded.
        If Me.Dorviren_Bestanden_StatusDorviren_Actueel.Count > 0 Then
            ' When status results are loaded, this replaces the text set during the reset at the
            ' start of the method.
            Me.lblVerzondenDeclaraties_StatusDorviren_Actueel.Content = "Beoordeelde informatie van Dorviren"
        Else
            Me.lblVerzondenDeclaraties_StatusDorviren_Actueel.Content = "Geen laatste informatie van Dorviren opgevraagd"
        End If

    End Sub

#End Region


End Class
