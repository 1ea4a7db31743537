' Builds the archive list of sent claims for the main window from the .fct files in the Archief
' folder, filtered by the typed filter text, the current declarant and a starting claim number.
' Each listed file gets a status text and font style from matching .ret files in Archief, PDFs in
' Ontvangen\PDF and files in Ontvangen\Overig. Within one fill, claims already listed are skipped,
' and a number sent again under another conversation id is marked as resubmitted. The rows are
' then sorted, column widths are set from the first row, and the result is bound to the list view
' through the shared Dorviren_Bestanden_Archief collection. Long actions call
' WaitingProgressBar_Show first and WaitingProgressBar_Hide at the end; an alive check for the
' Dorviren services follows the same order.
Imports System
Imports System.IO                                               ' bvb Directory
Imports System.IO.Path                                          ' bvb ChangeExtension()
Imports System.Math                                             ' bvb Abs()
Imports System.Windows                                          ' bvb SystemParameters
Imports System.Windows.Application                              ' bvb Current.Dispatcher()
Imports System.Collections.ObjectModel                          ' bvb ObservableCollection
Imports System.Text                                             ' bvb StringBuilder, Encoding
Imports System.Text.RegularExpressions                          ' bvb Regex
Imports System.Threading.Thread                                 ' bvb Thread.Sleep(10)
Imports System.Threading.Tasks                                  ' bvb Task.Delay()
Imports System.Windows.Input                                    ' bvb Cursor
Imports System.Windows.Controls                                 ' bvb ScrollBar
Imports System.Windows.Shell                                    ' bvb Flash
Imports SolveNor.MainWindow


Imports System.Xml                                              ' bvb XmlDocument, XmlElement
Imports <xmlns:dsig="http://www.w3.org/2000/09/xmldsig#">      ' bvb Onderdeel van "<Xreceptie>"

Partial Public Class MainWindow
    Inherits Window

    ''' <summary>
    ''' Returns True once the list is built and False after an error has been shown. The Finally
    ''' block then sets list visibility and labels in both cases.
    ''' </summary>
    Private Async Function VulLijstVerzondenDeclaraties_Archief() As Task(Of Boolean)
        ' lAcount counts every file the pattern matched. lToegevoegd counts only files that passed
        ' the starting-number check, duplicates included.
        Dim lAcount As Long = 0
        Dim lToegevoegd As Long = 0
        Try

            ' This is awaited so the bar is drawn before the synchronous folder scan blocks the
            ' window.
            Await WaitingProgressBar_Show()

            lblVerzondenDeclaraties_Archief.Content = "Inlezen verzonden archief declaraties..."

            ' Examples with declarant 42: an empty filter gives "*-42-decl*.fct", and "2021" gives
            ' "*2021*-42-decl*.fct". Without a declarant, "2021" gives "*2021*.fct".
            Dim strSearchPattern As String = txtTab_Archief_Group_Selectie_Filter.Text.Trim
            If strSearchPattern = "" Then
                If m_lDeclarant_ID <> 0 Then
                    strSearchPattern = "*-" & m_lDeclarant_ID & "-decl*.fct"
                Else
                    strSearchPattern = "*.fct"
                End If
            Else
                If m_lDeclarant_ID <> 0 Then
                    ' The declarant's own "-42-" segment is taken out of the typed text, since the
                    ' pattern appends it anyway. A filter of just "-42-" therefore behaves like an
                    ' empty filter.
                    strSearchPattern = Replace(strSearchPattern, "-" & m_lDeclarant_ID & "-", "")
                    If strSearchPattern = "" Then
                        strSearchPattern = "*-" & m_lDeclarant_ID & "-decl*.fct"
                    Else
                        strSearchPattern = "*" & strSearchPattern & "*-" & m_lDeclarant_ID & "-decl*.fct"
                    End If
                Else
                    strSearchPattern = "*" & strSearchPattern & "*.fct"
                End If
            End If

            ' m_strCurrentPath is joined without a separator, so it must end with one.
            ' CreateDirectory does nothing when the folder exists, and it keeps GetFiles from
            ' failing on a new install.
            Directory.CreateDirectory($"{m_strCurrentPath}Archief")

            ' Verzamel alle verzonden bestanden in de directory. Voor iedere FctFile moet er erna gekeken worden ...
            Dim dInfo As New DirectoryInfo($"{m_strCurrentPath}Archief")
            ' Only the top folder is searched. Because the first file processed for a claim is the
            ' one kept, the order from ClsCompareFileInfo decides which file of a claim is listed.
            Dim VerzondenfileArray As FileInfo() = dInfo.GetFiles(strSearchPattern, SearchOption.TopDirectoryOnly)
            Array.Sort(VerzondenfileArray, New ClsCompareFileInfo())
            '' Resultaat is FIFO gesorteerd

            Dim lDeclaratie_ID_TabDents_As_Long_Vanaf As Long
            '################################ 2020.12.10 Ophalen declareties vanaf
            lDeclaratie_ID_TabDents_As_Long_Vanaf = Val(txtTab_Archief_Group_Selectie_Vanaf.Text)
            '################################ 2020.12.10 Ophalen declareties vanaf
            If lDeclaratie_ID_TabDents_As_Long_Vanaf < 0 Then lDeclaratie_ID_TabDents_As_Long_Vanaf = 0

            ' Controleer beschikbaarheid van collection. 2020.03.03 pas nodig voor source: versturen.fct
            ' The collection is emptied before each fill, so files that are gone or no longer match
            ' the filter drop out.
            If Dorviren_Bestanden_Archief Is Nothing Then Dorviren_Bestanden_Archief = New ObservableCollection(Of SolveNor.Request.DorvirenBestand) Else Dorviren_Bestanden_Archief.Clear()

            ' The starting number read above comes from Val, which gives 0 for empty or
            ' non-numeric text. Like a clamped negative value, 0 means no lower bound.
            For Each file As FileInfo In VerzondenfileArray
                Dim strFileNaam As String
                Dim strStatus As String
                Dim strBodyTekst As String = String.Empty
                Dim strConversatieId As String
                Dim strDeclID As String
                Dim strDeclID_TabDents_As_String As String
                Dim lDeclID_TabDents_As_Long As Long
                Dim lPos As Integer

                ' The counter is shown before it is raised, so the first file reads "Inlezen 0/N".
                lblStatusBarAccesstext.Content = "Inlezen " & lAcount.ToString & "/" & VerzondenfileArray.Length.ToString & " " & file.ToString

                lAcount += 1
                strFileNaam = file.ToString
                strBodyTekst = String.Empty
                ' InStr is 1-based, so lPos - 1 converts it to the 0-based Substring index. Names
                ' where "Dorviren" starts at or before position 15 are counted but never listed.
                lPos = InStr(strFileNaam, "Dorviren")
                strConversatieId = String.Empty
                strDeclID = String.Empty
                If lPos > 15 Then
                    strBodyTekst = strFileNaam.Substring(lPos - 1)
                    ' The first 12 characters are used as the Dorviren claim id. The .ret and .pdf
                    ' lookups below match on this id.
                    strDeclID = strFileNaam.Substring(0, 12)
                    If lPos > 16 Then
                        ' This takes up to 36 characters from position 16. Mid does not throw on a
                        ' name shorter than 51 characters, so such a file does not end the whole
                        ' listing.
                        strConversatieId = Mid(strFileNaam, 16, 36)
                    Else
                        ' When "Dorviren" starts exactly at position 16 there is no separate
                        ' conversation id, so the claim id stands in. The duplicate check below
                        ' also compares against Declaratie_ID_Dorviren_As_String for this case.
                        strConversatieId = strFileNaam.Substring(0, 12)
                    End If
                    ' Val reads the leading digits of this text, so text without them gives 0.
                    ' With a starting number of 500, a file numbered 480 goes to the removal
                    ' branch, while 512 or any file at starting number 0 is listed.
                    strDeclID_TabDents_As_String = GetDeclaratie_ID_MeldaVik_As_String(strFileNaam)
                    '##############2020.12.10 Voeg vanaf = 0 altijd toe  ####################
                    lDeclID_TabDents_As_Long = Val(strDeclID_TabDents_As_String)
                    '#######################################################################
                    If lDeclaratie_ID_TabDents_As_Long_Vanaf = 0 Or lDeclID_TabDents_As_Long >= lDeclaratie_ID_TabDents_As_Long_Vanaf Then

                        ' Bepaal of het een WORD/PDF retourdocument bevat (behalve stawaarts)
                        Directory.CreateDirectory(m_strCurrentPath & "Archief\")
                        ' If no .ret file carries the claim id, the status stays
                        ' m_strGeenRetourInformatie in italics.
                        Dim strFiles() As String = Directory.GetFiles(m_strCurrentPath & "Archief\", $"*{strDeclID}*.ret", SearchOption.TopDirectoryOnly)
                        strStatus = m_strGeenRetourInformatie
                        Dim strStatusStyle = "Italic"
                        If strFiles.Length > 0 Then
                            strStatus = "Retourinformatie beschikbaar"
                            strStatusStyle = "Normal"
                        End If

                        Directory.CreateDirectory(m_strCurrentPath & "Ontvangen\PDF")
                        ' The PDF lookup uses the claim id, but the Overig lookup below uses the
                        ' conversation id. Finding .ret and PDF gives "Retourinformatie
                        ' beschikbaar/PDF"; finding only Overig gives m_strGeenRetourInformatie
                        ' followed by "/Overig", in normal style.
                        strFiles = Directory.GetFiles(m_strCurrentPath & "Ontvangen\PDF\", $"*{strDeclID}*.pdf", SearchOption.TopDirectoryOnly)
                        If strFiles.Length > 0 Then
                            strStatus = strStatus & "/PDF"
                            strStatusStyle = "Normal"
                        End If

                        Directory.CreateDirectory(m_strCurrentPath & "Ontvangen\Overig")
                        strFiles = Directory.GetFiles(m_strCurrentPath & "Ontvangen\Overig\", $"*{strConversatieId}*.*", SearchOption.TopDirectoryOnly)
                        If strFiles.Length > 0 Then
                            strStatus = strStatus & "/Overig"
                            strStatusStyle = "Normal"
                        End If

                        ' The style is forced to Normal whenever the status text contains WORD or
                        ' PDF, whichever part of the text it comes from.
                        If InStr(strStatus, "WORD") <> 0 Or InStr(strStatus, "PDF") <> 0 Then
                            strStatusStyle = "Normal"
                        End If

                        ' Items added earlier in this fill are kept as they are, so a claim is not
                        ' added twice.
                        Dim bAlGecontroleerd As Boolean = False
                        For Each item As SolveNor.Request.DorvirenBestand In Dorviren_Bestanden_Archief
                            If item.Declaratie_ConversatieId = strConversatieId And strConversatieId <> "" Then
                                bAlGecontroleerd = True
                                Exit For
                            ElseIf item.Declaratie_ID_Dorviren_As_String = strConversatieId Then
                                bAlGecontroleerd = True
                                Exit For
                            End If
                        Next
                        If Not bAlGecontroleerd Then
                            ' check of het om het nieuwste versturen gaat en voeg zonodig een nieuw item toe
                            For Each item As SolveNor.Request.DorvirenBestand In Dorviren_Bestanden_Archief
                                ' A listed row with the same claim number but a different
                                ' conversation id marks this file as resubmitted, using the
                                ' earlier of the two creation times. For example, a row at 10:05
                                ' and this file at 09:40 give "Opnieuw ingediend op … 09:40". Only
                                ' the new row gets that status; the existing row is left
                                ' unchanged.
                                If item.Declaratie_ID_MeldaVik_As_Long = lDeclID_TabDents_As_Long AndAlso strConversatieId <> "" Then
                                    If item.Declaratie_ConversatieId <> strConversatieId Then
                                        If item.Declaratie_CreationTime > file.CreationTime Then
                                            strStatus = "Opnieuw ingediend op " & Format(file.CreationTime, "dd-MM-yyyy HH:mm:ss")
                                            Exit For
                                        Else
                                            strStatus = "Opnieuw ingediend op " & Format(item.Declaratie_CreationTime, "dd-MM-yyyy HH:mm:ss")
                                            Exit For
                                        End If
                                    ElseIf item.Declaratie_ID_MeldaVik_As_String = strDeclID_TabDents_As_String Then
                                        ' typisch het geval na resend van op statusvecozo gefald. Status is gewoon weer op de sent <-> received status, bvb "Niet geleverd".
                                        strStatus = "Opnieuw ingediend op " & Format(item.Declaratie_CreationTime, "dd-MM-yyyy HH:mm:ss")
                                    End If
                                End If
                            Next
                        End If
                        If Not bAlGecontroleerd Then
                            ' The row keeps both ids and the creation time, so later files in this
                            ' loop can be compared against it for duplicates and resubmission.
                            Dorviren_Bestanden_Archief.Add(New SolveNor.Request.DorvirenBestand With {
                                    .Declaratie_FontStyle = strStatusStyle,
                                    .Declaratie_FileName = strFileNaam,
                                    .Declaratie_BodyTekst = strBodyTekst,
                                    .Declaratie_ConversatieId = strConversatieId,
                                    .Declaratie_ID_Dorviren_As_String = strDeclID,
                                    .Declaratie_Status_As_String = strStatus,
                                    .Declaratie_ID_MeldaVik_As_Long = lDeclID_TabDents_As_Long,
                                    .Declaratie_ID_MeldaVik_As_String = strDeclID_TabDents_As_String,
                                    .Declaratie_CreationTime = file.CreationTime
                                })
                        End If
                        ' This counter is raised even when the file was skipped as a duplicate, so
                        ' it counts files rather than rows.
                        lToegevoegd += 1
                    Else
                        ' Below the starting number, the first matching item already in the list
                        ' is removed.
                        Dim bAlGecontroleerd As Boolean = False
                        ' Matches are tried on conversation id, then on the numeric claim number,
                        ' then on its text form.
                        For Each item As SolveNor.Request.DorvirenBestand In Dorviren_Bestanden_Archief
                            If item.Declaratie_ConversatieId = strConversatieId And strConversatieId <> "" Then
                                bAlGecontroleerd = True
                            ElseIf item.Declaratie_ID_MeldaVik_As_Long = lDeclID_TabDents_As_Long Then
                                bAlGecontroleerd = True
                            ElseIf item.Declaratie_ID_MeldaVik_As_String = strDeclID_TabDents_As_String Then
                                bAlGecontroleerd = True
                            End If
                            If bAlGecontroleerd Then
                                ' Leaving the loop right after Remove is required, because
                                ' continuing a For Each over an ObservableCollection after
                                ' changing it throws InvalidOperationException.
                                Dorviren_Bestanden_Archief.Remove(item)
                                Exit For
                            End If
                        Next
                    End If

                End If
            Next file

            With lstVerzondenDeclaraties_Archief
                If Dorviren_Bestanden_Archief.Count > 0 Then
                    Dim oDorvirenBestanden As New SolveNor.Request.DorvirenBestanden With {.dorvirenBestanden = Dorviren_Bestanden_Archief}
                    oDorvirenBestanden.ListItems_SetColumnWidth()
                    ' The sorted collection replaces the field, so ItemsSource and later reads of
                    ' Dorviren_Bestanden_Archief both see the order given by SortType_Archief.
                    Dorviren_Bestanden_Archief = oDorvirenBestanden.ListItems_Sorteren(SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Archief)
                    .ItemsSource = Dorviren_Bestanden_Archief
                    With CType(.View, GridView)
                        ' Widths are read from the first row after sorting, with 0, 2 and 1 added;
                        ' column 0 keeps its width. The cast throws if the list view uses another
                        ' view, and the Catch below handles that.
                        .Columns(1).Width = CType(Dorviren_Bestanden_Archief.Item(0).Width_Declaratie_ID_MeldaVik + 0, Double)
                        .Columns(2).Width = CType(Dorviren_Bestanden_Archief.Item(0).Width_Declaratie_ID_Bold + 2, Double)
                        .Columns(3).Width = CType(Dorviren_Bestanden_Archief.Item(0).Width_Declaratie_Status_Bold + 1, Double)
                    End With
                    ' Refreshing and updating layout after changing ItemsSource and widths makes
                    ' the new rows and sizes show at once.
                    .Items.Refresh()
                    .BringIntoView()
                    .UpdateLayout()
                    .Visibility = Visibility.Visible
                Else
                    .Visibility = Visibility.Hidden
                End If
            End With
            ' This runs after the list is bound, and also when it is empty.
            Dorviren_ControleerOpOntvangenRetourInformatie_Archief()

            ' The count includes files skipped for their name shape or starting number. Exactly
            ' one file gets the singular text.
            If lAcount > 1 Then
                lblStatusBarAccesstext.Content = "Inlezen " & lAcount.ToString & " bestanden gereed"
            ElseIf lAcount > 0 Then
                lblStatusBarAccesstext.Content = "Inlezen 1 bestand gereed"
            End If
            ' toegevoegd pas 2020.12.01 invoegen voordat naar detailscherm wisselt
            m_bListNeedsRepaint_Archief = False

            ' Only this success path clears m_bListNeedsRepaint_Archief; an exception leaves the
            ' flag unchanged.
            Return True

        Catch ex As Exception
            ' The error is shown as a message box, and the caller gets False.
            MessageBox.Show("VulLijstVerzondenDeclaraties_Archief " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
            Return False
        Finally
            ' lToegevoegd counts files rather than remaining rows. So if later files removed every
            ' row, the list is made visible here even though the block above hid it.
            If lToegevoegd = 0 Then
                lstVerzondenDeclaraties_Archief.Visibility = Visibility.Hidden
                lblVerzondenDeclaraties_Archief.Content = "Geen verzonden archief declaraties"
            Else
                lstVerzondenDeclaraties_Archief.Visibility = Visibility.Visible
            End If
            ' This label reflects Dorviren_Bestanden_StatusDorviren_Archief, a separate collection
            ' that this method does not fill.
            If Dorviren_Bestanden_StatusDorviren_Archief.Count > 0 Then
                lblVerzondenDeclaraties_StatusDorviren_Archief.Content = " Beoordeelde informatie van Dorviren"
            Else
                lblVerzondenDeclaraties_StatusDorviren_Archief.Content = "Geen laatste informatie van Dorviren opgevraagd"
            End If
            ' Because this is in Finally, the bar is hidden after errors as well.
            WaitingProgressBar_Hide()
        End Try
    End Function

#Region "   Async Functions"
    ''' <summary>
    ''' Always returns True; the return value only lets callers await the short delay.
    ''' </summary>
    Private Async Function WaitingProgressBar_Show() As Task(Of Boolean)

        ' The wait cursor is set on every call, even when the bar is already showing.
        Mouse.OverrideCursor = Cursors.Wait
        ' Only the Hidden state leads to showing the bar and waiting; a Collapsed or already
        ' visible bar skips both.
        If WaitingProgressBar.Visibility = Visibility.Hidden Then
            Dim dblWidth As Double = 150
            WaitingProgressBar.Width = dblWidth
            WaitingProgressBar.Visibility = Visibility.Visible
            DoEvents()
            ' The 250 ms pause gives the window time to render the bar before the caller's work
            ' starts.
            Await Task.Delay(250)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Click handler that checks whether the Dorviren services respond. It shows the progress bar
    ''' around the check.
    ''' </summary>
    Private Async Sub Check_IsAlive_Async(sender As Object, e As RoutedEventArgs)
        Await WaitingProgressBar_Show()

        If Not Await Dorviren_Check_IsAlive_Async() Then
            ' Or evaluates both fields. Either one still holding the "Niet bepaald" placeholder
            ' leads to the settings hint instead of the unreachable message.
            If txtURLIndienen.Text = "Niet bepaald" Or txtURLDownloaden.Text = "Niet bepaald" Then
                MessageBox.Show("De instellingen zijn nog niet bepaald. Klik op 'Instellingen' en op 'Standaard' om de webservices te benoemen.", m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
            Else
                MessageBox.Show("Dorviren is niet bereikbaar", m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
            End If
        End If

        ' The bar is hidden whether or not the check succeeded.
        WaitingProgressBar_Hide()

    End Sub

#End Region

End Class
