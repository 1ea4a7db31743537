' Fetches return information for sent claims from the Dorviren download service over a
' client-certificate SOAP connection, stores each PDF and return ZIP under m_strCurrentPath,
' unpacks them and registers the results in the window's observable lists. For each claim in the
' server answer it builds one display entry from the answer and the local Verzonden or Archief
' file name. It then downloads that claim's PDFs and return files, each with a fresh client. After
' Dorviren_RenameFile succeeds for an unpacked return-file entry it adds a Download and
' StatusDorviren entry. Ribbon.SelectedIndex decides both the claim filter (tabs 1 and 2) and
' whether the Actueel or the Archief lists receive entries, and every list is kept free of
' duplicates by comparing the 12-digit padded DeclaratieId. Status-bar text is built up step by
' step and always finished with "... gereed" in the Finally block.
Imports System.IO
Imports System.IO.Compression
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports System.Security.AccessControl
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Threading
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Printing
Imports System.Data.Odbc

Partial Public Class MainWindow
    Inherits System.Windows.Window

#Region "ICSpecificatie - 4.8 Opvragen te verwerken retourinformatie"
    ''' <summary>
    ''' Asks the exchange for return information, either for all claims or for the claim selected on
    ''' ribbon tab 1 or 2. For each claim in the answer it downloads the PDF and ZIP return files,
    ''' unpacks them under m_strCurrentPath, and fills the Opvragen, Actueel/Archief, Download and
    ''' StatusDorviren lists. Callers cannot tell a partly failed download from a full one by the
    ''' return value.
    ''' </summary>
    Private Async Function Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Oud_Async() As Task(Of Boolean)
        ' bOK carries the result; the method ends with False only when no client certificate is
        ' returned or the overview answer is Nothing, because both catch blocks and the end of the
        ' result branch set it to True.
        Dim bOK As Boolean = False
        ' Only on tab 0 is the empty Opvragen list hidden and its label set to the pending text;
        ' the recount at the end of the result branch replaces this text again.
        If Me.Ribbon.SelectedIndex = 0 Then
            If Me.lstOpvragen.Items.Count = 0 Then Me.lstOpvragen.Visibility = Windows.Visibility.Hidden
            Me.lblOpvragen.Content = "Te downloaden bestanden worden opgevraagd"
        End If

        ' strStatus accumulates the status-bar text so the user sees how far the exchange got,
        ' e.g. "Opvragen te verwerken retourinformatie... beveiligde verbinding maken met
        ' Dorviren... oude declaraties..." after the first steps.
        Dim strStatus As String = String.Empty

        ' The whole exchange, including the early return for a missing certificate, runs inside
        ' this Try so that the Finally block always hides the progress bar and appends "...
        ' gereed".
        Try

            ' This is the only Await in the method; everything after it, including all SOAP calls,
            ' runs synchronously on the context captured here.
            Await Me.WaitingProgressBar_Show

            strStatus += "Opvragen te verwerken retourinformatie..."
            Me.lblStatusBarAccesstext.Content = strStatus

            bOK = False

            Dim clientCertificate As X509Certificate2
            ' A Nothing certificate ends the method with False before any request is sent; the
            ' progress bar is hidden here and once more by the Finally block.
            clientCertificate = Me.GetSecurityCertificate_Dorviren(True)
            If clientCertificate Is Nothing Then
                Me.WaitingProgressBar_Hide()
                Return False
            End If

            ' The status text is shown after each step so that an exception leaves the last
            ' reached step visible for the Finally block to complete.
            strStatus += " beveiligde verbinding maken met Dorviren..." & " oude declaraties..."
            Me.lblStatusBarAccesstext.Content = strStatus

            ' The client is built from the configured endpoint named
            ' "VspEdpIncomingZvlDownloaden12"; only its address is replaced below, so binding and
            ' security settings come from that configuration.
            Dim proxy As SolveNor.svcDownloaden.VspEdpIncomingZvlDownloadenClient _
                = New SolveNor.svcDownloaden.VspEdpIncomingZvlDownloadenClient("VspEdpIncomingZvlDownloaden12")

            ' IsProduction selects the production or the test address; the same choice is repeated
            ' for every PDF and return-file client created further down.
            If Me.IsProduction Then
                proxy.Endpoint.Address = New EndpointAddress("https://api.dorviren.nl/edp/downloaden/retourinformatie/v1/soap12")
            Else
                proxy.Endpoint.Address = New EndpointAddress("https://tst-api.dorviren.nl/tst/edp/downloaden/retourinformatie/v1/soap12")
            End If
            ' The certificate object is used only for its thumbprint; WCF looks the certificate up
            ' again in the current user's personal store, so it has to be present there for the
            ' calls to authenticate.
            proxy.ClientCredentials.ClientCertificate.SetCertificate(StoreLocation.CurrentUser,
                                                                     StoreName.My,
                                                                     X509FindType.FindByThumbprint,
                                                                     clientCertificate.GetCertHashString)
            ' This text is appended before any request, so it only means the certificate was
            ' configured, not that the server accepted it.
            strStatus += " certificaat in orde..."
            Me.lblStatusBarAccesstext.Content = strStatus

            Dim requestArgs As SolveNor.svcDownloaden.OpvragenTeVerwerkenRetourInformatieRequest
            requestArgs = New SolveNor.svcDownloaden.OpvragenTeVerwerkenRetourInformatieRequest
            ' DeclaratieId stays Nothing on tab 0 or when no usable claim is selected, so the
            ' request is then sent without a claim filter.
            requestArgs.DeclaratieId = Nothing

            Dim lngDeclaratie_ID As Long = 0
            ' On tabs 1 and 2 the selected entry's file name starts with the 12-digit padded id,
            ' so Val yields the id: "000000001234 - ..." gives 1234. A name without leading digits
            ' gives 0 and leaves the filter off.
            If Me.Ribbon.SelectedIndex = 1 Then
                If Me.lstVerzondenDeclaraties_Actueel.SelectedItems.Count <> 0 Then
                    lngDeclaratie_ID = Val(CType(Me.lstVerzondenDeclaraties_Actueel.SelectedValue, Request.DorvirenBestand).Declaratie_FileName)
                    If lngDeclaratie_ID > 0 Then
                        requestArgs.DeclaratieId = lngDeclaratie_ID
                    End If
                End If
            ElseIf Me.Ribbon.SelectedIndex = 2 Then
                ' The Archief list on tab 2 follows the same rule as the Actueel list on tab 1.
                If Me.lstVerzondenDeclaraties_Archief.SelectedItems.Count <> 0 Then
                    lngDeclaratie_ID = Val(CType(Me.lstVerzondenDeclaraties_Archief.SelectedValue, Request.DorvirenBestand).Declaratie_FileName)
                    If lngDeclaratie_ID > 0 Then
                        requestArgs.DeclaratieId = lngDeclaratie_ID
                    End If
                End If
            End If

            requestArgs.LaatstOntvangenRetourbestandId = Nothing

            Dim result As SolveNor.svcDownloaden.OpvragenTeVerwerkenRetourInformatieResponse

            ' One synchronous call returns the overview; a fault or transport error jumps to the
            ' general catch, which shows the inner exception text and still returns True.
            result = proxy.OpvragenTeVerwerkenRetourInformatie(requestArgs)

            strStatus += " antwoord is binnen..."
            Me.lblStatusBarAccesstext.Content = strStatus

            ' lngTotaal_Aantal_Declaraties first holds the server count for the "n/total" progress
            ' text; after each return file and after the loop it is reused for the number of
            ' lstOpvragen items.
            Dim lngTotaal_Aantal_Declaraties As Long = 0

            If Not result Is Nothing Then
                ' AantalResultaten only decides whether the loop runs and supplies the total for
                ' the progress text; the loop itself walks result.Resultaten.
                If result.AantalResultaten <> 0 Then
                    lngTotaal_Aantal_Declaraties = result.AantalResultaten
                    Dim lngCount As Long = 0
                    ' strStatus is reset to the progress prefix before the loop, dropping the
                    ' connection steps collected so far.
                    strStatus = "Opvragen te verwerken retourinformatie... bestand "
                    Me.lblStatusBarAccesstext.Content = strStatus
                    ' Every claim goes through the same sequence: build and register a display
                    ' entry, download its PDFs, then download, unpack and rename its return files
                    ' and register those.
                    For Each declaratie As SolveNor.svcDownloaden.Declaratie In result.Resultaten

                        ' strStatus_Declaratie starts from strStatus and collects this claim's
                        ' progress, e.g. "Opvragen te verwerken retourinformatie... bestand 1/3 OK
                        ' ..." for the first of three claims.
                        Dim strStatus_Declaratie As String = strStatus
                        lngCount += 1
                        strStatus_Declaratie += String.Format("{0}/{1}", lngCount.ToString, lngTotaal_Aantal_Declaraties.ToString)

                        ' strFileName is a count suffix, not a file name: 2 PDFs and 1 return file
                        ' give " - 2 PDF bestanden - 1 ZIP bestand", and with neither it stays
                        ' empty.
                        Dim strFileName As String = String.Empty
                        If Not declaratie.PdfBestanden Is Nothing Then
                            If declaratie.PdfBestanden.Count > 0 Then
                                If declaratie.PdfBestanden.Count = 1 Then
                                    strFileName += " - 1 PDF bestand"
                                Else
                                    strFileName += " - " & declaratie.PdfBestanden.Count.ToString & " PDF bestanden"
                                End If
                            End If
                        End If
                        If Not declaratie.Retourbestanden Is Nothing Then
                            If declaratie.Retourbestanden.Count > 0 Then
                                If declaratie.Retourbestanden.Count = 1 Then
                                    strFileName += " - 1 ZIP bestand"
                                Else
                                    strFileName += " - " & declaratie.Retourbestanden.Count.ToString & " ZIP bestanden"
                                End If
                            End If
                        End If

                        ' zoek naar het bestand in de verzonden map
                        Dim strDorviren_FileName As String = Dir(Me.m_strCurrentPath & "Verzonden\" & Format(declaratie.DeclaratieId, "000000000000") & "*", FileAttribute.Normal)
                        ' The full name found by Dir, including the id prefix, is kept for
                        ' Dorviren_RenameFile. strDorviren_FileName is cut down for display below.
                        Dim strDorviren_OriginalFileName As String = strDorviren_FileName
                        ' Set only when neither the Verzonden nor the Archief folder has a name
                        ' containing "Dorviren" for this id.
                        Dim bDorvirenFileName_NotFound As Boolean = False
                        ' Only a name that contains "Dorviren" counts as found. For "000000001234 -
                        ' x - Dorviren A.xml" the shown part is "Dorviren A.xml".
                        Dim bFound As Boolean = InStr(strDorviren_FileName, "Dorviren") > 0
                        If bFound Then
                            strDorviren_FileName = Mid(strDorviren_FileName, InStr(strDorviren_FileName, "Dorviren")).Trim
                            If strDorviren_FileName = "" Then bFound = False
                        End If

                        ' Dir returns only the first match for the id pattern, so when several
                        ' files share the prefix the first one returned decides; CreateDirectory
                        ' does nothing when the Archief folder already exists.
                        If Not bFound Then
                            ' zoek in archief folder
                            Directory.CreateDirectory(Me.m_strCurrentPath & "Archief")
                            strDorviren_FileName = Dir(Me.m_strCurrentPath & "Archief\" & Format(declaratie.DeclaratieId, "000000000000") & "*", FileAttribute.Normal)
                            ' The original name is overwritten with the Archief result, so after a
                            ' failed search it holds whatever Dir returned there, an empty string
                            ' when nothing matches.
                            strDorviren_OriginalFileName = strDorviren_FileName
                            bFound = (InStr(strDorviren_FileName, "Dorviren") > 0)
                            If bFound Then
                                strDorviren_FileName = Mid(strDorviren_FileName, InStr(strDorviren_FileName, "Dorviren")).Trim
                                If strDorviren_FileName = "" Then bFound = False
                            End If
                            If Not bFound Then
                                ' This marker text sets bDorvirenFileName_NotFound, which triggers
                                ' the second lookup after a return file has been unpacked and
                                ' renamed.
                                strDorviren_FileName = "Dorviren Bestandsnaam niet meer beschikbaar (is herbenoemd na herdeclaratie)"
                                bDorvirenFileName_NotFound = True
                            End If
                        End If
                        ' Example: "000000001234 - <status> - 1 PDF bestand - 1 ZIP bestand -
                        ' Dorviren A.xml".
                        strDorviren_FileName = Format(declaratie.DeclaratieId, "000000000000") & " - " & declaratie.DeclaratieStatus.ToString & strFileName & " - " & strDorviren_FileName

                        ' These locals feed the DorvirenBestand fields; the With block below maps
                        ' them onto fields with different names.
                        Dim clsDorvirenBestand As Request.DorvirenBestand = Nothing
                        Dim strBodyTekst As String = strDorviren_FileName
                        Dim strDeclaratie_ID_Dorviren_As_String As String = String.Empty
                        Dim strDeclaratie_ID_Meldavik_As_String As String = String.Empty
                        Dim strDeclaratieStatus_Dorviren_As_String As String = String.Empty
                        Dim lngDeclaratie_ID_MeldaVik_As_Long As Long
                        ' Every entry created in this method starts with the "Normal" font style;
                        ' only the Download and StatusDorviren entries get Bold or Regular later.
                        Dim strDeclaratie_FontStyle As String = "Normal"

                        ' The composed name always ends in a found name or the marker text, both
                        ' containing "Dorviren", so nPos is positive here and the Else branch is
                        ' not taken on this first pass.
                        Dim nPos As Integer = InStr(strBodyTekst, "Dorviren")
                        If nPos > 0 Then
                            strDeclaratie_ID_Dorviren_As_String = strBodyTekst.Substring(nPos - 1)
                        Else
                            strDeclaratie_ID_Dorviren_As_String = strBodyTekst
                        End If

                        ' GetDeclaratie_ID_MeldaVik_As_String reads from the composed display
                        ' name. When Val of its result is 0, the text "niet beschikbaar" is
                        ' stored. The refresh further down uses "niet bepaald" for the same case,
                        ' so code that tests this field must accept both.
                        Dim strDeclaratie_ID_MeldaVik As String = Me.GetDeclaratie_ID_MeldaVik_As_String(strBodyTekst)

                        ' The padded id, e.g. "000000001234" for DeclaratieId 1234, is the key
                        ' every duplicate check below compares.
                        strDeclaratie_ID_Meldavik_As_String = Format(declaratie.DeclaratieId, "000000000000")
                        ' Val turns the text from GetDeclaratie_ID_MeldaVik_As_String into a
                        ' number; a result that does not start with digits gives 0 and the text is
                        ' replaced.
                        lngDeclaratie_ID_MeldaVik_As_Long = Val(strDeclaratie_ID_MeldaVik)
                        If lngDeclaratie_ID_MeldaVik_As_Long = 0 Then
                            strDeclaratie_ID_MeldaVik = "niet beschikbaar"
                        End If

                        ' The field names do not follow the local names.
                        ' Declaratie_ID_Dorviren_As_String gets the padded DeclaratieId, and
                        ' Declaratie_BodyTekst gets the name from "Dorviren" onward. All duplicate
                        ' checks below compare the padded id.
                        clsDorvirenBestand = New Request.DorvirenBestand() With {
                            .Declaratie_FontStyle = strDeclaratie_FontStyle,
                            .Declaratie_FileName = strDorviren_FileName,
                            .Declaratie_BodyTekst = strDeclaratie_ID_Dorviren_As_String,
                            .Declaratie_ConversatieId = "",
                            .Declaratie_ID_Dorviren_As_String = strDeclaratie_ID_Meldavik_As_String,
                            .Declaratie_ID_MeldaVik_As_Long = lngDeclaratie_ID_MeldaVik_As_Long,
                            .Declaratie_ID_MeldaVik_As_String = strDeclaratie_ID_MeldaVik,
                            .Declaratie_Status_As_String = declaratie.DeclaratieStatus.ToString
                        }

                        ' bFound is reused as the duplicate flag for each list in turn, so it is
                        ' reset before each search.
                        bFound = False
                        ' Each target list is created here if it is still Nothing, so the first
                        ' claim of the first call starts it.
                        If Me.Dorviren_Bestanden_Opvragen Is Nothing Then Me.Dorviren_Bestanden_Opvragen = New System.Collections.ObjectModel.ObservableCollection(Of Request.DorvirenBestand)
                        For Each bestand As Request.DorvirenBestand In Me.Dorviren_Bestanden_Opvragen
                            ' The key is Declaratie_ID_Dorviren_As_String, which holds the 12-digit
                            ' padded DeclaratieId. When the id is 0 the padded text is
                            ' "000000000000", no match is ever counted, and every such claim is
                            ' added again on each call.
                            If bestand.Declaratie_ID_Dorviren_As_String = clsDorvirenBestand.Declaratie_ID_Dorviren_As_String And strDeclaratie_ID_Meldavik_As_String <> "000000000000" Then
                                bFound = True
                                Exit For
                            End If
                        Next
                        ' The entry is added to Opvragen unless an item with the same padded id is
                        ' already there; the search stops at the first match.
                        If bFound = False Then
                            Me.Dorviren_Bestanden_Opvragen.Add(clsDorvirenBestand)
                        End If

                        ' Tab 2 sends entries to the Archief list and any other tab (0 or 1) to
                        ' Actueel; the same object goes into Opvragen and the chosen list, so
                        ' later in-place changes show in both.
                        bFound = False
                        If Me.Ribbon.SelectedIndex <> 2 Then
                            bFound = False
                            If Me.Dorviren_Bestanden_Actueel Is Nothing Then Me.Dorviren_Bestanden_Actueel = New System.Collections.ObjectModel.ObservableCollection(Of Request.DorvirenBestand)
                            For Each bestand As Request.DorvirenBestand In Me.Dorviren_Bestanden_Actueel
                                If bestand.Declaratie_ID_Dorviren_As_String = clsDorvirenBestand.Declaratie_ID_Dorviren_As_String And strDeclaratie_ID_Meldavik_As_String <> "000000000000" Then
                                    bFound = True
                                    Exit For
                                End If
                            Next
                            If bFound = False Then
                                ' A claim already present in Actueel from an earlier call keeps
                                ' its old entry; the new object then lives only in Opvragen, if it
                                ' was added there.
                                Me.Dorviren_Bestanden_Actueel.Add(clsDorvirenBestand)
                            End If
                        Else
                            bFound = False
                            If Me.Dorviren_Bestanden_Archief Is Nothing Then Me.Dorviren_Bestanden_Archief = New System.Collections.ObjectModel.ObservableCollection(Of Request.DorvirenBestand)
                            For Each bestand As Request.DorvirenBestand In Me.Dorviren_Bestanden_Archief
                                If bestand.Declaratie_ID_Dorviren_As_String = clsDorvirenBestand.Declaratie_ID_Dorviren_As_String And strDeclaratie_ID_Meldavik_As_String <> "000000000000" Then
                                    bFound = True
                                    Exit For
                                End If
                            Next
                            If bFound = False Then
                                Me.Dorviren_Bestanden_Archief.Add(clsDorvirenBestand)
                            End If
                        End If

                        ' PDFs are downloaded only inside this check, so a claim whose
                        ' Retourbestanden is Nothing gets no downloads at all, even when it lists
                        ' PDF files.
                        If Not declaratie.Retourbestanden Is Nothing Then

                            If Not declaratie.PdfBestanden Is Nothing Then
                                If declaratie.PdfBestanden.Count > 0 Then
                                    ' Each PDF is requested separately by PdfId with its own
                                    ' client, configured with the same address choice and
                                    ' certificate thumbprint as the overview client.
                                    For Each Pdf As SolveNor.svcDownloaden.PdfRetourbestandDetail In declaratie.PdfBestanden

                                        '3.2 Downloaden van pdf-bestanden
                                        'Wat
                                        'Pdf-bestanden welke als inhoud ´informatie´ of ´factuur´ hebben moeten via deze operatie worden gedownload.

                                        'Hoe
                                        'Bij het downloaden van pdf-bestanden welke als inhoud ´factuur´ of ´informatie´ hebben, worden alle pdf-bestanden met eenzelfde declaratieId aan de afrekenaar afgeleverd als één pdf-bestand. 

                                        Dim proxyPdf = New SolveNor.svcDownloaden.VspEdpIncomingZvlDownloadenClient("VspEdpIncomingZvlDownloaden12")
                                        Dim requestArgsPdf = New SolveNor.svcDownloaden.DownloadPdfRequest
                                        requestArgsPdf.PdfId = Pdf.PdfId

                                        ' From here strBodyTekst holds the unpadded claim id. For
                                        ' DeclaratieId 1234, the ZIP, PDF and Overig paths are built
                                        ' with Format(Val(strBodyTekst), "000000000000") and start
                                        ' with "000000001234".
                                        strBodyTekst = declaratie.DeclaratieId.ToString

                                        If Me.IsProduction Then
                                            proxyPdf.Endpoint.Address = New EndpointAddress("https://api.dorviren.nl/edp/downloaden/retourinformatie/v1/soap12")
                                        Else
                                            proxyPdf.Endpoint.Address = New EndpointAddress("https://tst-api.dorviren.nl/tst/edp/downloaden/retourinformatie/v1/soap12")
                                        End If
                                        proxyPdf.ClientCredentials.ClientCertificate.SetCertificate(StoreLocation.CurrentUser,
                                                                                                 StoreName.My,
                                                                                                 X509FindType.FindByThumbprint,
                                                                                                 clientCertificate.GetCertHashString)

                                        Dim resultpdf As SolveNor.svcDownloaden.DownloadPdfResponse
                                        ' A Nothing response only marks the status text; an
                                        ' exception from this call leaves the claim loop and
                                        ' reaches the general catch, which ends the whole run.
                                        resultpdf = proxyPdf.DownloadPdf(requestArgsPdf)
                                        If Not resultpdf Is Nothing Then
                                            ' Only results VSPEDP107 and VSPEDP113 are saved; any
                                            ' other code is written to the status bar and this PDF
                                            ' is skipped.
                                            If resultpdf.Resultaatcode = SolveNor.svcDownloaden.Resultaatcode.VSPEDP107 Or
                                                    resultpdf.Resultaatcode = SolveNor.svcDownloaden.Resultaatcode.VSPEDP113 Then

                                                ' The status line reads the file name and id from
                                                ' the response, so the response must carry a
                                                ' PdfRetourbestand with a Bestand for these two
                                                ' codes.
                                                strStatus_Declaratie += String.Format(" OK {0} ID = {1} - {2}", resultpdf.Resultaatcode.ToString,
                                                                                               resultpdf.PdfRetourbestand.DeclaratieId.ToString,
                                                                                               resultpdf.PdfRetourbestand.Bestand.Bestandsnaam.ToString) & "... gereed"
                                                Me.lblStatusBarAccesstext.Content = strStatus_Declaratie

                                                ' strDorviren_FileName now holds a download name,
                                                ' e.g. "000000001234 - PDF 55 - retour.zip"; the
                                                ' list entries built above keep their own values.
                                                strDorviren_FileName = Format(resultpdf.PdfRetourbestand.DeclaratieId, "000000000000")
                                                strDorviren_FileName += " - "
                                                strDorviren_FileName += "PDF " + Pdf.PdfId.ToString
                                                strDorviren_FileName += " - "
                                                strDorviren_FileName += resultpdf.PdfRetourbestand.Bestand.Bestandsnaam

                                                ' GetFileName keeps only the last part of the
                                                ' server's Bestandsnaam, so folder parts in that
                                                ' name do not reach the local path.
                                                Dim strPdfBestandsnaam As String = IO.Path.GetFileName(resultpdf.PdfRetourbestand.Bestand.Bestandsnaam)

                                                ' Both folders are created before any write;
                                                ' CreateDirectory does nothing when they exist.
                                                Directory.CreateDirectory(Me.m_strCurrentPath & "Ontvangen\PDF")
                                                Directory.CreateDirectory(Me.m_strCurrentPath & "Ontvangen\ZIP")
                                                ' For id 1234, PdfId 55 and name "retour.zip" the
                                                ' path is m_strCurrentPath &
                                                ' "Ontvangen\ZIP\000000001234 - 55 - retour.zip".
                                                Dim strFullName As String = Me.m_strCurrentPath & "Ontvangen\ZIP\" &
                                                                        Format(Val(strBodyTekst), "000000000000") & " - " &
                                                                        Pdf.PdfId.ToString & " - " &
                                                                        strPdfBestandsnaam

                                                ' The file type is chosen by substring and "zip" is
                                                ' tested first: "factuur.pdf.zip" and even
                                                ' "zip_overzicht.pdf" take this branch,
                                                ' "factuur.pdf" takes the PDF branch, and anything
                                                ' else goes to Overig.
                                                If InStr(strPdfBestandsnaam.ToLower, "zip") <> 0 Then
                                                    ' An existing file is not overwritten, so the
                                                    ' archive opened below is whatever is already on
                                                    ' disk under that name.
                                                    If Dir(strFullName) = "" Then
                                                        FileIO.FileSystem.WriteAllBytes(Me.m_strCurrentPath & "Ontvangen\ZIP\" &
                                                                        Format(Val(strBodyTekst), "000000000000") & " - " &
                                                                        Pdf.PdfId.ToString & " - " &
                                                                        strPdfBestandsnaam, resultpdf.PdfRetourbestand.Bestand.Data, False)
                                                    End If

                                                    Try
                                                        Dim bSomethingExtracted As Boolean = False

                                                        ' First pass: only entries ending in ".pdf", in any
                                                        ' case, are extracted, into Ontvangen\PDF with the
                                                        ' padded id prefix, overwriting existing files;
                                                        ' entry "a.pdf" becomes "000000001234 - a.pdf".
                                                        Using archive As System.IO.Compression.ZipArchive = System.IO.Compression.ZipFile.OpenRead(strFullName)

                                                            For Each entry As System.IO.Compression.ZipArchiveEntry In archive.Entries
                                                                If entry.FullName.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase) Then

                                                                    Dim destinationPath As String = IO.Path.Combine(Me.m_strCurrentPath & "Ontvangen\PDF\", Format(Val(strBodyTekst), "000000000000") & " - " & entry.FullName)
                                                                    ' Entries for which IsPathInsideFolder returns False
                                                                    ' are skipped and do not count as extracted.
                                                                    If IsPathInsideFolder(Me.m_strCurrentPath & "Ontvangen\PDF\", destinationPath) Then
                                                                        entry.ExtractToFile(destinationPath, True)

                                                                        bSomethingExtracted = True
                                                                    End If
                                                                End If
                                                            Next

                                                        End Using


                                                        ' SharpZipLib is tried only when the first pass
                                                        ' wrote nothing, because the archive has no .pdf
                                                        ' entry or every entry was rejected by
                                                        ' IsPathInsideFolder. If ZipFile.OpenRead throws,
                                                        ' control goes straight to the catch below and this
                                                        ' fallback is skipped.
                                                        If bSomethingExtracted = False Then


                                                            ' The second pass writes every entry, not only PDFs,
                                                            ' to Ontvangen\ZIP. Its prefix comes from Val of the
                                                            ' archive's own name: Dir returns "000000001234 - 55
                                                            ' - retour.zip", Val skips the spaces and stops at
                                                            ' the dash, giving 1234 and the prefix
                                                            ' "000000001234".
                                                            Dim objZip As New ICSharpCode.SharpZipLib.Zip.ZipFile(strFullName)
                                                            For entries As Long = 0 To objZip.Count - 1

                                                                Dim ze As ICSharpCode.SharpZipLib.Zip.ZipEntry = objZip.EntryByIndex(entries)

                                                                Dim fileName As String = Me.m_strCurrentPath & "Ontvangen\ZIP\" & Format(Val(Dir(strFullName)), "000000000000") & " - " & ze.Name
                                                                ' This check is made against the ZIP folder, not the
                                                                ' PDF folder used by the first pass.
                                                                If Not IsPathInsideFolder(Me.m_strCurrentPath & "Ontvangen\ZIP\", fileName) Then Continue For

                                                                Dim objZipInputStream As Stream = objZip.GetInputStream(ze)

                                                                ' Any file already at the output path is deleted
                                                                ' first, so FileMode.Create always starts a fresh
                                                                ' file.
                                                                If Dir(fileName) <> "" Then File.Delete(fileName)

                                                                Dim writer As New FileStream(fileName, FileMode.Create)
                                                                Try

                                                                    ' copy the entry's bytes unchanged to the output stream
                                                                    objZipInputStream.CopyTo(writer)
                                                                    ' Both streams are closed before Dorviren_RenameFile
                                                                    ' receives the path, so the written file is complete
                                                                    ' and no longer held open by this loop.
                                                                    writer.Close()
                                                                    objZipInputStream.Close()

                                                                    Dim strFileName_Rename As String = ""
                                                                    ' On this PDF path
                                                                    ' strDeclaratieStatus_Dorviren_As_String is still
                                                                    ' empty. It is first filled in the return-file loop
                                                                    ' below.
                                                                    If Me.Dorviren_RenameFile(fileName, strDeclaratie_ID_Meldavik_As_String, strDeclaratieStatus_Dorviren_As_String, strDorviren_OriginalFileName, strFileName_Rename) = False Then
                                                                        ' A False result from Dorviren_RenameFile only shows
                                                                        ' a message; the extracted file stays under its
                                                                        ' unrenamed name and the loop goes on, and no list
                                                                        ' entry is created on this path.
                                                                        MessageBox.Show("Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Oud fout 1 Rename Pdf is niet gelukt", Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                                                    End If
                                                                Catch ex As Exception
                                                                    ' An error in one entry is reported and the loop
                                                                    ' moves on to the next entry.
                                                                    MessageBox.Show("Dorviren_EDPService_Download 2 fout: " & ex.Message, Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                                                End Try
                                                            Next
                                                            ' The archive is closed only when the loop
                                                            ' completes; an exception while opening it goes
                                                            ' straight to the outer catch.
                                                            objZip.Close()
                                                            objZip = Nothing

                                                        End If

                                                    Catch ex As Exception
                                                        ' An error opening or reading the archive is
                                                        ' reported here; the download labels below are still
                                                        ' updated for this PDF.
                                                        MessageBox.Show("Dorviren_EDPService_Download 3 fout: " & ex.Message, Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                                    End Try

                                                ElseIf InStr(strPdfBestandsnaam.ToLower, "pdf") <> 0 Then
                                                    ' PDF branch: the bytes are written directly and
                                                    ' replace any file of that name, e.g.
                                                    ' "Ontvangen\PDF\000000001234 - 55 - factuur.pdf";
                                                    ' nothing is unpacked or renamed here.
                                                    FileIO.FileSystem.WriteAllBytes(Me.m_strCurrentPath & "Ontvangen\PDF\" & Format(Val(strBodyTekst), "000000000000") & " - " & Pdf.PdfId.ToString & " - " & strPdfBestandsnaam, resultpdf.PdfRetourbestand.Bestand.Data, False)

                                                Else
                                                    ' Names containing neither "zip" nor "pdf" are
                                                    ' stored unchanged under Ontvangen\Overig, created
                                                    ' here on first need.
                                                    Directory.CreateDirectory(Me.m_strCurrentPath & "Ontvangen\Overig")
                                                    FileIO.FileSystem.WriteAllBytes(Me.m_strCurrentPath & "Ontvangen\Overig\" & Format(Val(strBodyTekst), "000000000000") & " - " & Pdf.PdfId.ToString & " - " & strPdfBestandsnaam, resultpdf.PdfRetourbestand.Bestand.Data, False)
                                                End If
                                                ' After each accepted PDF the Download list is made
                                                ' visible and both retour-information text boxes are
                                                ' cleared, whichever branch stored the file.
                                                Me.lstDownload.Visibility = Windows.Visibility.Visible
                                                Me.lblDownload.Content = "Gedownloade retourinformatie - PDF - te openen via de knop 'PDF'"
                                                Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Text = ""
                                                Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Text = ""
                                            Else
                                                ' A refused PDF leaves its file unstored; the
                                                ' remaining PDFs and the return files of this claim
                                                ' are still requested.
                                                strStatus_Declaratie += "Download EDP... niet gelukt (PDF) " & String.Format("Download declaratie resultaat: {0}", resultpdf.Resultaatcode) & String.Format(" Declaratie id: {0}", resultpdf.Resultaatcode.ToString) & "... gereed"
                                                Me.lblStatusBarAccesstext.Content = strStatus_Declaratie
                                            End If
                                        Else
                                            ' Without a response object nothing is stored for this
                                            ' PDF and the loop continues with the next one.
                                            strStatus_Declaratie += " niet gelukte download"
                                            Me.lblStatusBarAccesstext.Content = strStatus_Declaratie

                                            strDorviren_FileName += " - Download EDP niet gelukt (PDF)"
                                        End If
                                    Next
                                End If
                            End If


                            ' Each return file is downloaded by RetourbestandId with its own
                            ' client, configured like the overview client.
                            If declaratie.Retourbestanden.Count > 0 Then
                                For Each Retour As SolveNor.svcDownloaden.EIRetourbestandDetail In declaratie.Retourbestanden
                                    Dim proxyDec = New SolveNor.svcDownloaden.VspEdpIncomingZvlDownloadenClient("VspEdpIncomingZvlDownloaden12")
                                    Dim requestArgsDec = New SolveNor.svcDownloaden.DownloadRequest
                                    requestArgsDec.RetourbestandId = Retour.RetourbestandId
                                    If Me.IsProduction Then
                                        proxyDec.Endpoint.Address = New EndpointAddress("https://api.dorviren.nl/edp/downloaden/retourinformatie/v1/soap12")
                                    Else
                                        proxyDec.Endpoint.Address = New EndpointAddress("https://tst-api.dorviren.nl/tst/edp/downloaden/retourinformatie/v1/soap12")
                                    End If
                                    proxyDec.ClientCredentials.ClientCertificate.SetCertificate(StoreLocation.CurrentUser,
                                                                                                 StoreName.My,
                                                                                                 X509FindType.FindByThumbprint,
                                                                                                 clientCertificate.GetCertHashString)

                                    Dim resultDec As SolveNor.svcDownloaden.DownloadResponse
                                    ' As on the PDF path, an exception from this call ends the
                                    ' whole run through the general catch.
                                    resultDec = proxyDec.Download(requestArgsDec)
                                    If Not resultDec Is Nothing Then
                                        ' Only Resultaatcode 0 is unpacked here, unlike the PDF
                                        ' path, which accepts its two named codes.
                                        If resultDec.Resultaatcode = 0 Then

                                            strStatus_Declaratie += String.Format(" OK {0} ID = {1} - {2}", resultDec.Resultaatcode.ToString,
                                                                                                       resultDec.EIRetourbestand.DeclaratieId.ToString,
                                                                                                       resultDec.EIRetourbestand.Bestand.Bestandsnaam.ToString)
                                            Me.lblStatusBarAccesstext.Content = strStatus_Declaratie

                                            ' Example of the composed download name: "000000001234
                                            ' - ZIP 77 - <ReferentieZorgverzekeraar> -
                                            ' retour.zip".
                                            strDorviren_FileName = Format(resultDec.EIRetourbestand.DeclaratieId, "000000000000")
                                            strDorviren_FileName += " - "
                                            strDorviren_FileName += "ZIP " + Retour.RetourbestandId.ToString
                                            strDorviren_FileName += " - "
                                            strDorviren_FileName += resultDec.EIRetourbestand.ReferentieZorgverzekeraar
                                            strDorviren_FileName += " - "
                                            strDorviren_FileName += resultDec.EIRetourbestand.Bestand.Bestandsnaam

                                            Directory.CreateDirectory(Me.m_strCurrentPath & "Ontvangen\ZIP")

                                            ' The prefix comes from strBodyTekst: after the PDF
                                            ' loop it is the bare id "1234", otherwise still the
                                            ' display name starting "000000001234 - ", and Val
                                            ' gives 1234 either way. Once the re-lookup below has
                                            ' run it starts with "Dorviren", Val gives 0, and
                                            ' later return files of this claim get "000000000000".
                                            Dim strRetourbestand_Zip As String = Me.m_strCurrentPath & "Ontvangen\ZIP\" & "Retourbestand_Zip - " & Format(Val(strBodyTekst), "000000000000") & " - " & Retour.RetourbestandId.ToString & " - " & IO.Path.GetFileName(resultDec.EIRetourbestand.Bestand.Bestandsnaam)
                                            ' The file is not rewritten when it already exists, so
                                            ' a file kept from an earlier run is unpacked again
                                            ' from disk.
                                            If Dir(strRetourbestand_Zip) = "" Then
                                                FileIO.FileSystem.WriteAllBytes(strRetourbestand_Zip, resultDec.EIRetourbestand.Bestand.Data, False)
                                            End If

                                            Try
                                                ' Return files are read only with SharpZipLib, and
                                                ' every entry is extracted, not only PDFs.
                                                Dim objZip As New ICSharpCode.SharpZipLib.Zip.ZipFile(strRetourbestand_Zip)
                                                For entries As Long = 0 To objZip.Count - 1

                                                    Dim ze As ICSharpCode.SharpZipLib.Zip.ZipEntry = objZip.EntryByIndex(entries)

                                                    ' Entries go to m_strCurrentPath itself. Dir returns
                                                    ' "Retourbestand_Zip - 000000001234 - ...", whose
                                                    ' Val is 0, so each entry is first written as
                                                    ' "000000000000 - <entry name>" and gets its final
                                                    ' name from Dorviren_RenameFile.
                                                    Dim fileName As String = Me.m_strCurrentPath & Format(Val(Dir(strRetourbestand_Zip)), "000000000000") & " - " & ze.Name
                                                    If Not IsPathInsideFolder(Me.m_strCurrentPath, fileName) Then Continue For

                                                    Dim objZipInputStream As Stream = objZip.GetInputStream(ze)

                                                    ' Because this prefix is the same for every claim,
                                                    ' any file already at the path, from whatever claim,
                                                    ' is deleted before writing.
                                                    If Dir(fileName) <> "" Then File.Delete(fileName)

                                                    Dim writer As New FileStream(fileName, FileMode.Create)
                                                    Try

                                                        ' copy the entry's bytes unchanged to the output stream
                                                        objZipInputStream.CopyTo(writer)
                                                        ' Both streams are closed before the rename, as on
                                                        ' the PDF path.
                                                        writer.Close()
                                                        objZipInputStream.Close()

                                                        ' The status must be set before Dorviren_RenameFile,
                                                        ' which receives it.
                                                        strDeclaratieStatus_Dorviren_As_String = declaratie.DeclaratieStatus.ToString
                                                        Dim strFileName_Rename As String = ""
                                                        ' The new path comes back in strFileName_Rename; on
                                                        ' a False result a message is shown and no Download
                                                        ' or StatusDorviren entry is made for this file.
                                                        If Me.Dorviren_RenameFile(fileName, strDeclaratie_ID_Meldavik_As_String, strDeclaratieStatus_Dorviren_As_String, strDorviren_OriginalFileName, strFileName_Rename) = False Then
                                                            MessageBox.Show("Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Oud fout 1 Rename Is niet gelukt", Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                                        Else
                                                            Dim clsDorvirenBestand_New As Request.DorvirenBestand = Nothing
                                                            ' The display name keeps only the part from "Dorviren"
                                                            ' onward. If the renamed name has no "Dorviren", it is
                                                            ' used unchanged.
                                                            bFound = InStr(strFileName_Rename, "Dorviren") > 0
                                                            If bFound Then
                                                                strFileName_Rename = Mid(strFileName_Rename, InStr(strFileName_Rename, "Dorviren")).Trim
                                                                If strFileName_Rename = "" Then strFileName_Rename = "Dorviren retourbestand niet gevonden"
                                                            End If

                                                            ' The sent file name was not found before. It is
                                                            ' looked up again after Dorviren_RenameFile has run.
                                                            ' clsDorvirenBestand is the same object that was added
                                                            ' to the Opvragen and Actueel/Archief lists above,
                                                            ' if it was not a duplicate, so these assignments
                                                            ' change those list entries in place.
                                                            If bDorvirenFileName_NotFound = True Then

                                                                ' zoek naar het bestand in de verzonden map
                                                                strDorviren_FileName = Dir(Me.m_strCurrentPath & "Verzonden\" & Format(declaratie.DeclaratieId, "000000000000") & "*", FileAttribute.Normal)
                                                                ' From here strDorviren_OriginalFileName holds the
                                                                ' full name Dir returned, or the Archief result when
                                                                ' the Verzonden search fails.
                                                                strDorviren_OriginalFileName = strDorviren_FileName
                                                                bFound = InStr(strDorviren_FileName, "Dorviren") > 0
                                                                If bFound Then
                                                                    strDorviren_FileName = Mid(strDorviren_FileName, InStr(strDorviren_FileName, "Dorviren")).Trim
                                                                    If strDorviren_FileName = "" Then bFound = False
                                                                End If
                                                                If Not bFound Then
                                                                    ' zoek in archief folder
                                                                    Directory.CreateDirectory(Me.m_strCurrentPath & "Archief")
                                                                    strDorviren_FileName = Dir(Me.m_strCurrentPath & "Archief\" & Format(declaratie.DeclaratieId, "000000000000") & "*", FileAttribute.Normal)
                                                                    strDorviren_OriginalFileName = strDorviren_FileName
                                                                    bFound = (InStr(strDorviren_FileName, "Dorviren") > 0)
                                                                    If bFound Then
                                                                        strDorviren_FileName = Mid(strDorviren_FileName, InStr(strDorviren_FileName, "Dorviren")).Trim
                                                                        If strDorviren_FileName = "" Then bFound = False
                                                                    End If
                                                                    If Not bFound Then strDorviren_FileName = "Dorviren Bestandsnaam niet meer beschikbaar (is herbenoemd na herdeclaratie)"
                                                                End If

                                                                ' strBodyTekst now starts with "Dorviren", either a
                                                                ' found name or the marker, which also changes the
                                                                ' prefix of later return files of this claim.
                                                                strBodyTekst = strDorviren_FileName

                                                                ' As on the first pass, the text always contains
                                                                ' "Dorviren" here, so nPos is positive.
                                                                nPos = InStr(strBodyTekst, "Dorviren")

                                                                If nPos > 0 Then
                                                                    strDeclaratie_ID_Dorviren_As_String = strBodyTekst.Substring(nPos - 1)
                                                                Else
                                                                    strDeclaratie_ID_Dorviren_As_String = strBodyTekst
                                                                End If

                                                                strDeclaratie_ID_MeldaVik = Me.GetDeclaratie_ID_MeldaVik_As_String(strBodyTekst)

                                                                ' The padded key is rebuilt from the same
                                                                ' DeclaratieId, so it is unchanged and the duplicate
                                                                ' checks below still match.
                                                                strDeclaratie_ID_Meldavik_As_String = Format(declaratie.DeclaratieId, "000000000000")
                                                                lngDeclaratie_ID_MeldaVik_As_Long = Val(strDeclaratie_ID_MeldaVik)
                                                                If lngDeclaratie_ID_MeldaVik_As_Long = 0 Then
                                                                    strDeclaratie_ID_MeldaVik = "niet bepaald"
                                                                End If
                                                                clsDorvirenBestand.Declaratie_FontStyle = strDeclaratie_FontStyle
                                                                ' Unlike the first creation, which stored the
                                                                ' composed display name, Declaratie_FileName now
                                                                ' gets the full name Dir returned, or an empty
                                                                ' string when the Archief search found nothing.
                                                                clsDorvirenBestand.Declaratie_FileName = strDorviren_OriginalFileName
                                                                clsDorvirenBestand.Declaratie_BodyTekst = strDeclaratie_ID_Dorviren_As_String
                                                                clsDorvirenBestand.Declaratie_ConversatieId = ""
                                                                clsDorvirenBestand.Declaratie_ID_Dorviren_As_String = strDeclaratie_ID_Meldavik_As_String
                                                                clsDorvirenBestand.Declaratie_ID_MeldaVik_As_Long = lngDeclaratie_ID_MeldaVik_As_Long
                                                                clsDorvirenBestand.Declaratie_ID_MeldaVik_As_String = strDeclaratie_ID_MeldaVik
                                                                clsDorvirenBestand.Declaratie_Status_As_String = declaratie.DeclaratieStatus.ToString
                                                            End If
                                                            ' The Download entry copies the id fields from
                                                            ' clsDorvirenBestand but shows the renamed name; its
                                                            ' status starts as "Nog niet beoordeeld" and is
                                                            ' replaced when a StatusDorviren list already holds
                                                            ' the same padded id.
                                                            clsDorvirenBestand_New = New Request.DorvirenBestand() With {
                                                                .Declaratie_FontStyle = "Normal",
                                                                .Declaratie_FileName = strFileName_Rename,
                                                                .Declaratie_BodyTekst = strFileName_Rename,
                                                                .Declaratie_ConversatieId = clsDorvirenBestand.Declaratie_ConversatieId,
                                                                .Declaratie_ID_Dorviren_As_String = clsDorvirenBestand.Declaratie_ID_Dorviren_As_String,
                                                                .Declaratie_ID_MeldaVik_As_Long = clsDorvirenBestand.Declaratie_ID_MeldaVik_As_Long,
                                                                .Declaratie_ID_MeldaVik_As_String = clsDorvirenBestand.Declaratie_ID_MeldaVik_As_String,
                                                                .Declaratie_Status_As_String = "Nog niet beoordeeld"}

                                                            ' The Download list is checked by padded id, so a
                                                            ' claim with several return files or several entries
                                                            ' gets one Download entry, for the first file that
                                                            ' was renamed.
                                                            bFound = False
                                                            If Me.Dorviren_Bestanden_Download Is Nothing Then Me.Dorviren_Bestanden_Download = New System.Collections.ObjectModel.ObservableCollection(Of Request.DorvirenBestand)
                                                            For Each bestand As Request.DorvirenBestand In Me.Dorviren_Bestanden_Download
                                                                If bestand IsNot Nothing Then
                                                                    If bestand.Declaratie_ID_Dorviren_As_String = clsDorvirenBestand.Declaratie_ID_Dorviren_As_String And strDeclaratie_ID_Meldavik_As_String <> "000000000000" Then
                                                                        bFound = True
                                                                        Exit For
                                                                    End If
                                                                End If
                                                            Next

                                                            ' The Actueel status list is searched first and the
                                                            ' Archief list only when nothing matched; the first
                                                            ' match passes its foreground and status text to the
                                                            ' new entry.
                                                            Dim bFound_StatusDorviren As Boolean = False
                                                            For Each bestand_StatusDorviren As Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Actueel
                                                                If bestand_StatusDorviren.Declaratie_ID_Dorviren_As_String = clsDorvirenBestand.Declaratie_ID_Dorviren_As_String And strDeclaratie_ID_Meldavik_As_String <> "000000000000" Then
                                                                    bFound_StatusDorviren = True
                                                                End If
                                                                If bFound_StatusDorviren = True Then
                                                                    clsDorvirenBestand_New.Declaratie_FontStyle_Foreground = bestand_StatusDorviren.Declaratie_FontStyle_Foreground
                                                                    clsDorvirenBestand_New.Declaratie_Status_As_String = bestand_StatusDorviren.Declaratie_Status_As_String
                                                                    clsDorvirenBestand_New.Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Regular
                                                                    Exit For
                                                                End If
                                                            Next
                                                            ' When neither list has a match the entry keeps "Nog
                                                            ' niet beoordeeld" and the default foreground.
                                                            If bFound_StatusDorviren = False Then
                                                                If Me.Dorviren_Bestanden_StatusDorviren_Archief Is Nothing Then Me.Dorviren_Bestanden_StatusDorviren_Archief = New System.Collections.ObjectModel.ObservableCollection(Of Request.DorvirenBestand)
                                                                For Each bestand_StatusDorviren As Request.DorvirenBestand In Dorviren_Bestanden_StatusDorviren_Archief
                                                                    If bestand_StatusDorviren.Declaratie_ID_Dorviren_As_String = clsDorvirenBestand.Declaratie_ID_Dorviren_As_String And strDeclaratie_ID_Meldavik_As_String <> "000000000000" Then
                                                                        bFound_StatusDorviren = True
                                                                    End If
                                                                    If bFound_StatusDorviren = True Then
                                                                        clsDorvirenBestand_New.Declaratie_FontStyle_Foreground = bestand_StatusDorviren.Declaratie_FontStyle_Foreground
                                                                        clsDorvirenBestand_New.Declaratie_Status_As_String = bestand_StatusDorviren.Declaratie_Status_As_String
                                                                        clsDorvirenBestand_New.Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Regular
                                                                        Exit For
                                                                    End If
                                                                Next
                                                            End If
                                                            ' clsDorvirenBestand_New is one object that can end up
                                                            ' in both the Download list and a StatusDorviren list.
                                                            ' The FontStyle set last is what every list holding
                                                            ' it shows.
                                                            clsDorvirenBestand_New.Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Regular
                                                            ' The entry is added to Download only when no entry
                                                            ' with this padded id is there yet.
                                                            If bFound = False Then Me.Dorviren_Bestanden_Download.Add(clsDorvirenBestand_New)
                                                            clsDorvirenBestand_New.Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Bold
                                                            ' Tabs other than 2 add the entry to
                                                            ' StatusDorviren_Actueel and set
                                                            ' m_bListNeedsRepaint_Actueel; tab 2 uses the
                                                            ' Archief list and flag. In both cases the add is
                                                            ' skipped when the padded id is already present.
                                                            If Me.Ribbon.SelectedIndex <> 2 Then
                                                                bFound = False
                                                                If Me.Dorviren_Bestanden_StatusDorviren_Actueel Is Nothing Then Me.Dorviren_Bestanden_StatusDorviren_Actueel = New System.Collections.ObjectModel.ObservableCollection(Of Request.DorvirenBestand)
                                                                For Each bestand_StatusDorviren As Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Actueel
                                                                    If bestand_StatusDorviren.Declaratie_ID_Dorviren_As_String = clsDorvirenBestand.Declaratie_ID_Dorviren_As_String And strDeclaratie_ID_Meldavik_As_String <> "000000000000" Then
                                                                        bFound = True
                                                                        Exit For
                                                                    End If
                                                                Next
                                                                If bFound = False Then
                                                                    Me.Dorviren_Bestanden_StatusDorviren_Actueel.Add(clsDorvirenBestand_New)
                                                                    Me.m_bListNeedsRepaint_Actueel = True
                                                                End If

                                                            Else
                                                                bFound = False
                                                                If Me.Dorviren_Bestanden_StatusDorviren_Archief Is Nothing Then Me.Dorviren_Bestanden_StatusDorviren_Archief = New System.Collections.ObjectModel.ObservableCollection(Of Request.DorvirenBestand)
                                                                For Each bestand_StatusDorviren As Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Archief
                                                                    If bestand_StatusDorviren.Declaratie_ID_Dorviren_As_String = clsDorvirenBestand.Declaratie_ID_Dorviren_As_String And strDeclaratie_ID_Meldavik_As_String <> "000000000000" Then
                                                                        bFound = True
                                                                        Exit For
                                                                    End If
                                                                Next
                                                                If bFound = False Then
                                                                    ' The repaint flag is set only when an entry was
                                                                    ' added, so a repeated claim causes no repaint
                                                                    ' request.
                                                                    Me.Dorviren_Bestanden_StatusDorviren_Archief.Add(clsDorvirenBestand_New)
                                                                    Me.m_bListNeedsRepaint_Archief = True
                                                                End If
                                                            End If
                                                        End If
                                                    Catch ex As Exception
                                                        ' An error for one entry is reported and the next
                                                        ' entry of the archive is handled.
                                                        MessageBox.Show("Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Oud 2 fout: " & ex.Message, Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                                    End Try
                                                Next
                                                objZip.Close()
                                                objZip = Nothing
                                            Catch ex As Exception
                                                ' Errors opening or reading the return archive are
                                                ' reported; the labels and bOK below are still set
                                                ' for this file.
                                                MessageBox.Show("Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Oud 3 fout: " & ex.Message, Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                            End Try

                                            Me.lblDownload.Content = "Gedownloade retourinformatie"

                                            ' bOK is set per accepted return file and a later
                                            ' failure sets it to False, but the result branch ends
                                            ' by setting True again.
                                            bOK = True
                                            ' The StatusDorviren list for the current tab is made
                                            ' visible; on tab 0 neither list is touched.
                                            If Me.Ribbon.SelectedIndex = 1 Then
                                                Me.lstVerzondenDeclaraties_StatusDorviren_Actueel.Visibility = Windows.Visibility.Visible
                                            ElseIf Me.Ribbon.SelectedIndex = 2 Then
                                                Me.lstVerzondenDeclaraties_StatusDorviren_Archief.Visibility = Windows.Visibility.Visible
                                            End If

                                            ' The Opvragen label is recounted after each return
                                            ' file from lstOpvragen.Items, not from the server
                                            ' total: one item gives "Er is 1 bestand gedownload",
                                            ' none hides the list.
                                            lngTotaal_Aantal_Declaraties = Me.lstOpvragen.Items.Count
                                            If lngTotaal_Aantal_Declaraties = 0 Then
                                                Me.lstOpvragen.Visibility = Windows.Visibility.Hidden
                                                Me.lblOpvragen.Content = "Er zijn geen bestanden voor download beschikbaar"
                                            Else
                                                Me.lstOpvragen.Visibility = Windows.Visibility.Visible
                                                If lngTotaal_Aantal_Declaraties = 1 Then
                                                    Me.lblOpvragen.Content = String.Format("Er is {0} bestand gedownload", lngTotaal_Aantal_Declaraties.ToString)
                                                Else
                                                    Me.lblOpvragen.Content = String.Format("Er zijn {0} bestanden gedownload", lngTotaal_Aantal_Declaraties.ToString)
                                                End If
                                            End If
                                        Else
                                            ' A refused return file adds the code to the status
                                            ' text; the remaining return files of this claim are
                                            ' still requested.
                                            strStatus_Declaratie += "Download EDP... niet gelukt: " & Environment.NewLine & String.Format("Download declaratie resultaat: {0}", resultDec.Resultaatcode) & String.Format(" Declaratie id: {0}", resultDec.Resultaatcode.ToString)
                                            Me.lblStatusBarAccesstext.Content = strStatus_Declaratie
                                            bOK = False
                                        End If
                                    Else
                                        strStatus_Declaratie += " niet gelukte download"
                                        Me.lblStatusBarAccesstext.Content = strStatus_Declaratie
                                        ' Without a response object nothing is stored for this
                                        ' return file and the loop goes on.
                                        bOK = False

                                        strDorviren_FileName += " - Download EDP niet gelukt"
                                    End If
                                Next
                            End If
                        End If

                        ' After each claim the status bar shows the text collected for that claim.
                        Me.lblStatusBarAccesstext.Content = strStatus_Declaratie

                        ' m_bOpvragenTeVerwerkenRetourInformatie_HasNewRecords is a field; once
                        ' any Download entry exists it is set to True and this method never resets
                        ' it.
                        If Me.Dorviren_Bestanden_Download.Count > 0 Then
                            Me.m_bOpvragenTeVerwerkenRetourInformatie_HasNewRecords = True
                        End If
                        ' strStatus is cleared after the first claim, so from the second claim on
                        ' the progress text lacks its prefix: "2/3 OK ..." instead of "Opvragen te
                        ' verwerken retourinformatie... bestand 2/3 OK ...".
                        strStatus = ""
                    Next

                    ' Column widths are set once, after all claims have been added.
                    Me.Dorviren_EDPService_Indienen_Set_ColumnWidth()
                ElseIf Me.m_bOpvragenTeVerwerkenRetourInformatie_HasNewRecords = False Then
                    strStatus = "Er zijn geen bestanden voor download beschikbaar. "
                Else
                    strStatus = ""
                End If

                ' Final recount of lstOpvragen with the same wording as inside the loop, so the
                ' label is also correct when no return file was downloaded.
                lngTotaal_Aantal_Declaraties = Me.lstOpvragen.Items.Count
                If lngTotaal_Aantal_Declaraties = 0 Then
                    Me.lstOpvragen.Visibility = Windows.Visibility.Hidden
                    Me.lblOpvragen.Content = "Er zijn geen bestanden voor download beschikbaar"
                Else
                    Me.lstOpvragen.Visibility = Windows.Visibility.Visible
                    If lngTotaal_Aantal_Declaraties = 1 Then
                        Me.lblOpvragen.Content = String.Format("Er is {0} bestand gedownload", lngTotaal_Aantal_Declaraties.ToString)
                    Else
                        Me.lblOpvragen.Content = String.Format("Er zijn {0} bestanden gedownload", lngTotaal_Aantal_Declaraties.ToString)
                    End If
                End If

                ' The counts come from the lists, which can hold entries from earlier calls: 3
                ' Download and 5 Opvragen entries give "3 bestanden van 5 gedownloade bestanden
                ' met retourinformatie uitgepakt".
                If Me.Dorviren_Bestanden_Download.Count > 0 Then
                    Me.lblDownload.Content = Me.Dorviren_Bestanden_Download.Count & " bestanden van " & Me.Dorviren_Bestanden_Opvragen.Count & " gedownloade bestanden met retourinformatie uitgepakt"
                    strStatus += "Opvragen te verwerken retourinformatie... gereed, " & Me.Dorviren_Bestanden_Opvragen.Count & " bestanden opgevraagd en " & Me.Dorviren_Bestanden_Download.Count & " gedownloade bestanden met retourinformatie uitgepakt"

                ElseIf Me.Ribbon.SelectedIndex = 0 Then
                    ' On tab 0 an empty Download list replaces any text collected so far with the
                    ' plain "no files" message.
                    strStatus = "Er zijn geen bestanden voor download beschikbaar"
                Else
                    ' With nothing downloaded on tab 1 or 2 the status names the selected claim by
                    ' its Declaratie_ID_MeldaVik_As_String, or "?" without a selection, and
                    ' switches to the "is actueel" text when a StatusDorviren entry has that same
                    ' value.
                    Dim strDeclaratie_ID_Dorviren_As_String As String = "?"

                    If Me.Ribbon.SelectedIndex = 0 Then
                        strStatus = "Er zijn geen bestanden voor download beschikbaar"
                    ElseIf Me.Ribbon.SelectedIndex = 1 Then
                        If Me.lstVerzondenDeclaraties_Actueel.SelectedItems.Count <> 0 Then
                            ' Trim is applied to the selected value, so a stored value with
                            ' surrounding spaces only matches a StatusDorviren entry whose value
                            ' has no such spaces.
                            strDeclaratie_ID_Dorviren_As_String = CType(Me.lstVerzondenDeclaraties_Actueel.SelectedValue, Request.DorvirenBestand).Declaratie_ID_MeldaVik_As_String.Trim
                        End If
                        strStatus = String.Format("Opvragen te verwerken retourinformatie... geen download beschikbaar voor declaratie {0}", strDeclaratie_ID_Dorviren_As_String)
                        If Me.Dorviren_Bestanden_StatusDorviren_Actueel Is Nothing Then Me.Dorviren_Bestanden_StatusDorviren_Actueel = New System.Collections.ObjectModel.ObservableCollection(Of Request.DorvirenBestand)
                        For Each bestand_StatusDorviren As Request.DorvirenBestand In Dorviren_Bestanden_StatusDorviren_Actueel
                            ' This match uses Declaratie_ID_MeldaVik_As_String, not the padded id
                            ' used by the duplicate checks above.
                            If bestand_StatusDorviren.Declaratie_ID_MeldaVik_As_String = strDeclaratie_ID_Dorviren_As_String Then
                                strStatus = String.Format("Opvragen te verwerken retourinformatie... de huidige informatie voor declaratie {0} is actueel", strDeclaratie_ID_Dorviren_As_String)
                                Exit For
                            End If
                        Next

                    ElseIf Me.Ribbon.SelectedIndex = 2 Then
                        If Me.lstVerzondenDeclaraties_Archief.SelectedItems.Count <> 0 Then
                            If Me.lstVerzondenDeclaraties_Archief.SelectedItems.Count <> 0 Then
                                strDeclaratie_ID_Dorviren_As_String = CType(Me.lstVerzondenDeclaraties_Archief.SelectedValue, Request.DorvirenBestand).Declaratie_ID_MeldaVik_As_String.Trim
                            End If
                        End If
                        strStatus = String.Format("Opvragen te verwerken retourinformatie... geen download beschikbaar voor declaratie {0}", strDeclaratie_ID_Dorviren_As_String)
                        If Me.Dorviren_Bestanden_StatusDorviren_Archief Is Nothing Then Me.Dorviren_Bestanden_StatusDorviren_Archief = New System.Collections.ObjectModel.ObservableCollection(Of Request.DorvirenBestand)
                        For Each bestand_StatusDorviren As Request.DorvirenBestand In Dorviren_Bestanden_StatusDorviren_Archief
                            If bestand_StatusDorviren.Declaratie_ID_MeldaVik_As_String = strDeclaratie_ID_Dorviren_As_String Then
                                strStatus = String.Format("Opvragen te verwerken retourinformatie... de huidige informatie voor declaratie {0} is actueel", strDeclaratie_ID_Dorviren_As_String)
                                Exit For
                            End If
                        Next

                    Else
                        ' Any other tab index gets the "no download" text with "?" as the claim.
                        strStatus = String.Format("Opvragen te verwerken retourinformatie... geen download beschikbaar voor declaratie {0}", strDeclaratie_ID_Dorviren_As_String)
                    End If
                End If
                ' Both StatusDorviren labels are refreshed from their list counts, whatever tab is
                ' active.
                If Me.Dorviren_Bestanden_StatusDorviren_Archief.Count > 0 Then
                    Me.lblVerzondenDeclaraties_StatusDorviren_Archief.Content = "Opgevraagde informatie van Dorviren"
                Else
                    Me.lblVerzondenDeclaraties_StatusDorviren_Archief.Content = "Geen laatste informatie van Dorviren opgevraagd"
                End If
                If Me.Dorviren_Bestanden_StatusDorviren_Actueel.Count > 0 Then
                    Me.lblVerzondenDeclaraties_StatusDorviren_Actueel.Content = "Opgevraagde informatie van Dorviren"
                Else
                    Me.lblVerzondenDeclaraties_StatusDorviren_Actueel.Content = "Geen laatste informatie van Dorviren opgevraagd"
                End If

                ' The result branch always ends with True, whatever the individual PDF and
                ' return-file downloads returned.
                Me.lblStatusBarAccesstext.Content = strStatus
                bOK = True
            Else
                ' A Nothing overview answer is, besides a missing certificate, the only case that
                ' returns False.
                strStatus = "Opvragen te verwerken retourinformatie... download niet gelukt"
                Me.lblStatusBarAccesstext.Content = strStatus
                bOK = False
            End If

        Catch ex As AccessViolationException

            ' An AccessViolationException is shown in a message box, leaves the "niet ingelogd"
            ' status, and still returns True.
            MessageBox.Show("Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Oud fout" & Environment.NewLine & ex.Message, Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
            strStatus = "SolveNor download niet ingelogd"
            Me.lblStatusBarAccesstext.Content = strStatus
            bOK = True

        Catch ex As Exception
            ' Other exceptions put the inner exception text, when present, after the note that old
            ' claims can no longer be requested; the method still returns True.
            If Not ex.InnerException Is Nothing Then
                strStatus = "Het opvragen van oude declaraties is niet (meer) mogelijk. "
                strStatus += ex.InnerException.Message
            Else
                strStatus = ex.Message
            End If
            Me.lblStatusBarAccesstext.Content = strStatus
            bOK = True

        Finally
            ' Finally appends "... gereed" to whatever the label shows, also after the early
            ' return, which gives "Opvragen te verwerken retourinformatie...... gereed".
            strStatus = Me.lblStatusBarAccesstext.Content.ToString & "... gereed"
            Me.lblStatusBarAccesstext.Content = strStatus

            ' The progress bar is hidden on every exit path, including after an exception.
            Me.WaitingProgressBar_Hide()
        End Try

        Return bOK
    End Function

#End Region

End Class
