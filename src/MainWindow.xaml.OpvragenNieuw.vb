' Fetches a list of pending messages from a WCF service, downloads each message's ZIP payload over
' HTTPS with a client certificate, unpacks it into folders under m_strCurrentPath and records
' claim and return entries in the window's ObservableCollection lists. The async method first
' picks a search path, either a fixed message type or one conversation id, and gets the list from
' TryOphalenLijstBerichten. For each message it then matches a sent claim file in Verzonden or
' Archief, stores the ZIP, extracts its entries and reports back through BevestigOntvangstBericht
' on the same WCF client. Which lists are filled depends on Ribbon.SelectedIndex, which is read
' again at several points, and duplicates are kept out by comparing Declaratie_ConversatieId.
' Paths are built by appending to m_strCurrentPath, so that field has to end with a directory
' separator, and IsPathInsideFolder checks each extraction target against its folder.
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports System.IO
Imports System.Drawing.Printing
Imports System.Windows
Imports System.Windows.Threading
Imports System.Drawing
Imports System.Windows.Documents
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Shapes
Imports System.Windows.Ink
Imports System.Windows.Media
Imports System.Printing

Imports SolveNor.svcBerichtuitwisselingPull
Imports System.Collections.ObjectModel
Imports System.Net
Imports System.Net.Http
Imports System.IO.Compression

Partial Public Class MainWindow
    Inherits Window

#Region "Functions & Subroutines"
    ''' <summary>
    ''' Returns True once the message list was fetched and walked, even when extracting, renaming or
    ''' reporting single messages failed, because those errors are shown and caught inside the loop.
    ''' It returns False when no certificate is found, when the list comes back Nothing, or when an
    ''' error reaches the outer Catch. Passing Nothing asks for all pending messages of one fixed
    ''' type, and a conversation id asks for that conversation only. It reads controls before its
    ''' first await, so it has to start on the UI thread, and WPF resumes it there after the await.
    ''' </summary>
    Private Async Function Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Nieuw_Async(ByVal sConversatieId As String) As Task(Of Boolean)

        Dim bReturnValue As Boolean = False
        ' Holds the search-path choice at first. Each message then overwrites it with its
        ' ReferentieId or ConversatieId. After the loop it still equals "ZoekpadOpBerichttype"
        ' only when no message was handled, and the summary at the end depends on that.
        Dim sConversatieId_Downloaden As String = Nothing
        Dim sMessage As String = String.Empty

        ' On the start tab (index 0) only Nothing counts as no id, so an empty string is kept and
        ' sent as a conversation id. On the other tabs VB's = Nothing comparison is also true for
        ' "", so an empty string there falls back to the message-type search.
        If Me.Ribbon.SelectedIndex = 0 Then

            ' The list is hidden while it is empty, so only the progress text in lblOpvragen
            ' shows. The end of the method shows the list again when it has rows.
            If Me.lstOpvragen.Items.Count = 0 Then
                Me.lstOpvragen.Visibility = Windows.Visibility.Hidden
            End If
            Me.lblOpvragen.Content = "Te downloaden bestanden worden opgevraagd"

            If sConversatieId IsNot Nothing Then
                sConversatieId_Downloaden = sConversatieId
            Else
                ' "ZoekpadOpBerichttype" stands for no conversation id. It selects the
                ' message-type request below and is tested again in the summary after the loop.
                sConversatieId_Downloaden = "ZoekpadOpBerichttype"
                sConversatieId = sConversatieId_Downloaden
            End If
        Else

            If sConversatieId = Nothing Then
                sConversatieId_Downloaden = "ZoekpadOpBerichttype"
                sConversatieId = sConversatieId_Downloaden
            Else
                sConversatieId_Downloaden = sConversatieId
            End If
        End If

        Try
            sMessage &= "Opvragen te verwerken retourinformatie..."
            Me.lblStatusBarAccesstext.Content = sMessage
            Me.DoEvents()

            ' A Nothing certificate ends the run with False before any request is made. The
            ' Finally block still runs on this early Return and appends "... gereed" to the status
            ' bar.
            Dim objCertificaat = GetSecurityCertificate_Dorviren(True)
            If objCertificaat Is Nothing Then
                Return bReturnValue
            End If

            sMessage &= " beveiligde verbinding maken met Dorviren... ophalen declaraties..."
            Me.lblStatusBarAccesstext.Content = sMessage

            ' Declared outside the loop. Each message's TraceerId is read into it before it names
            ' that message's ZIP file and before each BevestigOntvangstBericht call.
            Dim strTraceerId As String = Nothing
            ' Without a conversation id, the request asks for all messages of type Declareren,
            ' version 1, subversion 3. Otherwise it asks for the single conversation. Both search
            ' paths go into the same Zoekpad property.
            Dim request As New OphalenLijstBerichtenRequest
            If sConversatieId_Downloaden = "ZoekpadOpBerichttype" Then
                Dim zoekpad As New ZoekpadOpBerichttype With {.Berichttype = "Declareren", .Berichtversie = 1, .Berichtsubversie = 3}
                request.Zoekpad = zoekpad
            Else
                Dim zoekpad As New ZoekpadOpConversatieId With {.ConversatieId = sConversatieId_Downloaden}
                request.Zoekpad = zoekpad
            End If
            ' The string names a client endpoint configuration. Its address is replaced by
            ' URL_SolveNor_Downloaden on the next line, so only the binding and behaviour settings
            ' come from the configuration.
            Dim client = New BerichtuitwisselingPullServiceClient("BerichtuitwisselingPullServiceV2Soap12")
            client.Endpoint.Address = New System.ServiceModel.EndpointAddress(URL_SolveNor_Downloaden)
            ' WCF looks the certificate up again by thumbprint in CurrentUser\My. It must be
            ' installed there, not only returned by GetSecurityCertificate_Dorviren, or this call
            ' throws and the run ends in the outer Catch.
            client.ClientCredentials.ClientCertificate.SetCertificate(StoreLocation.CurrentUser, StoreName.My, X509FindType.FindByThumbprint, objCertificaat.GetCertHashString)
            ' TryOphalenLijstBerichten gets the certificate and URL but not the client built
            ' above. That client is used only for the BevestigOntvangstBericht calls later on.
            Dim berichten = Me.TryOphalenLijstBerichten(request, objCertificaat, Me.URL_SolveNor_Downloaden)

            ' Rereads the status bar instead of reusing sMessage, so any text set during the list
            ' call is kept. If(..., "") turns Nothing content into an empty string before CStr.
            sMessage = CStr(If(Me.lblStatusBarAccesstext.Content, ""))
            sMessage &= " bericht ontvangen..."
            Me.lblStatusBarAccesstext.Content = sMessage

            ' Nothing means the list call failed and leads to the "download niet gelukt" branch at
            ' the end. An empty list is a normal outcome with its own message and still returns
            ' True.
            If berichten IsNot Nothing Then
                If berichten.Count <> 0 Then
                    sMessage = "Opvragen te verwerken retourinformatie... bestand "
                    Me.lblStatusBarAccesstext.Content = sMessage
                    ' Each message is handled in full (match, download, extract, list updates,
                    ' reporting back) before the next one starts. Extraction and rename errors are
                    ' caught per message. A failing HTTP status or a GetResponse error leaves the
                    ' loop through the outer Catch and ends the whole run.
                    For Each bericht In berichten

                        Dim downloadUri As Uri = bericht.Basisgegevens.Payload.URL

                        ' ReferentieId is this message's first key. Several branches below replace
                        ' it with ConversatieId when that is non-empty. This key is what every
                        ' duplicate check compares, and it is part of the PDF and Overig file
                        ' names.
                        sConversatieId_Downloaden = bericht.Referentiegegevens.ReferentieId
                        ' Actie from the routing data becomes the claim's status text. When the
                        ' message has no routing data, the text stays "niet bepaald".
                        Dim sValue_Status As String = "niet bepaald"
                        If bericht.Routeringgegevens IsNot Nothing Then
                            sValue_Status = bericht.Routeringgegevens.Actie
                        End If
                        sMessage = "Raadplegen declaratiestatus... "
                        ' The start tab shows nothing here. Tab 1 writes into the current-claims
                        ' text box, and any other index writes into the archive box. Either way
                        ' the other box is hidden.
                        If Me.Ribbon.SelectedIndex = 0 Then

                        ElseIf Me.Ribbon.SelectedIndex = 1 Then
                            Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Text = sMessage
                            Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Visibility = Windows.Visibility.Hidden
                            Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Visibility = Windows.Visibility.Visible
                        Else
                            Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Text = sMessage
                            Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Visibility = Windows.Visibility.Visible
                            Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Visibility = Windows.Visibility.Hidden
                        End If

                        ' The certificate is copied into a new X509Certificate2 for the handler. A
                        ' new handler and HttpClient are created for each message, and the Using
                        ' blocks dispose them when the message is done.
                        Dim handler = New HttpClientHandler()
                        handler.ClientCertificates.Add(New X509Certificate2(objCertificaat))
                        Using httpClient = New HttpClient(handler)
                            Using response As HttpResponseMessage = Await httpClient.GetAsync(downloadUri)
                                ' A status outside the 2xx range throws here and skips to the
                                ' outer Catch, which ends the run with False. The non-200 branch
                                ' further down is therefore reached only by other 2xx codes such
                                ' as 204.
                                response.EnsureSuccessStatusCode()

                                ' CreateDirectory does nothing when the folder already exists.
                                ' Calling it first keeps GetFiles from throwing
                                ' DirectoryNotFoundException when the folder is missing.
                                Directory.CreateDirectory(m_strCurrentPath & "Verzonden")
                                Dim sFileName As String = String.Empty
                                Dim strSearchpadFilter As String = String.Empty
                                ' The sent claim file is looked up by a name that contains the
                                ' ConversatieId and ends in .fct. Verzonden is searched first and
                                ' Archief only when nothing matched, and subfolders are not
                                ' searched.
                                strSearchpadFilter = "*" & bericht.Referentiegegevens.ConversatieId & "*.fct"
                                Dim straFilesDeclaratie() As String = System.IO.Directory.GetFiles(m_strCurrentPath & "Verzonden", strSearchpadFilter, SearchOption.TopDirectoryOnly)
                                If straFilesDeclaratie.Length = 0 Then
                                    Directory.CreateDirectory(m_strCurrentPath & "Archief")
                                    straFilesDeclaratie = System.IO.Directory.GetFiles(m_strCurrentPath & "Archief", strSearchpadFilter, SearchOption.TopDirectoryOnly)
                                End If
                                If straFilesDeclaratie.Length > 0 Then
                                    ' Dir on an existing full path returns just the file name, so
                                    ' sFileName has no folder part. When several files match, the
                                    ' first one GetFiles returns is used.
                                    sFileName = Dir(straFilesDeclaratie(0))
                                End If

                                ' Second attempt with the ReferentieId as the name part, searched
                                ' in the same two folders. Before that, a non-empty ConversatieId
                                ' becomes the message key.
                                If straFilesDeclaratie.Length = 0 Then
                                    If bericht.Referentiegegevens IsNot Nothing Then
                                        Dim sValue_ConversatieId As String = bericht.Referentiegegevens.ConversatieId
                                        Dim sValue_PayloadSequentienummer As String = bericht.Referentiegegevens.ReferentieId
                                        If sValue_ConversatieId IsNot Nothing AndAlso sValue_ConversatieId <> "" Then
                                            sConversatieId_Downloaden = sValue_ConversatieId
                                        End If

                                        If sValue_PayloadSequentienummer IsNot Nothing AndAlso sValue_PayloadSequentienummer.Trim <> "" Then
                                            strSearchpadFilter = "*" & sValue_PayloadSequentienummer & "*.fct"
                                            straFilesDeclaratie = System.IO.Directory.GetFiles(m_strCurrentPath & "Verzonden", strSearchpadFilter, SearchOption.TopDirectoryOnly)
                                            If straFilesDeclaratie.Length = 0 Then
                                                Directory.CreateDirectory(m_strCurrentPath & "Archief")
                                                straFilesDeclaratie = System.IO.Directory.GetFiles(m_strCurrentPath & "Archief", strSearchpadFilter, SearchOption.TopDirectoryOnly)
                                            End If
                                            If straFilesDeclaratie.Length > 0 Then
                                                sFileName = Dir(straFilesDeclaratie(0))
                                            End If
                                        End If
                                    End If
                                End If

                                ' Reused below as a plain found flag by each duplicate scan. Its
                                ' value only means something right after the code that set it.
                                Dim bBevat_Voorloper As Boolean = False
                                Dim objDorvirenBestand As SolveNor.Request.DorvirenBestand = Nothing
                                ' These stay at 0 and "0" unless a sent file with "Dorviren" in
                                ' its name was matched. A zero id shows up as the prefix
                                ' "000000000000" on the names of the extracted files.
                                Dim nIDMeldaVik_As_Long As Int64 = 0
                                Dim sIDMeldaVik_As_String As String = "0"

                                ' An empty name means neither search matched. The outer Else then
                                ' reports the last filter tried; for a ReferentieId R1 that gives
                                ' "*R1*.fct niet gevonden".
                                If sFileName <> "" Then
                                    ' Only sent files whose name contains "Dorviren" are put in the
                                    ' overviews. Other matches fall through to the "niet gevonden"
                                    ' text.
                                    bBevat_Voorloper = (InStr(sFileName, "Dorviren") > 0)
                                    If bBevat_Voorloper AndAlso sFileName = "" Then
                                        bBevat_Voorloper = False
                                    End If

                                    If bBevat_Voorloper = True Then
                                        ' The count is taken before this message's entry is added,
                                        ' so it reflects entries from earlier messages and runs.
                                        ' With an empty list the text reads " 0 ZIP bestanden".
                                        If Dorviren_Bestanden_Opvragen.Count = 1 Then
                                            sMessage = sMessage & " 1 ZIP bestand"

                                        Else
                                            sMessage = sMessage & " " & Me.Dorviren_Bestanden_Opvragen.Count.ToString & " ZIP bestanden"

                                        End If

                                        ' On any tab other than the start tab, the text adds that
                                        ' the download is done through 'Start'.
                                        If Me.Ribbon.SelectedIndex <> 0 Then
                                            sMessage = sMessage & " te downloaden via 'Start'"
                                        End If

                                        ' GetDeclaratie_ID_MeldaVik_As_String takes the id from
                                        ' the matched file name. The padded forms and the file
                                        ' prefixes below are built from this id.
                                        sIDMeldaVik_As_String = GetDeclaratie_ID_MeldaVik_As_String(sFileName)
                                        Dim strFilename As String = sFileName

                                        Dim sBodyTekst As String = String.Empty
                                        Dim iPos As Integer = InStr(strFilename, "Dorviren")
                                        Dim sID_Dorviren_As_String As String = String.Empty
                                        Dim sFontStyle As String = "Normal"
                                        If iPos > 0 Then

                                            ' InStr is 1-based and Substring is 0-based, hence the
                                            ' -1. For "4711 - Dorviren claim.fct", InStr gives 8,
                                            ' and Substring(7) yields "Dorviren claim.fct".
                                            sBodyTekst = strFilename.Substring(iPos - 1)

                                        Else
                                            sBodyTekst = strFilename
                                        End If

                                        ' Val reads the leading number and gives 0 for text that
                                        ' does not start with digits. "004711" becomes 4711, and
                                        ' the string built from it on the next line is
                                        ' "000000004711", as the claim rows carry it.
                                        nIDMeldaVik_As_Long = Val(sIDMeldaVik_As_String)

                                        sID_Dorviren_As_String = Format(nIDMeldaVik_As_Long, "000000000000")

                                        ' When present, ConversatieId replaces ReferentieId as the
                                        ' key. The duplicate checks and the file prefixes below
                                        ' then use the conversation.
                                        If bericht.Referentiegegevens.ConversatieId IsNot Nothing AndAlso bericht.Referentiegegevens.ConversatieId <> "" Then
                                            sConversatieId_Downloaden = bericht.Referentiegegevens.ConversatieId
                                        End If

                                        ' The claim entry holds the matched file name, the text
                                        ' from "Dorviren" onward, the message key, the raw and
                                        ' padded ids and the routing status. The return entry
                                        ' built later copies its key and ids from this object.
                                        objDorvirenBestand = New SolveNor.Request.DorvirenBestand With {.Declaratie_FontStyle = sFontStyle, .Declaratie_FileName = strFilename, .Declaratie_BodyTekst = sBodyTekst, .Declaratie_ConversatieId = sConversatieId_Downloaden _
                                            , .Declaratie_ID_Dorviren_As_String = sID_Dorviren_As_String, .Declaratie_ID_MeldaVik_As_Long = nIDMeldaVik_As_Long, .Declaratie_ID_MeldaVik_As_String = sIDMeldaVik_As_String _
                                            , .Declaratie_Status_As_String = sValue_Status}

                                        ' The id is read again and padded on the left with zeros
                                        ' to 12 characters. "4711" gives nLength 8 and
                                        ' "000000004711". The id must not be longer than 12
                                        ' characters, because New String throws for a negative
                                        ' count.
                                        sIDMeldaVik_As_String = GetDeclaratie_ID_MeldaVik_As_String(sFileName)

                                        Dim cFiller As Char = "0"
                                        Dim nLength As Integer = 12 - sIDMeldaVik_As_String.Length
                                        Dim sFiller As String = New String(cFiller, nLength)
                                        sIDMeldaVik_As_String = sFiller & sIDMeldaVik_As_String

                                        ' Adds the claim to Dorviren_Bestanden_Opvragen unless an
                                        ' item with the same key is already there. An empty key
                                        ' never counts as a match, so entries without a key are
                                        ' added every time.
                                        bBevat_Voorloper = False
                                        If Me.Dorviren_Bestanden_Opvragen Is Nothing Then
                                            Me.Dorviren_Bestanden_Opvragen = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                        End If
                                        For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_Opvragen
                                            If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                bBevat_Voorloper = True
                                                Exit For
                                            End If
                                        Next
                                        If bBevat_Voorloper = False Then
                                            Me.Dorviren_Bestanden_Opvragen.Add(objDorvirenBestand)
                                        End If

                                        ' On tab 2 the claim goes into Dorviren_Bestanden_Archief,
                                        ' and on any other tab into Dorviren_Bestanden_Actueel,
                                        ' with the same key check as above.
                                        If Me.Ribbon.SelectedIndex <> 2 Then
                                            bBevat_Voorloper = False
                                            If Me.Dorviren_Bestanden_Actueel Is Nothing Then
                                                Me.Dorviren_Bestanden_Actueel = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                            End If
                                            For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_Actueel
                                                If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                    bBevat_Voorloper = True
                                                    Exit For
                                                End If
                                            Next
                                            If bBevat_Voorloper = False Then
                                                Me.Dorviren_Bestanden_Actueel.Add(objDorvirenBestand)
                                            End If
                                        Else
                                            bBevat_Voorloper = False
                                            If Me.Dorviren_Bestanden_Archief Is Nothing Then
                                                Me.Dorviren_Bestanden_Archief = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                            End If
                                            For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_Archief
                                                If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                    bBevat_Voorloper = True
                                                    Exit For
                                                End If
                                            Next
                                            If bBevat_Voorloper = False Then
                                                Me.Dorviren_Bestanden_Archief.Add(objDorvirenBestand)
                                            End If
                                        End If
                                    Else
                                        'geen verwerking bij dit bestand
                                        sMessage = sMessage & sFileName & " niet gevonden"
                                    End If
                                Else
                                    ' No sent claim file matched either name. The message is still
                                    ' downloaded and extracted below, with id 0 as the file
                                    ' prefix.
                                    sMessage = sMessage & strSearchpadFilter & " niet gevonden"
                                End If
                                Me.lblStatusBarAccesstext.Content = sMessage

                                'Sla het bestand op
                                Dim sPathFile_ZIP As String = String.Empty
                                ' Only a 200 response leads to saving and extracting. The bytes
                                ' written to disk do not come from the HttpClient response above
                                ' but from a second request to the same URI made with
                                ' HttpWebRequest.
                                If response.StatusCode = HttpStatusCode.OK Then

                                    ' The second request carries the same certificate and blocks
                                    ' until the response arrives. An error status makes
                                    ' GetResponse throw WebException, which reaches the outer
                                    ' Catch.
                                    Dim request_bestand As HttpWebRequest = DirectCast(WebRequest.Create(downloadUri.ToString()), HttpWebRequest)
                                    request_bestand.ClientCertificates.Add(New X509Certificate2(objCertificaat))
                                    Using response_download As WebResponse = request_bestand.GetResponse()

                                        If (CType(response_download, System.Net.HttpWebResponse).StatusCode = HttpStatusCode.OK) Then

                                            Using responseStream As Stream = response_download.GetResponseStream()
                                                If bericht.Referentiegegevens IsNot Nothing Then
                                                    ' Read here because the ZIP name below depends on
                                                    ' it. It is read again before each
                                                    ' BevestigOntvangstBericht call.
                                                    strTraceerId = bericht.Referentiegegevens.TraceerId
                                                End If

                                                Dim bestandsOntvangstRequest = New BevestigOntvangstBerichtRequest()
                                                bestandsOntvangstRequest.TraceerId = strTraceerId

                                                Directory.CreateDirectory(m_strCurrentPath & "Ontvangen\ZIP")

                                                Dim fileName = bericht.Referentiegegevens.ReferentieId
                                                ' The ZIP is named after the TraceerId. TraceerId
                                                ' ABC gives "Ontvangen\ZIP\Retourbestand_Zip
                                                ' ABC.zip" under m_strCurrentPath.
                                                sPathFile_ZIP = m_strCurrentPath & "Ontvangen\ZIP\Retourbestand_Zip " & strTraceerId
                                                sPathFile_ZIP = sPathFile_ZIP & ".zip"
                                                ' Dir returns "" only when the file does not exist
                                                ' yet. An existing ZIP is kept and the response body
                                                ' is not read, so a message seen before is unpacked
                                                ' again from the copy on disk.
                                                If Dir(sPathFile_ZIP) = "" Then
                                                    Dim downladFile As FileStream = New FileStream(sPathFile_ZIP, FileMode.Create, FileAccess.Write)
                                                    Try
                                                        ' Copies in 2048-byte blocks until Read returns 0.
                                                        ' The last Write then writes zero bytes.
                                                        Dim buffer As Byte() = New Byte(2047) {}
                                                        Dim bytesRead As Integer
                                                        Do
                                                            bytesRead = responseStream.Read(buffer, 0, buffer.Length)
                                                            downladFile.Write(buffer, 0, bytesRead)
                                                        Loop While bytesRead <> 0
                                                        responseStream.Close()
                                                        downladFile.Flush()
                                                        downladFile.Close()
                                                    Catch
                                                        ' A broken download is closed and removed, so a later
                                                        ' run downloads it again instead of reusing it.
                                                        downladFile.Close()
                                                        File.Delete(sPathFile_ZIP)
                                                        Throw
                                                    End Try
                                                    downladFile = Nothing
                                                End If
                                                responseStream.Close()
                                            End Using
                                        End If
                                        response_download.Close()

                                    End Using

                                    ' Errors while opening or extracting the ZIP are shown, and
                                    ' the loop goes on with the next message. If the second
                                    ' response was not 200, sPathFile_ZIP is still empty, and
                                    ' OpenRead throws into this Catch.
                                    Try
                                        ' Set by each entry that is neither .txt nor .xml. When it
                                        ' is set, the rename and list updates below are skipped,
                                        ' because BevestigOntvangstBericht has already been called
                                        ' for each such entry.
                                        Dim bBevat_Bestand_PDF As Boolean = False

                                        ' Holds the path of the last .txt or .xml entry that was
                                        ' extracted. It stays empty when the ZIP has no such
                                        ' entry, and is then passed unchanged to
                                        ' Dorviren_RenameFile.
                                        Dim strFilename_Retour As String = String.Empty
                                        Using archive As ZipArchive = ZipFile.OpenRead(sPathFile_ZIP)
                                            For Each bestandZip As ZipArchiveEntry In archive.Entries
                                                ' The extension test ignores case, so "A.XML" counts
                                                ' as an .xml entry. Or evaluates both EndsWith
                                                ' calls.
                                                If bestandZip.FullName.EndsWith(".txt", StringComparison.OrdinalIgnoreCase) _
                                                    Or bestandZip.FullName.EndsWith(".xml", StringComparison.OrdinalIgnoreCase) Then

                                                    ' Text and XML entries go straight into
                                                    ' m_strCurrentPath, prefixed with the padded id. Id
                                                    ' 4711 and entry "retour.xml" give "000000004711 -
                                                    ' retour.xml". Without a matched claim the prefix is
                                                    ' twelve zeros, so equal entry names from different
                                                    ' messages land on the same path.
                                                    Dim strFilename_Entry As String = Me.m_strCurrentPath & Format(nIDMeldaVik_As_Long, "000000000000") & " - " & bestandZip.FullName
                                                    ' An entry whose combined path resolves outside the
                                                    ' folder is skipped without a message, and it does
                                                    ' not update strFilename_Retour.
                                                    If Not IsPathInsideFolder(Me.m_strCurrentPath, strFilename_Entry) Then
                                                        Continue For
                                                    End If
                                                    strFilename_Retour = strFilename_Entry
                                                    ' The True flag overwrites an earlier file with the
                                                    ' same name. Folders inside the entry name are not
                                                    ' created, so such an entry throws into the ZIP
                                                    ' Catch.
                                                    bestandZip.ExtractToFile(strFilename_Retour, True)

                                                Else
                                                    If bestandZip.FullName.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase) Then

                                                        ' The PDF folder is created before the first PDF is
                                                        ' written to it. A ZIP without PDFs leaves it
                                                        ' untouched.
                                                        Directory.CreateDirectory(m_strCurrentPath & "Ontvangen\PDF")
                                                        ' PDF names are prefixed with the padded id and the
                                                        ' current conversation id, so returns for different claims
                                                        ' that carry the same entry name do not overwrite
                                                        ' each other. The same id still overwrites, because
                                                        ' of the True flag.
                                                        Dim filePath As String = System.IO.Path.Combine(m_strCurrentPath & "Ontvangen\PDF\", Format(nIDMeldaVik_As_Long, "000000000000") & " - " & sConversatieId_Downloaden & " - " & bestandZip.FullName)
                                                        If Not IsPathInsideFolder(m_strCurrentPath & "Ontvangen\PDF\", filePath) Then
                                                            Continue For
                                                        End If

                                                        bestandZip.ExtractToFile(filePath, True)
                                                        bBevat_Bestand_PDF = True

                                                        If bericht.Referentiegegevens IsNot Nothing Then
                                                            strTraceerId = bericht.Referentiegegevens.TraceerId
                                                        End If

                                                        ' Each PDF entry gets its own
                                                        ' BevestigOntvangstBericht call with the message's
                                                        ' TraceerId, so a ZIP with three PDFs makes three
                                                        ' calls for one message. A failed call is shown, and
                                                        ' the loop continues with the next entry.
                                                        Dim bericht_copy = New BevestigOntvangstBerichtRequest With {.TraceerId = strTraceerId}

                                                        Try

                                                            client.BevestigOntvangstBericht(bericht_copy)
                                                        Catch fout As System.Exception
                                                            MessageBox.Show("Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie - bevestigOntvangstBerichtResponse pdf fout:" & System.Environment.NewLine & System.Environment.NewLine & fout.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                                        End Try
                                                    Else
                                                        ' An entry that is not .txt, .xml or .pdf lands in
                                                        ' Ontvangen\Overig with the same prefix scheme. It
                                                        ' also sets bBevat_Bestand_PDF, so the ZIP is then
                                                        ' handled like a PDF return.
                                                        Directory.CreateDirectory(m_strCurrentPath & "Ontvangen\Overig")
                                                        Dim filePathOverig As String = System.IO.Path.Combine(m_strCurrentPath & "Ontvangen\Overig\", Format(nIDMeldaVik_As_Long, "000000000000") & " - " & sConversatieId_Downloaden & " - " & bestandZip.FullName)
                                                        If Not IsPathInsideFolder(m_strCurrentPath & "Ontvangen\Overig\", filePathOverig) Then
                                                            Continue For
                                                        End If

                                                        ' Like a PDF, each such entry is written over any
                                                        ' file of the same name and leads to its own
                                                        ' BevestigOntvangstBericht call below.
                                                        bestandZip.ExtractToFile(filePathOverig, True)
                                                        bBevat_Bestand_PDF = True

                                                        If bericht.Referentiegegevens IsNot Nothing Then
                                                            strTraceerId = bericht.Referentiegegevens.TraceerId
                                                        End If

                                                        Dim bericht_copy = New BevestigOntvangstBerichtRequest With {.TraceerId = strTraceerId}

                                                        Try
                                                            client.BevestigOntvangstBericht(bericht_copy)
                                                        Catch fout As System.Exception
                                                            MessageBox.Show("Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie - bevestigOntvangstBerichtResponse other fout:" & System.Environment.NewLine & System.Environment.NewLine & fout.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                                        End Try
                                                    End If
                                                End If
                                            Next bestandZip
                                        End Using

                                        ' Reached only when the ZIP held no entries other than
                                        ' .txt and .xml, which includes an empty ZIP. The
                                        ' extracted text file is then handled as a status return
                                        ' and linked to a claim.
                                        If Not bBevat_Bestand_PDF Then
                                            'Hier kan alleen het vbError_ ... uitgelezen worden
                                            Try
                                                Dim strFileName_Rename As String = sFileName
                                                Dim strRFC822MessageText As String = ""
                                                ' The code below uses strFileName_Rename and
                                                ' strRFC822MessageText as results of
                                                ' Dorviren_RenameFile. A False result shows a
                                                ' message, and Exit Try skips the list updates and
                                                ' the BevestigOntvangstBericht call at the end of
                                                ' this block.
                                                If Me.Dorviren_RenameFile(strFilename_Retour, sConversatieId_Downloaden, sValue_Status, strFileName_Rename, strRFC822MessageText) = False Then
                                                    MessageBox.Show("Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Nieuw fout 1: Rename is niet gelukt", m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                                    Exit Try
                                                End If

                                                ' When the returned text mentions "pdf" in any case,
                                                ' no list is changed. The BevestigOntvangstBericht
                                                ' call after this If still runs.
                                                If InStr(strRFC822MessageText.ToLower, "pdf") <> 0 Then
                                                    'Voorloop voor pdf wordt niet aangepast
                                                Else

                                                    Dim objDorvirenBestand_Retour As SolveNor.Request.DorvirenBestand = Nothing

                                                    ' An entry means a sent claim file with "Dorviren" in
                                                    ' its name was matched earlier. It supplies the ids
                                                    ' copied into the return entry.
                                                    If objDorvirenBestand IsNot Nothing Then
                                                        bBevat_Voorloper = (InStr(strRFC822MessageText, "Dorviren") > 0)
                                                        If bBevat_Voorloper = True Then
                                                            ' Mid is 1-based, so this keeps the text from
                                                            ' "Dorviren" onward. "ref 12 Dorviren retour" becomes
                                                            ' "Dorviren retour".
                                                            strRFC822MessageText = Mid(strRFC822MessageText, InStr(strRFC822MessageText, "Dorviren")).Trim
                                                            If strRFC822MessageText = "" Then
                                                                strRFC822MessageText = "Dorviren retourbestand niet gevonden"
                                                            End If
                                                        End If

                                                        ' The return entry takes its key and ids from the
                                                        ' matched claim entry, not from the message. Its
                                                        ' status starts as "Nog niet beoordeeld" and is
                                                        ' replaced below when a status row with the same key
                                                        ' exists.
                                                        objDorvirenBestand_Retour = New SolveNor.Request.DorvirenBestand With {.Declaratie_FontStyle = "Normal", .Declaratie_FileName = strRFC822MessageText, .Declaratie_BodyTekst = strRFC822MessageText, .Declaratie_ConversatieId = objDorvirenBestand.Declaratie_ConversatieId _
                                                            , .Declaratie_ID_Dorviren_As_String = objDorvirenBestand.Declaratie_ID_Dorviren_As_String, .Declaratie_ID_MeldaVik_As_Long = objDorvirenBestand.Declaratie_ID_MeldaVik_As_Long, .Declaratie_ID_MeldaVik_As_String = objDorvirenBestand.Declaratie_ID_MeldaVik_As_String _
                                                            , .Declaratie_Status_As_String = "Nog niet beoordeeld"}

                                                        If InStr(strRFC822MessageText.ToLower, "pdf") <> 0 Then

                                                            objDorvirenBestand_Retour.Declaratie_BodyTekst &= " - PDF bestand"
                                                        End If

                                                        ' Only the key check happens here. The add to
                                                        ' Dorviren_Bestanden_Download waits until after the
                                                        ' status lookup, so the entry goes in with its final
                                                        ' status and colour.
                                                        bBevat_Voorloper = False
                                                        If Me.Dorviren_Bestanden_Download Is Nothing Then
                                                            Me.Dorviren_Bestanden_Download = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                        End If
                                                        For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_Download
                                                            If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                bBevat_Voorloper = True
                                                                Exit For
                                                            End If
                                                        Next

                                                        If Me.Dorviren_Bestanden_StatusDorviren_Actueel Is Nothing Then
                                                            Me.Dorviren_Bestanden_StatusDorviren_Actueel = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                        End If

                                                        ' The current status list is searched first and the
                                                        ' archive list only when nothing matched. A key that
                                                        ' is in both lists therefore takes its colour and
                                                        ' status from the current list.
                                                        Dim bFound As Boolean = False
                                                        For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Actueel
                                                            If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                bFound = True
                                                                objDorvirenBestand_Retour.Declaratie_FontStyle_Foreground = objItem.Declaratie_FontStyle_Foreground
                                                                objDorvirenBestand_Retour.Declaratie_Status_As_String = objItem.Declaratie_Status_As_String
                                                                objDorvirenBestand_Retour.Declaratie_FontStyle = "Normal"
                                                                Exit For
                                                            End If
                                                        Next
                                                        If bFound = False Then
                                                            If Me.Dorviren_Bestanden_StatusDorviren_Archief Is Nothing Then
                                                                Me.Dorviren_Bestanden_StatusDorviren_Archief = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                            End If

                                                            For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Archief
                                                                If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                    bFound = True
                                                                    objDorvirenBestand_Retour.Declaratie_FontStyle_Foreground = objItem.Declaratie_FontStyle_Foreground
                                                                    objDorvirenBestand_Retour.Declaratie_Status_As_String = objItem.Declaratie_Status_As_String
                                                                    objDorvirenBestand_Retour.Declaratie_FontStyle = "Normal"
                                                                    Exit For
                                                                End If
                                                            Next
                                                        End If
                                                        ' The entry is set to Regular, added, and then set
                                                        ' to Bold. DorvirenBestand is a reference type, as
                                                        ' the Is Nothing tests show, so the item in
                                                        ' Dorviren_Bestanden_Download ends up Bold. The same
                                                        ' object is also what gets added to a status list
                                                        ' below.
                                                        objDorvirenBestand_Retour.Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Regular
                                                        If bBevat_Voorloper = False Then
                                                            Me.Dorviren_Bestanden_Download.Add(objDorvirenBestand_Retour)
                                                        End If
                                                        objDorvirenBestand_Retour.Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Bold


                                                        ' On tab 2 the return entry goes into the archive
                                                        ' status list, and on any other tab into the current
                                                        ' one. Adding a new row sets
                                                        ' m_bListNeedsRepaint_Archief or
                                                        ' m_bListNeedsRepaint_Actueel to match.
                                                        If Me.Ribbon.SelectedIndex <> 2 Then
                                                            bBevat_Voorloper = False
                                                            If Me.Dorviren_Bestanden_StatusDorviren_Actueel Is Nothing Then
                                                                Me.Dorviren_Bestanden_StatusDorviren_Actueel = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                            End If
                                                            For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Actueel
                                                                If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                    bBevat_Voorloper = True
                                                                    Exit For
                                                                End If
                                                            Next
                                                            If bBevat_Voorloper = False Then
                                                                Me.Dorviren_Bestanden_StatusDorviren_Actueel.Add(objDorvirenBestand_Retour)
                                                                Me.m_bListNeedsRepaint_Actueel = True
                                                            End If
                                                        Else
                                                            bBevat_Voorloper = False
                                                            If Me.Dorviren_Bestanden_StatusDorviren_Archief Is Nothing Then
                                                                Me.Dorviren_Bestanden_StatusDorviren_Archief = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                            End If
                                                            For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Archief
                                                                If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                    bBevat_Voorloper = True
                                                                    Exit For
                                                                End If
                                                            Next
                                                            If bBevat_Voorloper = False Then
                                                                Me.Dorviren_Bestanden_StatusDorviren_Archief.Add(objDorvirenBestand_Retour)
                                                                Me.m_bListNeedsRepaint_Archief = True
                                                            End If
                                                        End If
                                                    Else
                                                        ' Without a matched Dorviren claim file, the renamed
                                                        ' file name becomes the source of the ids instead.
                                                        sFileName = strFileName_Rename

                                                        ' The renamed name has to contain "Dorviren" for
                                                        ' anything to be recorded. Otherwise this path
                                                        ' changes no list, and only the
                                                        ' BevestigOntvangstBericht call below runs.
                                                        bBevat_Voorloper = (InStr(sFileName, "Dorviren") > 0)
                                                        If bBevat_Voorloper = True Then
                                                            sFileName = Mid(sFileName, InStr(sFileName, "Dorviren")).Trim
                                                            If sFileName = "" Then
                                                                bBevat_Voorloper = False
                                                            End If
                                                        End If

                                                        If bBevat_Voorloper = True Then
                                                            ' The name is rebuilt as padded id, status and
                                                            ' "Dorviren" remainder. With id 4711 and status
                                                            ' "Declareren", this gives "000000004711 -
                                                            ' Declareren - Dorviren claim.fct". The id is read
                                                            ' back from it just below.
                                                            sFileName = Format(nIDMeldaVik_As_Long, "000000000000") & " - " & sValue_Status & " - " & sFileName

                                                            ' On this path the name built above starts with
                                                            ' twelve zeros. nIDMeldaVik_As_Long is set only in
                                                            ' the same branch that creates objDorvirenBestand,
                                                            ' so it is still 0 here. The id is then taken from
                                                            ' this name by GetDeclaratie_ID_MeldaVik_As_String.
                                                            Dim sFilename_Nieuw As String = sFileName
                                                            Dim sBodyTekst As String = String.Empty
                                                            Dim iPos As Integer = InStr(sFilename_Nieuw, "Dorviren")
                                                            Dim sID_Dorviren_As_String As String = String.Empty
                                                            Dim sFontStyle As String = "Normal"
                                                            If iPos > 0 Then

                                                                sBodyTekst = sFilename_Nieuw.Substring(iPos - 1)

                                                            Else
                                                                sBodyTekst = sFilename_Nieuw
                                                            End If

                                                            sIDMeldaVik_As_String = GetDeclaratie_ID_MeldaVik_As_String(sFilename_Nieuw)
                                                            nIDMeldaVik_As_Long = Val(sIDMeldaVik_As_String)

                                                            sID_Dorviren_As_String = Format(nIDMeldaVik_As_Long, "000000000000")

                                                            If bericht.Referentiegegevens.ConversatieId IsNot Nothing AndAlso bericht.Referentiegegevens.ConversatieId <> "" Then
                                                                sConversatieId_Downloaden = bericht.Referentiegegevens.ConversatieId
                                                            End If

                                                            ' The claim entry built here keeps the renamed file
                                                            ' name as Declaratie_FileName. Its body text and ids
                                                            ' come from the rebuilt name.
                                                            objDorvirenBestand = New SolveNor.Request.DorvirenBestand With {.Declaratie_FontStyle = sFontStyle, .Declaratie_FileName = strFileName_Rename, .Declaratie_BodyTekst = sBodyTekst, .Declaratie_ConversatieId = sConversatieId_Downloaden _
                                                                        , .Declaratie_ID_Dorviren_As_String = sID_Dorviren_As_String, .Declaratie_ID_MeldaVik_As_Long = nIDMeldaVik_As_Long, .Declaratie_ID_MeldaVik_As_String = sIDMeldaVik_As_String _
                                                                        , .Declaratie_Status_As_String = sValue_Status}

                                                            ' The returned text is cut from "Dorviren" onward,
                                                            ' as in the matched-claim branch, so the return row
                                                            ' shows only that part.
                                                            bBevat_Voorloper = (InStr(strRFC822MessageText, "Dorviren") > 0)
                                                            If bBevat_Voorloper = True Then
                                                                strRFC822MessageText = Mid(strRFC822MessageText, InStr(strRFC822MessageText, "Dorviren")).Trim
                                                                If strRFC822MessageText = "" Then
                                                                    strRFC822MessageText = "Dorviren retourbestand niet gevonden"
                                                                End If
                                                            End If

                                                            ' Built the same way as in the matched-claim branch,
                                                            ' with key and ids copied from the claim entry just
                                                            ' made.
                                                            objDorvirenBestand_Retour = New SolveNor.Request.DorvirenBestand With {.Declaratie_FontStyle = "Normal", .Declaratie_FileName = strRFC822MessageText, .Declaratie_BodyTekst = strRFC822MessageText, .Declaratie_ConversatieId = objDorvirenBestand.Declaratie_ConversatieId _
                                                            , .Declaratie_ID_Dorviren_As_String = objDorvirenBestand.Declaratie_ID_Dorviren_As_String, .Declaratie_ID_MeldaVik_As_Long = objDorvirenBestand.Declaratie_ID_MeldaVik_As_Long, .Declaratie_ID_MeldaVik_As_String = objDorvirenBestand.Declaratie_ID_MeldaVik_As_String _
                                                            , .Declaratie_Status_As_String = "Nog niet beoordeeld"}

                                                            ' On this path the claim entry is also added: to
                                                            ' Dorviren_Bestanden_Opvragen here, and later to the
                                                            ' current or archive list, each time only when its
                                                            ' key is new.
                                                            bBevat_Voorloper = False
                                                            If Me.Dorviren_Bestanden_Opvragen Is Nothing Then
                                                                Me.Dorviren_Bestanden_Opvragen = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                            End If
                                                            For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_Opvragen
                                                                If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                    bBevat_Voorloper = True
                                                                    Exit For
                                                                End If
                                                            Next
                                                            If bBevat_Voorloper = False Then
                                                                Me.Dorviren_Bestanden_Opvragen.Add(objDorvirenBestand)
                                                            End If

                                                            bBevat_Voorloper = False
                                                            If Me.Dorviren_Bestanden_Download Is Nothing Then
                                                                Me.Dorviren_Bestanden_Download = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                            End If
                                                            For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_Download
                                                                If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                    bBevat_Voorloper = True
                                                                    Exit For
                                                                End If
                                                            Next

                                                            ' Unlike the matched-claim branch, the archive
                                                            ' status list is searched first here. A key that is
                                                            ' in both lists takes its colour and status from the
                                                            ' archive.
                                                            If Me.Dorviren_Bestanden_StatusDorviren_Archief Is Nothing Then
                                                                Me.Dorviren_Bestanden_StatusDorviren_Archief = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                            End If
                                                            Dim bFound As Boolean = False
                                                            For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Archief
                                                                If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                    bFound = True
                                                                    objDorvirenBestand_Retour.Declaratie_FontStyle_Foreground = objItem.Declaratie_FontStyle_Foreground
                                                                    objDorvirenBestand_Retour.Declaratie_Status_As_String = objItem.Declaratie_Status_As_String
                                                                    objDorvirenBestand_Retour.Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Regular
                                                                    objDorvirenBestand_Retour.Declaratie_FontStyle = "Normal"
                                                                    Exit For
                                                                End If
                                                            Next
                                                            If bFound = False Then
                                                                If Me.Dorviren_Bestanden_StatusDorviren_Actueel Is Nothing Then
                                                                    Me.Dorviren_Bestanden_StatusDorviren_Actueel = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                                End If
                                                                For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Actueel
                                                                    If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                        bFound = True
                                                                        objDorvirenBestand_Retour.Declaratie_FontStyle_Foreground = objItem.Declaratie_FontStyle_Foreground
                                                                        objDorvirenBestand_Retour.Declaratie_Status_As_String = objItem.Declaratie_Status_As_String
                                                                        objDorvirenBestand_Retour.Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Regular
                                                                        objDorvirenBestand_Retour.Declaratie_FontStyle = "Normal"
                                                                        Exit For
                                                                    End If
                                                                Next
                                                            End If

                                                            objDorvirenBestand_Retour.Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Regular
                                                            If bBevat_Voorloper = False Then
                                                                Me.Dorviren_Bestanden_Download.Add(objDorvirenBestand_Retour)
                                                            End If
                                                            objDorvirenBestand_Retour.Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Bold


                                                            ' On tab 2 the claim goes into
                                                            ' Dorviren_Bestanden_Archief and the return into the
                                                            ' archive status list. Any other tab uses the two
                                                            ' current lists. Each add has its own key check, and
                                                            ' adding a status row sets the matching repaint
                                                            ' flag.
                                                            If Me.Ribbon.SelectedIndex <> 2 Then
                                                                bBevat_Voorloper = False
                                                                If Me.Dorviren_Bestanden_Actueel Is Nothing Then
                                                                    Me.Dorviren_Bestanden_Actueel = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                                End If
                                                                For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_Actueel
                                                                    If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                        bBevat_Voorloper = True
                                                                        Exit For
                                                                    End If
                                                                Next
                                                                If bBevat_Voorloper = False Then
                                                                    Me.Dorviren_Bestanden_Actueel.Add(objDorvirenBestand)
                                                                End If

                                                                bBevat_Voorloper = False
                                                                If Me.Dorviren_Bestanden_StatusDorviren_Actueel Is Nothing Then
                                                                    Me.Dorviren_Bestanden_StatusDorviren_Actueel = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                                End If
                                                                For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Actueel
                                                                    If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                        bBevat_Voorloper = True
                                                                        Exit For
                                                                    End If
                                                                Next
                                                                If bBevat_Voorloper = False Then
                                                                    Me.Dorviren_Bestanden_StatusDorviren_Actueel.Add(objDorvirenBestand_Retour)
                                                                    Me.m_bListNeedsRepaint_Actueel = True
                                                                End If
                                                            Else
                                                                bBevat_Voorloper = False
                                                                If Me.Dorviren_Bestanden_Archief Is Nothing Then
                                                                    Me.Dorviren_Bestanden_Archief = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                                End If
                                                                For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_Archief
                                                                    If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                        bBevat_Voorloper = True
                                                                        Exit For
                                                                    End If
                                                                Next
                                                                If bBevat_Voorloper = False Then
                                                                    Me.Dorviren_Bestanden_Archief.Add(objDorvirenBestand)
                                                                End If

                                                                bBevat_Voorloper = False
                                                                If Me.Dorviren_Bestanden_StatusDorviren_Archief Is Nothing Then
                                                                    Me.Dorviren_Bestanden_StatusDorviren_Archief = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                                                End If
                                                                For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Archief
                                                                    If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                                                        bBevat_Voorloper = True
                                                                        Exit For
                                                                    End If
                                                                Next
                                                                If bBevat_Voorloper = False Then
                                                                    Me.Dorviren_Bestanden_StatusDorviren_Archief.Add(objDorvirenBestand_Retour)
                                                                    Me.m_bListNeedsRepaint_Archief = True
                                                                End If
                                                            End If
                                                        End If
                                                    End If

                                                    ' Runs on every path through the rename block except
                                                    ' Exit Try and exceptions. That includes the "pdf"
                                                    ' text case and the case where no list changed.
                                                    If bericht.Referentiegegevens IsNot Nothing Then
                                                        strTraceerId = bericht.Referentiegegevens.TraceerId
                                                    End If

                                                    Dim bericht_copy = New BevestigOntvangstBerichtRequest With {.TraceerId = strTraceerId}

                                                    Try
                                                        ' A failed call is shown and not retried. The
                                                        ' extracted files and list entries stay in place.
                                                        client.BevestigOntvangstBericht(bericht_copy)
                                                    Catch fout As System.Exception
                                                        MessageBox.Show("Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie 1 fout:" & System.Environment.NewLine & System.Environment.NewLine & fout.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                                    End Try
                                                End If

                                            Catch fout As System.Exception
                                                ' Errors from renaming or list updates are shown
                                                ' here, and processing goes on with the next
                                                ' message.
                                                MessageBox.Show("Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Nieuw 2 fout:" & System.Environment.NewLine & System.Environment.NewLine & fout.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                            End Try

                                        End If
                                    Catch fout As System.Exception
                                        MessageBox.Show("Dorviren_EDPService_OpvragenTeVerwerkenRetourInformatie_Nieuw 3 fout:" & System.Environment.NewLine & System.Environment.NewLine & fout.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                    End Try
                                Else
                                    If response.StatusCode = HttpStatusCode.Unauthorized _
                                    OrElse response.StatusCode = HttpStatusCode.Forbidden Then

                                    End If
                                    ' Shows the numeric status and the reason phrase, such as 204
                                    ' and "No Content". Nothing is saved or extracted for that
                                    ' message.
                                    MessageBox.Show(CType(response.StatusCode, Integer) & System.Environment.NewLine & System.Environment.NewLine & response.ReasonPhrase, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                                End If
                            End Using
                        End Using

                        ' The flag follows the whole Dorviren_Bestanden_Download collection, so
                        ' entries from earlier messages or runs also set it. This method never
                        ' resets it.
                        If Me.Dorviren_Bestanden_Download.Count > 0 Then m_bOpvragenTeVerwerkenRetourInformatie_HasNewRecords = True
                        ' Cleared so that the summary after the loop does not start with this
                        ' message's progress text.
                        sMessage = ""
                    Next
                    ' Called once after all messages have been handled, not once per message.
                    Call Me.Dorviren_EDPService_Indienen_Set_ColumnWidth()
                Else
                    ' An empty list still counts as success, and the method returns True.
                    sMessage = "Er zijn geen bestanden voor download beschikbaar. "
                End If


                ' Counts the rows lstOpvragen holds, not the messages handled in this run. One row
                ' gives "Er is 1 bestand gedownload", and two give "Er zijn 2 bestanden
                ' gedownload".
                Dim numberOfItems As Long = Me.lstOpvragen.Items.Count
                If numberOfItems = 0 Then
                    Me.lstOpvragen.Visibility = Windows.Visibility.Hidden
                    Me.lblOpvragen.Content = "Er zijn geen bestanden voor download beschikbaar"
                Else
                    Me.lstOpvragen.Visibility = Windows.Visibility.Visible
                    If numberOfItems = 1 Then
                        Me.lblOpvragen.Content = String.Format("Er is {0} bestand gedownload", numberOfItems.ToString)
                    Else
                        Me.lblOpvragen.Content = String.Format("Er zijn {0} bestanden gedownload", numberOfItems.ToString)
                    End If
                End If

                ' This method only adds to these collections and never clears them, so the totals
                ' include entries from earlier runs.
                If Me.Dorviren_Bestanden_Download.Count > 0 Then
                    Me.lblDownload.Content = Me.Dorviren_Bestanden_Download.Count & " bestanden van " & Me.Dorviren_Bestanden_Opvragen.Count & " gedownloade bestanden met retourinformatie uitgepakt"
                    ' When the list was empty this time but entries remain from earlier runs, the
                    ' tab's text box reports that nothing is available now.
                    If berichten.Count = 0 Then
                        If Me.Ribbon.SelectedIndex <> 0 Then
                            If Me.Ribbon.SelectedIndex = 1 Then
                                Me.txtVerzondenDeclaraties_RetourInformatie_Actueel.Text = "Er zijn nu geen bestanden voor download beschikbaar"
                            ElseIf Me.Ribbon.SelectedIndex = 2 Then
                                Me.txtVerzondenDeclaraties_RetourInformatie_Archief.Text = "Er zijn nu geen bestanden voor download beschikbaar"
                            End If
                        End If
                    End If
                    sMessage = sMessage & "Opvragen te verwerken retourinformatie... gereed, " & Me.Dorviren_Bestanden_Opvragen.Count & " bestanden opgevraagd en " & Me.Dorviren_Bestanden_Download.Count & " gedownloade bestanden met retourinformatie uitgepakt"
                Else
                    ' The marker value survives only when no message was handled, since the loop
                    ' overwrites sConversatieId_Downloaden with each message's key.
                    If sConversatieId_Downloaden = "ZoekpadOpBerichttype" Then
                        sMessage = "Er zijn geen bestanden voor download beschikbaar"
                        Me.lblDownload.Content = "Geen gedownloade bestanden"
                    Else
                        ' When one conversation was asked for on tab 1 or 2, an existing status
                        ' row with the same key turns the text into "de huidige informatie ... is
                        ' actueel", using that row's Declaratie_ID_MeldaVik_As_String.
                        If Me.Ribbon.SelectedIndex = 0 Then
                            sMessage = "Er zijn geen bestanden voor download beschikbaar"
                        Else
                            sMessage = "Opvragen te verwerken retourinformatie... geen download beschikbaar voor declaratie met ConversatieId " & sConversatieId_Downloaden
                            If Me.Ribbon.SelectedIndex = 1 Then
                                If Me.Dorviren_Bestanden_StatusDorviren_Actueel Is Nothing Then
                                    Me.Dorviren_Bestanden_StatusDorviren_Actueel = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                End If
                                For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Actueel
                                    If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                        sMessage = String.Format("Opvragen te verwerken retourinformatie... de huidige informatie voor declaratie {0} is actueel", objItem.Declaratie_ID_MeldaVik_As_String)

                                        Exit For
                                    End If
                                Next
                            ElseIf Me.Ribbon.SelectedIndex = 2 Then
                                If Me.Dorviren_Bestanden_StatusDorviren_Archief Is Nothing Then
                                    Me.Dorviren_Bestanden_StatusDorviren_Archief = New System.Collections.ObjectModel.ObservableCollection(Of SolveNor.Request.DorvirenBestand)
                                End If
                                For Each objItem As SolveNor.Request.DorvirenBestand In Me.Dorviren_Bestanden_StatusDorviren_Archief
                                    If objItem.Declaratie_ConversatieId = sConversatieId_Downloaden And sConversatieId_Downloaden <> "" Then
                                        sMessage = String.Format("Opvragen te verwerken retourinformatie... de huidige informatie voor declaratie {0} is actueel", objItem.Declaratie_ID_MeldaVik_As_String)

                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
                ' Both labels are set on each run that gets a list back, whichever tab is
                ' selected.
                If Me.Dorviren_Bestanden_StatusDorviren_Actueel.Count > 0 Then
                    Me.lblVerzondenDeclaraties_StatusDorviren_Actueel.Content = "Opgevraagde informatie van Dorviren"
                Else
                    Me.lblVerzondenDeclaraties_StatusDorviren_Actueel.Content = "Geen laatste informatie van Dorviren opgevraagd"
                End If
                If Me.Dorviren_Bestanden_StatusDorviren_Archief.Count > 0 Then
                    Me.lblVerzondenDeclaraties_StatusDorviren_Archief.Content = "Opgevraagde informatie van Dorviren"
                Else
                    Me.lblVerzondenDeclaraties_StatusDorviren_Archief.Content = "Geen laatste informatie van Dorviren opgevraagd"
                End If
                ' The summary replaces the per-message progress text. Finally then appends "...
                ' gereed" to it.
                Me.lblStatusBarAccesstext.Content = sMessage


                bReturnValue = True
            Else
                sMessage = "Opvragen te verwerken retourinformatie... download niet gelukt"
                Me.lblStatusBarAccesstext.Content = sMessage
                bReturnValue = False
            End If
        Catch AccessViolationException As AccessViolationException
            ' An AccessViolationException is reported the same way as any other error. Both Catch
            ' blocks end with False and the "niet ingelogd" status text.
            MessageBox.Show("OphalenLijstBerichten fout 4:" & System.Environment.NewLine & System.Environment.NewLine & AccessViolationException.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
            sMessage = "SolveNor download niet ingelogd"
            Me.lblStatusBarAccesstext.Content = sMessage
            Return False
        Catch fout As System.Exception
            MessageBox.Show("OphalenLijstBerichten fout 5:" & System.Environment.NewLine & System.Environment.NewLine & fout.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
            sMessage = "SolveNor download niet ingelogd"
            Me.lblStatusBarAccesstext.Content = sMessage
            Return False
        Finally
            ' Runs on every exit, including the early Return and both Catch blocks, so the status
            ' bar ends with "... gereed"; "download niet gelukt" becomes "download niet gelukt...
            ' gereed".
            sMessage = Me.lblStatusBarAccesstext.Content.ToString & "... gereed"
            Me.lblStatusBarAccesstext.Content = sMessage
        End Try
        ' Reached only when no Return ran inside Try. It carries True from the message branch or
        ' False from the branch where the list was Nothing.
        Return bReturnValue
    End Function

    ''' <summary>
    ''' Returns True when sPath, once fully resolved, lies inside sFolder. GetFullPath collapses
    ''' "..", and a separator is added to the base so a sibling folder such as ...\PDF2 does not
    ''' pass as ...\PDF. With base C:\App\Ontvangen\PDF\, the path
    ''' C:\App\Ontvangen\PDF\a\..\..\x.pdf resolves to C:\App\Ontvangen\x.pdf and returns False. The
    ''' comparison ignores case, and an empty folder means the current directory.
    ''' </summary>
    Private Shared Function IsPathInsideFolder(ByVal sFolder As String, ByVal sPath As String) As Boolean
        Dim sBase As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(sFolder), ".", sFolder))
        If Not sBase.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
            sBase &= System.IO.Path.DirectorySeparatorChar
        End If
        Return System.IO.Path.GetFullPath(sPath).StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
    End Function
#End Region

End Class
