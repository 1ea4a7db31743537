' Sends one claim file to a SOAP message-exchange service, and fetches a message list from a pull
' service, retrying with larger size limits when needed. The send path checks the return e-mail
' address and loads a client certificate. It then cleans the file name, wraps the file in a zip,
' checks its size, and looks up the sender's practice number in the database to pick a sender
' role. Next it builds the routing, reference and conversation headers, calls the service, and
' adds the result to the shared sent list. The list fetch first uses a binding that accepts at
' most 64 KB. When the error text looks like a size or quota error, it retries once with a binding
' that allows 10 MB. Both paths report progress in lblStatusBarAccesstext, and the send path
' borrows the shared DataSetMZ302ReturnCodes field for its query.
Imports System.Collections.ObjectModel
Imports System.Data.OleDb
Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging

Partial Public Class MainWindow
    Inherits Window

#Region "Subs and functions INDIENEN"

    ''' <summary>
    ''' Submits one claim file and returns True only when the service echoes the conversation id. On
    ''' success, strSafeFileName is rewritten to "&lt;12-digit id&gt; - &lt;ConversatieId&gt; -
    ''' &lt;Dorviren part of the file name&gt;" and lDeclaratieId to the number after "decl".
    ''' </summary>
    Private Function Dorviren_EDPService_Indienen_Nieuw(strFileName As String, iCurrentRecord As Integer, ByRef strSafeFileName As String, iSelectedItemsCount As Integer, ByRef lDeclaratieId As Long) As Boolean
        ' The e-mail check only tests for an empty field and for an '@'. Either failure returns
        ' False before strSafeFileName or lDeclaratieId are touched.
        If txtEMailAddress.Text.Trim() = "" Then
            MessageBox.Show("Het verzenden van een declaratie kan alleen als de indiener een geldig retour e-mailadres heeft ingevuld.", m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Dorviren_EDPService_Indienen_Nieuw = False
        ElseIf InStr(txtEMailAddress.Text, "@") = 0 Then
            MessageBox.Show("Geen '@' aanwezig in '" & txtEMailAddress.Text & "'." & vbCrLf & "Het verzenden van een declaratie kan alleen met een geldig retour e-mailadres.", m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Dorviren_EDPService_Indienen_Nieuw = False
        Else
            Dim strStatus As String = String.Empty
            ' strRecord reads like "3/10": the position of this file among the selected files,
            ' shown in every status text.
            Dim strRecord As String = String.Format("{0}/{1}", iCurrentRecord.ToString(), iSelectedItemsCount.ToString())
            Dim strZipFileName As String = String.Empty
            Dim strDorvirenFileName As String = strFileName.Replace(strSafeFileName, "")
            ' Keeps the name from "Dorviren" onward. This runs outside the Try, so a name without
            ' "Dorviren" makes Substring(-1) throw to the caller.
            Dim iPos As Integer = InStr(strSafeFileName, "Dorviren")
            strDorvirenFileName = strSafeFileName.Substring(iPos - 1)
            Try
                ' strStatus grows with &= at each step, so the label shows the steps reached so
                ' far.
                strStatus &= String.Format("SolveNor: indienen declaratie {0}...", strRecord)
                lblStatusBarAccesstext.Content = strStatus
                Dim certValue As X509Certificate2 = GetSecurityCertificate_Dorviren(True)
                ' Without a certificate the function returns False. Exit Function still runs the
                ' Finally below but leaves before the zip cleanup after End Try.
                If certValue Is Nothing Then
                    Dorviren_EDPService_Indienen_Nieuw = False
                    Exit Function
                End If
                strStatus &= " maken van een beveiligde verbinding gestart..."
                lblStatusBarAccesstext.Content = strStatus
                ' Replace acts anywhere in the name, not just at the end. "Dorviren3311_12345678
                ' (2).fct" becomes "Dorviren3311_12345678  2", and the double space inside stays.
                strSafeFileName = strSafeFileName.Replace(".fct", "").Trim()
                strSafeFileName = strSafeFileName.Replace(".txt", "").Trim()
                strSafeFileName = strSafeFileName.Replace("(", " ").Trim()
                strSafeFileName = strSafeFileName.Replace(")", " ").Trim()
                strSafeFileName = strSafeFileName.Replace("&", " ").Trim()
                If strSafeFileName.Length > 146 Then
                    strSafeFileName = strSafeFileName.Substring(0, 145)
                End If
                strZipFileName = m_strCurrentPath & strSafeFileName & ".zip"
                strSafeFileName = strSafeFileName & ".txt"
                Try
                    ' A stale zip of the same name is removed first, so Update mode starts from an
                    ' empty archive that holds only this entry.
                    If Dir(strZipFileName, FileAttribute.Normal) <> "" Then
                        File.Delete(strZipFileName)
                    End If
                    Using archive As ZipArchive = ZipFile.Open(strZipFileName, ZipArchiveMode.Update)
                        ' NoCompression only wraps the file, so the zip is about as large as the
                        ' original. If zipping fails in any way, strZipFileName is cleared and the
                        ' raw file is measured and sent instead.
                        archive.CreateEntryFromFile(strFileName, strSafeFileName, CompressionLevel.NoCompression)
                    End Using
                Catch ex As Exception
                    strZipFileName = ""
                End Try
                Dim dFileSize As Double = 0
                If strZipFileName <> "" Then
                    dFileSize = GetFileSizeAsDouble(strZipFileName)
                Else
                    dFileSize = GetFileSizeAsDouble(strFileName)
                End If
                ' The limit is 25 × 1048576 = 26214400 bytes, tested on whichever file will be
                ' sent. The message shows the size of the original file, not the zip. This Exit
                ' Function also skips the zip cleanup at the end, so the zip stays until a later
                ' call removes every *.zip.
                If dFileSize / 1048576 > 25 Then
                    Dim strFileSize As String = GetFileSizeAsString(strFileName)
                    strStatus = "Het in te sturen bestand is " & strFileSize & " groot." & Environment.NewLine & Environment.NewLine & "Bestanden groter dan 25 Mb kunnen alleen direct via de website van Vecoz worden opgestuurd." & Environment.NewLine & Environment.NewLine
                    MessageBox.Show(strStatus, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                    Dorviren_EDPService_Indienen_Nieuw = False
                    Exit Function
                End If
                Dim byteData As Byte() = Nothing
                If strZipFileName <> "" Then
                    byteData = ConvertFileToBase64Binary(strZipFileName)
                Else
                    byteData = ConvertFileToBase64Binary(strFileName)
                End If
                Dim dataBinary As New svcBerichtuitwisselingPush.DataBinary With {.Data = byteData}
                Dim berichtInfo As System.Xml.XmlElement = Nothing
                ' BerichtInfo stays Nothing; the request carries only the file bytes.
                Dim indienenRequest As New svcBerichtuitwisselingPush.IndienenBerichtRequest With {.Bericht = dataBinary, .BerichtInfo = berichtInfo}
                Dim iUnderscore As Integer = InStr(strDorvirenFileName, "_")
                ' These are the 8 characters right after the first underscore. InStr is 1-based,
                ' so passing its result to the 0-based Substring skips the underscore itself:
                ' "Dorviren_12345678" gives "12345678". Throws when fewer than 8 characters follow.
                Dim strCode As String = strDorvirenFileName.Substring(iUnderscore, 8)
                Dim strSQL As String = "SELECT "
                strSQL &= "PracticeNumber "
                strSQL &= "FROM Operator "
                ' strSafeFileName now ends in ".txt". UCase lets "-decl" match in any case. A
                ' result of 9 or less, including 0 for "not found", falls through to the
                ' retirement-code query.
                iPos = InStr(UCase(strSafeFileName), "-DECL")
                Dim strId As String = String.Empty
                Dim dParameter As Double
                If iPos > 9 Then
                    ' iPos is the 1-based position of '-' in "-DECL", so index iPos - 2 is the
                    ' character just before it. The loop walks left while each character is a digit
                    ' and collects those digits. For "ABCDE_1034-DECL", '-' is at 11 and strId
                    ' becomes "1034".
                    strId = strSafeFileName.Substring(iPos - 2, 1)
                    Do
                        iPos -= 1
                        If Not Char.IsDigit(strSafeFileName(iPos - 2)) Then
                            Exit Do
                        End If
                        strId = strSafeFileName.Substring(iPos - 2, 1) & strId
                    Loop
                    strId.Trim()
                    ' Val of an empty or non-numeric strId is 0, which also selects the
                    ' retirement-code query. Example: strCode "12345678" is compared as the number
                    ' 12345678 against the trimmed prefix and code joined together.
                    If Val(strId) > 0 Then
                        strSQL = strSQL & "WHERE Operator_ID = ?"
                        dParameter = Val(strId)
                    Else
                        strSQL = strSQL & "WHERE LTRIM(RTRIM(Operator.RetirementCode_PreFix)) + LTRIM(RTRIM(Operator.RetirementCode)) = ?"
                        dParameter = Val(strCode)
                    End If
                Else
                    strSQL = strSQL & "WHERE LTRIM(RTRIM(Operator.RetirementCode_PreFix)) + LTRIM(RTRIM(Operator.RetirementCode)) = ?"
                    dParameter = Val(strCode)
                End If
                ' "Zorgverlener" stays the role when no row is found or no row has a
                ' PracticeNumber.
                Dim strRol As String = "Zorgverlener"
                Dim strConnection As String = m_strConnection
                DataSetMZ302ReturnCodes = Nothing
                DataSetMZ302ReturnCodes = New DataSet()
                Using connection As New OleDbConnection(strConnection)
                    connection.Open()
                    Dim command As New OleDbCommand(strSQL, connection)
                    ' OleDb binds "?" placeholders by position, so the name passed here does not
                    ' matter. Only the order of parameters does. A failed query leaves through
                    ' Using, which closes the connection, and reaches the outer Catch.
                    command.Parameters.AddWithValue("?", dParameter)
                    Dim adapter As New OleDbDataAdapter(command)
                    adapter.Fill(DataSetMZ302ReturnCodes)
                    connection.Close()
                End Using
                If DataSetMZ302ReturnCodes IsNot Nothing AndAlso DataSetMZ302ReturnCodes.Tables.Count <> 0 AndAlso DataSetMZ302ReturnCodes.Tables(0).Rows.Count > 0 Then
                    Try
                        If DataSetMZ302ReturnCodes.Tables(0).Select("PracticeNumber<>''").Length > 0 Then
                            ' The first row with a non-empty PracticeNumber replaces strCode. The
                            ' sender code then becomes the practice number, not the 8 characters
                            ' taken from the file name.
                            strCode = DataSetMZ302ReturnCodes.Tables(0).Select("PracticeNumber<>''")(0)("PracticeNumber").ToString()
                            If strCode.Length > 2 Then
                                strRol = strCode.Substring(0, 2)
                                Dim iPracticeType As Integer = CInt(Val(strRol))
                                ' The first two digits pick the role. "0412345" gives 4,
                                ' "Praktijk"; "2212345" gives 22, "Instelling"; "9912345" gives
                                ' 99, "Zorgverlener". Val returns 0 for non-digits, which also
                                ' ends in "Zorgverlener". Any error here is swallowed, and the
                                ' role keeps its last value.
                                Select Case iPracticeType
                                    Case 1 To 5, 7 To 8, 11 To 14, 24, 26, 37, 44, 56, 84, 87 To 91, 93 To 96
                                        strRol = "Praktijk"
                                    Case 6, 18 To 23, 25, 30 To 36, 38 To 43, 45 To 54, 58, 60 To 61, 65 To 66, 70, 72 To 75, 78 To 80
                                        strRol = "Instelling"
                                    Case Else
                                        strRol = "Zorgverlener"
                                End Select
                            Else
                                strRol = "Zorgverlener"
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
                DataSetMZ302ReturnCodes = Nothing
                Dim relatieAfzender As New svcBerichtuitwisselingPush.Relatie With {.Rol = strRol, .Code = strCode}
                Dim iUnderscorePos As Integer = InStr(strDorvirenFileName, "_")
                ' These are the 4 characters directly before the first underscore. For
                ' "Dorviren3311_...", the underscore is at 11 and Substring(6, 4) is "3311". At
                ' least 4 characters must precede it.
                Dim strVerzekeraarCode As String = strDorvirenFileName.Substring(iUnderscorePos - 5, 4)
                Dim relatieVerzekeraar As New svcBerichtuitwisselingPush.Relatie With {.Rol = "Zorgverzekeraar", .Code = strVerzekeraarCode}
                ' The single addressee is the insurer whose code comes from the file name.
                Dim ontvangers(0) As svcBerichtuitwisselingPush.Relatie
                ontvangers(0) = relatieVerzekeraar
                ' The default header is message version 1.3 with subtype "176".
                Dim routering As New svcBerichtuitwisselingPush.RouteringHeader With {.Geadresseerden = ontvangers, .Actie = "Indienen", .Afzender = relatieAfzender, .Berichtversie = 1, .Berichtsubversie = 3, .Berichtsubtype = "176", .Berichttype = "Declareren"}
                ' Insurer codes from 5000 through 5599 switch the subtype to "250": "5123" gives
                ' "250", and "3311" keeps "176". A non-numeric code makes CInt throw, and the
                ' outer Catch returns False before anything is sent.
                If CInt(strVerzekeraarCode) > 4999 And CInt(strVerzekeraarCode) < 5600 Then
                    routering.Berichtsubtype = "250"
                End If
                Dim strConversatieId As String = Guid.NewGuid().ToString()
                Dim strTraceerId As String = Guid.NewGuid().ToString()
                Dim conversatie As New svcBerichtuitwisselingPush.ConversatieHeader With {.TraceerId = strTraceerId, .ConversatieId = strConversatieId, .AlsAntwoordOp = Nothing}
                ' Substring(0, Length) copies the whole Dorviren part, which is then capped at 150
                ' characters for ReferentieId.
                strId = strDorvirenFileName.Substring(0, strDorvirenFileName.Length)
                If strId.Length > 150 Then
                    strId = strId.Substring(0, 150)
                End If
                Dim referentie As New svcBerichtuitwisselingPush.ReferentieHeader With {.ReferentieId = strId}
                ' The key-value list stays empty, so the call sends an empty array.
                Dim sleutelWaardeParen As New List(Of svcBerichtuitwisselingPush.SleutelWaardePaar)()
                Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(List(Of svcBerichtuitwisselingPush.SleutelWaardePaar)))
                Using writer As New StringWriter()
                    serializer.Serialize(writer, sleutelWaardeParen)
                End Using
                ' The client takes its settings from the "BerichtuitwisselingServiceV3Soap12"
                ' endpoint configuration. The address is then replaced by URL_SolveNor_Indienen.
                ' The certificate is found again in the CurrentUser\My store by the thumbprint of
                ' the one loaded above.
                Dim client As New svcBerichtuitwisselingPush.BerichtuitwisselingServiceV3Client("BerichtuitwisselingServiceV3Soap12")
                client.Endpoint.Address = New EndpointAddress(URL_SolveNor_Indienen)
                client.ClientCredentials.ClientCertificate.SetCertificate(StoreLocation.CurrentUser, StoreName.My, X509FindType.FindByThumbprint, certValue.GetCertHashString())
                strStatus &= " certificaat in orde..."
                lblStatusBarAccesstext.Content = strStatus
                Dim response As svcBerichtuitwisselingPush.IndienenBerichtResponse = client.IndienenBericht(routering, referentie, conversatie, sleutelWaardeParen.ToArray(), indienenRequest)
                strStatus &= " response is binnen..."
                lblStatusBarAccesstext.Content = strStatus
                ' A response that does not echo the same ConversatieId counts as a failure, even
                ' if the call returned normally.
                If response.ConversatieId = strConversatieId Then
                    Dim strNewName As String = strSafeFileName
                    strNewName = strNewName.Replace(".txt", "").Trim()
                    ' InStr is case-sensitive here, and it is 1-based. Adding 3 and using the
                    ' result as a 0-based index points just past "decl". If "decl" starts at
                    ' position 20, Substring(23) of "...decl567.txt" is "567.txt", and Val reads
                    ' 567. Without "decl" the id stays 0.
                    lDeclaratieId = InStr(strSafeFileName, "decl")
                    If lDeclaratieId <> 0 Then
                        lDeclaratieId = CLng(Val(strSafeFileName.Substring(CInt(lDeclaratieId + 3))))
                    End If
                    ' Format pads to 12 digits: 567 becomes "000000000567", so the name reads
                    ' "000000000567 - <name>.fct".
                    strNewName = Format(lDeclaratieId, "000000000000") & " - " & strNewName
                    strNewName &= ".fct"
                    Dim strBodyTekst As String = String.Empty
                    Dim iDorvirenPos As Integer = InStr(strNewName, "Dorviren")
                    Dim strDorvirenId As String = String.Empty
                    If iDorvirenPos > 0 Then
                        ' The list text starts at "Dorviren" when the name contains it; otherwise
                        ' it is the whole cleaned name.
                        strBodyTekst = strNewName.Substring(iDorvirenPos - 1)
                        strDorvirenId = Format(lDeclaratieId, "000000000000")
                        ' strNewName starts with a 15-character prefix such as "000000000123 - ",
                        ' so index 15 is where the file name begins, and 36 is the length of a
                        ' GUID in its default form. When "Dorviren" starts later than that, these 36
                        ' characters replace the generated ConversatieId that the list shows.
                        If iDorvirenPos > 16 Then
                            strConversatieId = strNewName.Substring(15, 36)
                        End If
                    Else
                        strBodyTekst = strSafeFileName
                    End If
                    Dim strDeclaratieIdTabDents As String = GetDeclaratie_ID_MeldaVik_As_String(strSafeFileName)
                    ' Val makes a non-numeric id from GetDeclaratie_ID_MeldaVik_As_String become 0
                    ' in the numeric field.
                    Dim lDeclaratieIdTabDents As Long = CLng(Val(strDeclaratieIdTabDents))
                    If Dorviren_Bestanden_Verzonden Is Nothing Then
                        ' The shared sent list is created the first time it is needed; each
                        ' successful send adds one entry.
                        Dorviren_Bestanden_Verzonden = New ObservableCollection(Of Request.DorvirenBestand)()
                    End If
                    Dorviren_Bestanden_Verzonden.Add(New Request.DorvirenBestand With {.Declaratie_FontStyle = "Normal", .Declaratie_FileName = strFileName, .Declaratie_BodyTekst = strBodyTekst, .Declaratie_ConversatieId = strConversatieId, .Declaratie_ID_Dorviren_As_String = strDorvirenId, .Declaratie_Status_As_String = "Verzonden", .Declaratie_ID_MeldaVik_As_Long = lDeclaratieIdTabDents, .Declaratie_ID_MeldaVik_As_String = strDeclaratieIdTabDents})
                    lstVerzonden.Visibility = System.Windows.Visibility.Visible
                    lblVerzonden.Content = "Nieuw verzonden declaraties"
                    With lstVerzonden
                        If Dorviren_Bestanden_Verzonden.Count > 0 Then
                            ' DorvirenBestanden computes column widths over the whole collection.
                            ' The sorted result, by MeldaVik id text in SortType_Actueel order, is
                            ' stored back in the shared field and bound as ItemsSource. Columns 1
                            ' and 2 then take the widths held by its first item.
                            Dim bestanden As New Request.DorvirenBestanden With {.dorvirenBestanden = Dorviren_Bestanden_Verzonden, .Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Regular}
                            bestanden.ListItems_SetColumnWidth()
                            Dorviren_Bestanden_Verzonden = bestanden.ListItems_Sorteren(Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Actueel)
                            .ItemsSource = Dorviren_Bestanden_Verzonden
                            With CType(.View, GridView).Columns
                                .Item(1).Width = Dorviren_Bestanden_Verzonden(0).Width_Declaratie_ID_MeldaVik + 3
                                .Item(2).Width = Dorviren_Bestanden_Verzonden(0).Width_Declaratie_Status_Regular + 0
                            End With
                            .Items.Refresh()
                            .BringIntoView()
                            .UpdateLayout()
                            .Visibility = System.Windows.Visibility.Visible
                        Else
                            .Visibility = System.Windows.Visibility.Hidden
                        End If
                    End With
                    strRecord = String.Format("{0}/{1}", iCurrentRecord.ToString(), iSelectedItemsCount.ToString())
                    strStatus = String.Format("SolveNor: indienen declaratie {0}... gereed. ", strRecord) & String.Format("Resultaat: {0}.", strConversatieId & String.Format(" Declaratie id: {0}.", lDeclaratieId))
                    lblStatusBarAccesstext.Content = strStatus
                    ' strSafeFileName is rebuilt for the caller. Dir returns the bare file name
                    ' read from disk, which must still exist and contain "Dorviren". Otherwise
                    ' Substring throws, and the Catch returns False after the service has already
                    ' accepted the message.
                    strSafeFileName = strDorvirenId & " - "
                    If strConversatieId <> "" Then
                        strSafeFileName = strSafeFileName & strConversatieId & " - "
                    End If
                    strDorvirenFileName = Dir(strFileName, FileAttribute.Normal)
                    iPos = InStr(strDorvirenFileName, "Dorviren")
                    strDorvirenFileName = strDorvirenFileName.Substring(iPos - 1)
                    strSafeFileName = strSafeFileName & strDorvirenFileName
                    Dorviren_EDPService_Indienen_Nieuw = True
                    ' The repaint flag is left set for code that redraws the current list later.
                    m_bListNeedsRepaint_Actueel = True
                Else
                    strStatus = "SolveNor: indienen declaratie... niet gelukt"
                    lblStatusBarAccesstext.Content = strStatus
                    Dorviren_EDPService_Indienen_Nieuw = False
                End If
            Catch ex As AccessViolationException
                ' An access violation gets the same message and False result as any other
                ' exception.
                MessageBox.Show("Dorviren_EDPService_Indienen_Nieuw fout" & Environment.NewLine & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk)
                strStatus = String.Format("SolveNor: indienen declaratie {0}... niet gelukt", strRecord)
                lblStatusBarAccesstext.Content = strStatus
                Dorviren_EDPService_Indienen_Nieuw = False
            Catch ex As Exception
                MessageBox.Show("Dorviren_EDPService_Indienen_Nieuw fout" & Environment.NewLine & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk)
                strStatus = String.Format("SolveNor: indienen declaratie {0}... niet gelukt", strRecord)
                lblStatusBarAccesstext.Content = strStatus
                Dorviren_EDPService_Indienen_Nieuw = False
            Finally
                ' Finally runs on every exit, including the Exit Function returns above. Only a
                ' successful send ends with this text, so a failure status stays in view.
                If Dorviren_EDPService_Indienen_Nieuw Then
                    ' On success, the Finally replaces the detailed status with a short line that
                    ' shows only the declaration id.
                    strStatus = String.Format("SolveNor: indienen declaratie {0}... gereed.", lDeclaratieId.ToString())
                    lblStatusBarAccesstext.Content = strStatus
                End If
            End Try
            Try
                ' Every zip in m_strCurrentPath is deleted, not only this call's. Dir() with no
                ' argument continues the previous search, and a file that cannot be deleted is
                ' skipped. This runs after success and after caught failures, but not after the
                ' Exit Function returns.
                strFileName = Dir(m_strCurrentPath & "*.zip", FileAttribute.Normal)
                If strFileName <> "" Then
                    Do While strFileName <> ""
                        Try
                            File.Delete(m_strCurrentPath & strFileName)
                        Catch ex As Exception
                        End Try
                        strFileName = Dir()
                    Loop
                End If
                If Dir(strZipFileName, FileAttribute.Normal) <> "" Then
                    File.Delete(strZipFileName)
                End If
            Catch ex As Exception
            End Try
        End If
    End Function

    ''' <summary>
    ''' A case-insensitive match on any of these phrases counts as a size-limit error, including
    ''' "65536", the default binding's limit. A match is what triggers the retry in
    ''' TryOphalenLijstBerichten.
    ''' </summary>
    Private Function IsQuotaError(ex As Exception) As Boolean
        Dim strMessage As String = ex.Message.ToLower()
        Return strMessage.Contains("maxreceivedmessagesize") Or strMessage.Contains("quota") Or strMessage.Contains("buffer") Or strMessage.Contains("exceeds") Or strMessage.Contains("message size") Or strMessage.Contains("65536")
    End Function

    ''' <summary>
    ''' SOAP 1.2 text in UTF-8 over HTTPS with a required client certificate. At most 65536 bytes
    ''' (64 KB) may be received.
    ''' </summary>
    Private Function CreateDefaultBinding() As CustomBinding
        Dim textEncoding As New TextMessageEncodingBindingElement()
        textEncoding.MessageVersion = MessageVersion.Soap12
        textEncoding.WriteEncoding = Encoding.UTF8
        Dim transport As New HttpsTransportBindingElement()
        transport.RequireClientCertificate = True
        transport.MaxReceivedMessageSize = 65536
        Dim binding As New CustomBinding()
        binding.Elements.Add(textEncoding)
        binding.Elements.Add(transport)
        Return binding
    End Function

    ''' <summary>
    ''' The same binding as the default one, with received size, buffer and buffer pool each raised
    ''' to 10485760 bytes (10 × 1048576, 10 MB).
    ''' </summary>
    Private Function CreateExtendedBinding() As CustomBinding
        Dim textEncoding As New TextMessageEncodingBindingElement()
        textEncoding.MessageVersion = MessageVersion.Soap12
        textEncoding.WriteEncoding = Encoding.UTF8
        Dim transport As New HttpsTransportBindingElement()
        transport.RequireClientCertificate = True
        transport.MaxReceivedMessageSize = 10485760
        transport.MaxBufferSize = 10485760
        transport.MaxBufferPoolSize = 10485760
        Dim binding As New CustomBinding()
        binding.Elements.Add(textEncoding)
        binding.Elements.Add(transport)
        Return binding
    End Function

    ''' <summary>
    ''' The first attempt uses the 64 KB binding. Errors that IsQuotaError does not recognise are
    ''' rethrown with their stack intact. A recognised one falls through to a single retry with the
    ''' 10 MB binding, whose errors reach the caller.
    ''' </summary>
    Private Function TryOphalenLijstBerichten(request As svcBerichtuitwisselingPull.OphalenLijstBerichtenRequest, certValue As X509Certificate2, url As String) As svcBerichtuitwisselingPull.OphalenLijstBerichtenResponse
        Dim endpoint As New EndpointAddress(url)
        Try
            Dim client As New svcBerichtuitwisselingPull.BerichtuitwisselingPullServiceClient(CreateDefaultBinding(), endpoint)
            client.ClientCredentials.ClientCertificate.SetCertificate(StoreLocation.CurrentUser, StoreName.My, X509FindType.FindByThumbprint, certValue.GetCertHashString())
            Return client.OphalenLijstBerichten(request)
        Catch ex As Exception
            If Not IsQuotaError(ex) Then
                Throw
            End If
        End Try
        Dim extendedClient As New svcBerichtuitwisselingPull.BerichtuitwisselingPullServiceClient(CreateExtendedBinding(), endpoint)
        extendedClient.ClientCredentials.ClientCertificate.SetCertificate(StoreLocation.CurrentUser, StoreName.My, X509FindType.FindByThumbprint, certValue.GetCertHashString())
        ' Only the retry path changes the status icon and adds "verhoogde binding gebruiken..." to
        ' the existing text.
        imgStatusbar_CurrentStatus.Source = New BitmapImage(New Uri("Images/checks_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))
        ' If(…, "") turns empty label content into "", so the concatenation works when nothing was
        ' shown yet.
        Dim strStatus As String = CStr(If(lblStatusBarAccesstext.Content, ""))
        lblStatusBarAccesstext.Content = strStatus & " verhoogde binding gebruiken..."
        Return extendedClient.OphalenLijstBerichten(request)
    End Function

#End Region   ' Subs/functions

End Class   ' Class MainWindow
