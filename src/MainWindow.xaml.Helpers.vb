' Helpers for the main window. One maps a list index to a Word table format. One ends a WPF
' dispatcher frame. One strips a name down to text usable as a file name. One reads a version
' number from an OLE DB database when a registry key is present. Others format a file's size and
' pull a declaration number out of a file name. The longest one searches the current user's
' certificate store, trying issuer generations G4, G3 and G2 in turn. The functions share state
' only through class fields: the connection string, the application title, the IsProduction and
' ForceDorviren_CertificaatID switches and the fields the version and certificate lookups write.
' Errors are reported to the user in message boxes rather than thrown to the caller.
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Compression
Imports System.Net.Http
Imports System.Net.Security
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Office.Interop.Word
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Threading
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Zip
Partial Public Class MainWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Maps a list index 0 to 13 to a WdTableFormat, e.g. index 4 gives wdTableFormatClassic4 and
    ''' index 13 wdTableFormatWeb1. Any other index, negatives included, gives wdTableFormatColumns5,
    ''' the same as index 6.
    ''' </summary>
    Private Function ConvertIndex2TabelFormat(iTableFormat As Integer) As WdTableFormat
        ' The result starts as wdTableFormatNone. The Select then reuses the Integer parameter to
        ' hold the chosen enum value, and that value is cast back to WdTableFormat after the
        ' Select.
        Dim oTableFormat As WdTableFormat
        oTableFormat = WdTableFormat.wdTableFormatNone
        Try
            Select Case iTableFormat
                Case Is = 0
                    ' Index 0 stays wdTableFormatNone, the same as the initial default.
                    iTableFormat = WdTableFormat.wdTableFormatNone
                Case Is = 1
                    iTableFormat = WdTableFormat.wdTableFormatSimple2
                Case Is = 2
                    iTableFormat = WdTableFormat.wdTableFormatSimple3
                Case Is = 3
                    iTableFormat = WdTableFormat.wdTableFormatClassic1
                Case Is = 4
                    iTableFormat = WdTableFormat.wdTableFormatClassic4
                Case Is = 5
                    iTableFormat = WdTableFormat.wdTableFormatColumns3
                Case Is = 6
                    iTableFormat = WdTableFormat.wdTableFormatColumns5
                Case Is = 7
                    iTableFormat = WdTableFormat.wdTableFormatGrid1
                Case Is = 8
                    iTableFormat = WdTableFormat.wdTableFormatGrid3
                Case Is = 9
                    iTableFormat = WdTableFormat.wdTableFormatGrid8
                Case Is = 10
                    iTableFormat = WdTableFormat.wdTableFormatContemporary
                Case Is = 11
                    iTableFormat = WdTableFormat.wdTableFormatElegant
                Case Is = 12
                    iTableFormat = WdTableFormat.wdTableFormatProfessional
                Case Is = 13
                    iTableFormat = WdTableFormat.wdTableFormatWeb1
                Case Else
                    iTableFormat = WdTableFormat.wdTableFormatColumns5
            End Select
            oTableFormat = CType(iTableFormat, WdTableFormat)
        Catch ex As Exception
            MessageBox.Show("ConvertIndex2TabelFormat fout " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
        End Try

        Return oTableFormat
    End Function

    ''' <summary>
    ''' The Object-in, Object-out signature matches DispatcherOperationCallback. Setting Continue to
    ''' False makes the Dispatcher.PushFrame call running this frame return once the callback has
    ''' run. If the argument is not a DispatcherFrame, the exception is swallowed and Nothing is
    ''' returned anyway.
    ''' </summary>
    Public Function ExitFrame(f As Object) As Object
        Try
            CType(f, DispatcherFrame).[Continue] = False
            Return Nothing
        Catch
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Turns arbitrary text into a usable file name. Each character in the Select list is blanked
    ''' to a space, runs of spaces are collapsed, the text is cut to 245 characters and then
    ''' trimmed. No character is ever removed outright before the collapse, so positions stay stable
    ''' during the scan.
    ''' </summary>
    Private Function FilteredFileName(strFileName As String) As String
        Dim sNewFileName As String = strFileName

        ' The Mid statement overwrites one character in place and never changes the length, so the
        ' loop bound, computed once from the starting length, stays correct.
        For iCnt = 1 To Len(sNewFileName)
            Dim strTemp = Mid(sNewFileName, iCnt, 1)
            Select Case strTemp
                Case Is = "\" : Mid(sNewFileName, iCnt, 1) = " "
                Case Is = "/" : Mid(sNewFileName, iCnt, 1) = " "
                Case Is = ":" : Mid(sNewFileName, iCnt, 1) = " "
                Case Is = "*" : Mid(sNewFileName, iCnt, 1) = " "
                Case Is = "?" : Mid(sNewFileName, iCnt, 1) = " "
                Case Is = "<" : Mid(sNewFileName, iCnt, 1) = " "
                Case Is = ">" : Mid(sNewFileName, iCnt, 1) = " "
                Case Is = "|" : Mid(sNewFileName, iCnt, 1) = " "
                Case Is = "'" : Mid(sNewFileName, iCnt, 1) = " "
                ' Dots are blanked as well, so "report.v2.pdf" becomes "report v2 pdf". Any
                ' extension must be appended by the caller after filtering.
                Case Is = "." : Mid(sNewFileName, iCnt, 1) = " " 'extension
                Case Is = """" : Mid(sNewFileName, iCnt, 1) = " "
                Case Is = "(" : Mid(sNewFileName, iCnt, 1) = " "
                Case Is = ")" : Mid(sNewFileName, iCnt, 1) = " "
                Case Is = "&" : Mid(sNewFileName, iCnt, 1) = " "
            End Select
        Next
        'replace multiple spaces with a single space
        sNewFileName = Replace(sNewFileName, "    ", " ")
        ' Each Replace is a single left-to-right pass, so runs shrink in stages. For example, six
        ' spaces become three after the first four-space pass, then one after the three-space
        ' pass.
        sNewFileName = Replace(sNewFileName, "    ", " ")
        sNewFileName = Replace(sNewFileName, "   ", " ")
        sNewFileName = Replace(sNewFileName, "  ", " ")
        'Shorten to max 245 characters
        If sNewFileName.Length > 245 Then sNewFileName = sNewFileName.Substring(0, 245)
        ' Truncation happens before Trim, so the result can be shorter than 245 characters. Trim
        ' also drops spaces made from blanked edge characters: "(draft)" becomes " draft " and is
        ' returned as "draft".
        Return sNewFileName.Trim
    End Function

    ''' <summary>
    ''' Returns 0 when the MeldaVik registry key or its Exe_Directory value is missing, when the
    ''' query returns no row, or on any error, because the Finally always returns the field.
    ''' </summary>
    Private Function GetCurrentVersionMeldaVik() As Integer
        ' The field is reset on each call, so a value left from an earlier call cannot leak into
        ' the result when this call finds nothing or fails.
        m_iCurrentVersionMeldaVik = 0
        Try
            ' The registry key and its Exe_Directory value only gate the lookup. Their content is
            ' never read, and the database is reached through m_strConnection instead.
            If My.Computer.Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\MeldaVik\Startup") IsNot Nothing Then
                If My.Computer.Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\MeldaVik\Startup").GetValue("Exe_Directory") IsNot Nothing Then
                    ' The version is stored as the Description_Dutch text of the TariffPrivate row
                    ' whose ID is 0, not in a dedicated column.
                    Dim strSQL = "SELECT "
                    strSQL += "Description_Dutch "
                    strSQL += "FROM TariffPrivate "
                    strSQL += "WHERE TariffPrivate_ID = 0"
                    Dim strConn As String = m_strConnection
                    Using cn As New OleDbConnection(strConn)
                        cn.Open()
                        Dim cmd As New OleDbCommand(strSQL, cn)
                        ' The adapter fills the table through its own connection built from the
                        ' same connection string, independent of cn.
                        Dim da As New OleDbDataAdapter(strSQL, strConn)
                        Dim dt As New DataTable
                        da.Fill(dt)
                        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                            ' Val reads only the leading number of the text, so "25 build" gives
                            ' 25. Text that does not start with a number gives 0.
                            m_iCurrentVersionMeldaVik = Val(dt.Rows(0).Item(0).ToString)
                        End If
                        cn.Close()
                    End Using
                End If
            End If
        Catch ex As OleDbException
            ' A database error shows just its message. Any other error goes through MsgBox titled
            ' "MeldaVik". In both cases the Finally still returns the field's current value.
            MessageBox.Show(ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
        Catch ex As Exception
            MsgBox("GetCurrentVersionMeldaVik fout:" & Environment.NewLine & Environment.NewLine & ex.Message, MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Information, "MeldaVik")
        Finally
            ' Assigning the function name in Finally sets the return value on every path,
            ' including after a caught exception. The caller therefore gets 0 unless the row was
            ' read successfully.
            GetCurrentVersionMeldaVik = m_iCurrentVersionMeldaVik
        End Try
    End Function
    ''' <summary>
    ''' Returns the size of the given file as text with its unit
    ''' </summary>
    Private Function GetFileSizeAsString(TheFile As String) As String
        ' An empty path returns "" without touching the disk, and a path that does not exist also
        ' returns "".
        If TheFile.Length = 0 Then Return ""
        If Not File.Exists(TheFile) Then Return ""
        ' FileInfo.Length is a non-negative Long, so storing it in a ULong cannot fail for a real
        ' file.
        Dim bytLength As ULong = My.Computer.FileSystem.GetFileInfo(TheFile).Length
        Try
            ' Units step by powers of 1024, and each value is shown with two decimals in the
            ' current culture's number format. For example, 1536 bytes falls in the KB range: 1536
            ' / 1024 = 1.5, shown as "1.50 KB".
            Select Case bytLength
                Case Is >= 1099511627776
                    Return FormatNumber(bytLength / 1099511627776, 2) & " TB" 'TB
                Case 1073741824 To 1099511627775
                    Return FormatNumber(bytLength / 1073741824, 2) & " GB" 'GB
                Case 1048576 To 1073741823
                    Return FormatNumber(bytLength / 1048576, 2) & " MB" 'MB
                Case 1024 To 1048575
                    Return FormatNumber(bytLength / 1024, 2) & " KB" 'KB
                Case 0 To 1023
                    Return FormatNumber(CDbl(bytLength), 2) & " bytes" 'bytes
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Extracts the declaration number that follows "decl" in a file name. It returns it as text,
    ''' or "0" when there is no marker or no number can be read.
    ''' </summary>
    Private Function GetDeclaratie_ID_MeldaVik_As_String(sSafeFileName As String) As String
        Dim iPos As Integer
        Dim theDecl_ID As String = String.Empty
        'Decl20006662_35.pdf
        iPos = InStr(sSafeFileName, "decl", vbBinaryCompare)
        If iPos Then
            ' InStr is 1-based, so the text after "decl" starts at index iPos + 3.
            theDecl_ID = sSafeFileName.Substring(iPos + 3)
            iPos = InStr(theDecl_ID, "_", vbBinaryCompare)
            If iPos > 0 Then
                theDecl_ID = theDecl_ID.Substring(0, iPos - 1)
            Else
                ' Without an underscore, the number ends at the first space: "decl123 copy.pdf"
                ' gives "123".
                iPos = InStr(theDecl_ID, " ", vbBinaryCompare)
                If iPos > 0 Then
                    theDecl_ID = theDecl_ID.Substring(0, iPos - 1).Trim
                Else
                    ' With neither separator, Val takes the leading number of the remainder and
                    ' the Double is converted back to text. "decl42.pdf" gives "42", and a
                    ' remainder with no leading digit gives "0".
                    theDecl_ID = Val(theDecl_ID.Substring(0))
                End If
            End If
        Else
            ' "0" is also what Val produces for a remainder without digits, so the caller cannot
            ' tell a missing marker from an unreadable number.
            theDecl_ID = "0"
        End If
        Return theDecl_ID
    End Function
    ''' <summary>
    ''' Returns the raw byte count as a Double. It returns 0 for an empty path or a missing file, so
    ''' those cases look the same as an empty file.
    ''' </summary>
    Private Function GetFileSizeAsDouble(TheFile As String) As Double
        If TheFile.Length = 0 Then Return 0
        If Not File.Exists(TheFile) Then Return 0
        Dim bytLength As ULong = My.Computer.FileSystem.GetFileInfo(TheFile).Length
        Return bytLength
    End Function
    ''' <summary>
    ''' Searches the current user's personal store for a DORVIREN system certificate and records its
    ''' subject, expiry and composed ID in the class fields.
    ''' </summary>
    Private Function GetSecurityCertificate_Dorviren(bMsgbox As Boolean) As X509Certificate2
        Dim oPersonalCert As X509Certificate2 = Nothing
        ' The store is opened read-only before the Try, and the Finally closes it on every path
        ' through the Try.
        Dim store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadOnly)
        Try
            ' Cleared first, so an empty value after the call means no certificate was accepted.
            ' m_strDorviren_CertificaatID is only overwritten when a certificate is accepted.
            m_strSecurityCertificate_Dorviren = ""
            Dim bFound = False
            Dim certs As X509Certificate2Collection
            Dim n As Integer = 0
            Dim strDorviren_CertificaatID As String = String.Empty
            ' IsProduction picks the production or test issuer name for each generation. Passing
            ' True to Find restricts the result to certificates that pass validation.
            If IsProduction = True Then
                certs = store.Certificates.Find(X509FindType.FindByIssuerName, "DORVIREN - G4", True)
            Else
                certs = store.Certificates.Find(X509FindType.FindByIssuerName, "DORVIREN TEST - G4", True)
            End If
            If certs.Count > 0 Then
                ' oPersonalCert is declared outside the loop. After Exit For it still holds the
                ' accepted certificate, which is what the function returns. If no certificate is
                ' accepted it holds the last one visited, which is why it is cleared before
                ' returning.
                For Each oPersonalCert In certs
                    If oPersonalCert.HasPrivateKey Then
                        If oPersonalCert.Subject.ToString.ToUpper.IndexOf("O=") > -1 Then
                            ' The ID starts as the upper-cased O= part up to the next comma. For a
                            ' subject containing "O=DORVIREN X, C=NL" it is "O=DORVIREN X".
                            strDorviren_CertificaatID = oPersonalCert.Subject.ToString.ToUpper.Substring(oPersonalCert.Subject.ToString.ToUpper.IndexOf("O="))
                            n = strDorviren_CertificaatID.IndexOf(",")
                            If n > -1 Then
                                strDorviren_CertificaatID = strDorviren_CertificaatID.Substring(0, n)
                            End If
                            ' The CN part is taken from the upper-cased subject. A subject with
                            ' "O=" but no "CN=" makes Substring throw, which ends up in the Catch
                            ' below and returns Nothing.
                            Dim strTemp As String = oPersonalCert.Subject.ToString.ToUpper.Substring(oPersonalCert.Subject.ToString.ToUpper.IndexOf("CN="))
                            n = strTemp.IndexOf(",")
                            If n > -1 Then
                                ' n - 3 > 0 means the CN value between "CN=" and the comma is not
                                ' empty. An empty CN rejects the certificate.
                                If n - 3 > 0 Then
                                    strTemp = strTemp.Substring(3, n - 3)
                                    ' A CN value of 14 characters or fewer falls through to the
                                    ' old-style check. That check accepts only a CN equal to
                                    ' "DORVIREN - G4", which works because the subject was
                                    ' upper-cased first.
                                    If Len(strTemp) > 14 Then
                                        ' Only the first 14 characters count. A CN of
                                        ' "12345678901234567" becomes "12345678901234", which is
                                        ' numeric, so the ID becomes the O= part plus " -
                                        ' systeemcertificaat [vertrouwd - G4] 12345678901234
                                        ' geldig tot" followed by the expiry date.
                                        strTemp = strTemp.Substring(0, 14)
                                        If IsNumeric(strTemp) Then
                                            strDorviren_CertificaatID += " - systeemcertificaat [vertrouwd - G4] "
                                            strDorviren_CertificaatID += strTemp
                                            strDorviren_CertificaatID += " geldig tot " & oPersonalCert.NotAfter.ToLongDateString()
                                        Else
                                            strDorviren_CertificaatID = ""
                                        End If
                                    ElseIf strTemp = "DORVIREN - G4" Then
                                        strDorviren_CertificaatID += " - systeemcertificaat [vertrouwd oude versie - G4] "
                                        strDorviren_CertificaatID += strTemp
                                        strDorviren_CertificaatID += " geldig tot " & oPersonalCert.NotAfter.ToLongDateString()
                                    Else
                                        strDorviren_CertificaatID = ""
                                    End If
                                Else
                                    strDorviren_CertificaatID = ""
                                End If
                            Else
                                ' Without a comma, CN is the last part of the subject, and its
                                ' value is read up to the first hyphen instead.
                                ' "CN=12345678901234-ABC" gives "12345678901234". If the hyphen
                                ' directly follows "CN=", the ID keeps the bare O= value
                                ' unchanged.
                                n = strTemp.IndexOf("-")
                                If n > -1 Then
                                    If n - 3 > 0 Then
                                        strTemp = strTemp.Substring(3, n - 3)
                                        If Len(strTemp) > 14 Then strTemp = strTemp.Substring(0, 14)
                                        If IsNumeric(strTemp) Then
                                            strDorviren_CertificaatID += " - systeemcertificaat [vertrouwd - G4] "
                                            strDorviren_CertificaatID += strTemp
                                            strDorviren_CertificaatID += " geldig tot " & oPersonalCert.NotAfter.ToLongDateString()
                                        Else
                                            strDorviren_CertificaatID = ""
                                        End If
                                    End If
                                Else
                                    strDorviren_CertificaatID = ""
                                End If
                            End If
                            ' A candidate counts only if "DORVIREN" occurs in the composed ID. That
                            ' text comes from the upper-cased O= value, or on the old-style branch
                            ' from the CN itself. Any branch that cleared the ID rejects the
                            ' certificate.
                            If strDorviren_CertificaatID.IndexOf("DORVIREN") > -1 Then
                                If ForceDorviren_CertificaatID Then
                                    ' With ForceDorviren_CertificaatID set, a certificate is
                                    ' accepted only if its composed ID equals the one stored from
                                    ' an earlier accepted certificate, or if none is stored yet.
                                    ' For G4 and G3 the ID includes the expiry date in the current
                                    ' culture's long date format. A renewed certificate or a
                                    ' different user locale therefore gives a different ID.
                                    If m_strDorviren_CertificaatID = strDorviren_CertificaatID Or m_strDorviren_CertificaatID = "" Then
                                        bFound = True
                                    End If
                                Else
                                    bFound = True
                                End If
                                ' The accepted subject plus its expiry date goes to
                                ' m_strSecurityCertificate_Dorviren for display. The composed ID
                                ' is kept for later forced matching, and Exit For makes the first
                                ' accepted certificate win.
                                If bFound Then
                                    m_strSecurityCertificate_Dorviren = oPersonalCert.Subject.ToString
                                    m_strSecurityCertificate_Dorviren &= Environment.NewLine & "Expiratiedatum: " & oPersonalCert.NotAfter.ToLongDateString()
                                    m_strDorviren_CertificaatID = strDorviren_CertificaatID
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            ' The G3 pass runs only when the G4 pass accepted nothing. It parses the same way, but
            ' the labels say G3 and the old-style CN must be "DORVIREN - G3".
            If Not bFound Then
                If IsProduction = True Then
                    certs = store.Certificates.Find(X509FindType.FindByIssuerName, "DORVIREN - G3", True)
                Else
                    certs = store.Certificates.Find(X509FindType.FindByIssuerName, "DORVIREN TEST - G3", True)
                End If
                If certs.Count > 0 Then
                    For Each oPersonalCert In certs
                        If oPersonalCert.HasPrivateKey Then
                            If oPersonalCert.Subject.ToString.ToUpper.IndexOf("O=") > -1 Then
                                strDorviren_CertificaatID = oPersonalCert.Subject.ToString.ToUpper.Substring(oPersonalCert.Subject.ToString.ToUpper.IndexOf("O="))
                                n = strDorviren_CertificaatID.IndexOf(",")
                                If n > -1 Then strDorviren_CertificaatID = strDorviren_CertificaatID.Substring(0, n)
                                Dim strTemp As String = oPersonalCert.Subject.ToString.ToUpper.Substring(oPersonalCert.Subject.ToString.ToUpper.IndexOf("CN="))
                                n = strTemp.IndexOf(",")
                                If n > -1 Then
                                    If n - 3 > 0 Then
                                        strTemp = strTemp.Substring(3, n - 3)
                                        If Len(strTemp) > 14 Then
                                            strTemp = strTemp.Substring(0, 14)
                                            If IsNumeric(strTemp) Then
                                                strDorviren_CertificaatID += " - systeemcertificaat [vertrouwd - G3] "
                                                strDorviren_CertificaatID += strTemp
                                                strDorviren_CertificaatID += " geldig tot " & oPersonalCert.NotAfter.ToLongDateString()
                                            Else
                                                strDorviren_CertificaatID = ""
                                            End If
                                        ElseIf strTemp = "DORVIREN - G3" Then
                                            strDorviren_CertificaatID += " - systeemcertificaat [vertrouwd oude versie - G3] "
                                            strDorviren_CertificaatID += strTemp
                                            strDorviren_CertificaatID += " geldig tot " & oPersonalCert.NotAfter.ToLongDateString()
                                        Else
                                            strDorviren_CertificaatID = ""
                                        End If
                                    Else
                                        strDorviren_CertificaatID = ""
                                    End If
                                Else
                                    n = strTemp.IndexOf("-")
                                    If n > -1 Then
                                        If n - 3 > 0 Then
                                            strTemp = strTemp.Substring(3, n - 3)
                                            If Len(strTemp) > 14 Then strTemp = strTemp.Substring(0, 14)
                                            If IsNumeric(strTemp) Then
                                                strDorviren_CertificaatID += " - systeemcertificaat [vertrouwd - G3] "
                                                strDorviren_CertificaatID += strTemp
                                                strDorviren_CertificaatID += " geldig tot " & oPersonalCert.NotAfter.ToLongDateString()
                                            Else
                                                strDorviren_CertificaatID = ""
                                            End If
                                        End If
                                    Else
                                        strDorviren_CertificaatID = ""
                                    End If
                                End If
                                If strDorviren_CertificaatID.IndexOf("DORVIREN") > -1 Then
                                    If ForceDorviren_CertificaatID Then
                                        If m_strDorviren_CertificaatID = strDorviren_CertificaatID Or m_strDorviren_CertificaatID = "" Then
                                            bFound = True
                                        End If
                                    Else
                                        bFound = True
                                    End If
                                    If bFound Then
                                        m_strSecurityCertificate_Dorviren = oPersonalCert.Subject.ToString
                                        m_strSecurityCertificate_Dorviren &= Environment.NewLine & "Expiratiedatum: " & oPersonalCert.NotAfter.ToLongDateString()
                                        m_strDorviren_CertificaatID = strDorviren_CertificaatID
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            ' This pass runs only when the G3 search above also ran, so certs always holds the G3
            ' result here. It walks that collection again with the same G3 labels and the same
            ' acceptance rules.
            If Not bFound Then
                If certs.Count > 0 Then
                    For Each oPersonalCert In certs
                        If oPersonalCert.HasPrivateKey Then
                            If oPersonalCert.Subject.ToString.ToUpper.IndexOf("O=") > -1 Then
                                strDorviren_CertificaatID = oPersonalCert.Subject.ToString.ToUpper.Substring(oPersonalCert.Subject.ToString.ToUpper.IndexOf("O="))
                                n = strDorviren_CertificaatID.IndexOf(",")
                                If n > -1 Then strDorviren_CertificaatID = strDorviren_CertificaatID.Substring(0, n)
                                Dim strTemp As String = oPersonalCert.Subject.ToString.ToUpper.Substring(oPersonalCert.Subject.ToString.ToUpper.IndexOf("CN="))
                                n = strTemp.IndexOf(",")
                                If n > -1 Then
                                    If n - 3 > 0 Then
                                        strTemp = strTemp.Substring(3, n - 3)
                                        If Len(strTemp) > 14 Then
                                            strTemp = strTemp.Substring(0, 14)
                                            If IsNumeric(strTemp) Then
                                                strDorviren_CertificaatID += " - systeemcertificaat [vertrouwd - G3] "
                                                strDorviren_CertificaatID += strTemp
                                                strDorviren_CertificaatID += " geldig tot " & oPersonalCert.NotAfter.ToLongDateString()
                                            Else
                                                strDorviren_CertificaatID = ""
                                            End If
                                        ElseIf strTemp = "DORVIREN - G3" Then
                                            strDorviren_CertificaatID += " - systeemcertificaat [vertrouwd oude versie - G3] "
                                            strDorviren_CertificaatID += strTemp
                                            strDorviren_CertificaatID += " geldig tot " & oPersonalCert.NotAfter.ToLongDateString()
                                        Else
                                            strDorviren_CertificaatID = ""
                                        End If
                                    Else
                                        strDorviren_CertificaatID = ""
                                    End If
                                Else
                                    n = strTemp.IndexOf("-")
                                    If n > -1 Then
                                        If n - 3 > 0 Then
                                            strTemp = strTemp.Substring(3, n - 3)
                                            If Len(strTemp) > 14 Then strTemp = strTemp.Substring(0, 14)
                                            If IsNumeric(strTemp) Then
                                                strDorviren_CertificaatID += " - systeemcertificaat [vertrouwd - G3] "
                                                strDorviren_CertificaatID += strTemp
                                                strDorviren_CertificaatID += " geldig tot " & oPersonalCert.NotAfter.ToLongDateString()
                                            Else
                                                strDorviren_CertificaatID = ""
                                            End If
                                        End If
                                    Else
                                        strDorviren_CertificaatID = ""
                                    End If
                                End If
                                If strDorviren_CertificaatID.IndexOf("DORVIREN") > -1 Then
                                    If ForceDorviren_CertificaatID Then
                                        If m_strDorviren_CertificaatID = strDorviren_CertificaatID Or m_strDorviren_CertificaatID = "" Then
                                            bFound = True
                                        End If
                                    Else
                                        bFound = True
                                    End If
                                    If bFound Then
                                        m_strSecurityCertificate_Dorviren = oPersonalCert.Subject.ToString
                                        m_strSecurityCertificate_Dorviren &= Environment.NewLine & "Expiratiedatum: " & oPersonalCert.NotAfter.ToLongDateString()
                                        m_strDorviren_CertificaatID = strDorviren_CertificaatID
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            ' The G2 pass is the last fallback. It uses the same subject parsing but composes
            ' shorter IDs.
            If Not bFound Then
                If IsProduction = True Then
                    certs = store.Certificates.Find(X509FindType.FindByIssuerName, "DORVIREN - G2", True)
                Else
                    certs = store.Certificates.Find(X509FindType.FindByIssuerName, "DORVIREN TEST - G2", True)
                End If
                If certs.Count > 0 Then
                    For Each oPersonalCert In certs
                        If oPersonalCert.HasPrivateKey Then
                            If oPersonalCert.Subject.ToString.ToUpper.IndexOf("O=") > -1 Then
                                strDorviren_CertificaatID = oPersonalCert.Subject.ToString.ToUpper.Substring(oPersonalCert.Subject.ToString.ToUpper.IndexOf("O="))
                                n = strDorviren_CertificaatID.IndexOf(",")
                                If n > -1 Then strDorviren_CertificaatID = strDorviren_CertificaatID.Substring(0, n)
                                Dim strTemp As String = oPersonalCert.Subject.ToString.ToUpper.Substring(oPersonalCert.Subject.ToString.ToUpper.IndexOf("CN="))
                                n = strTemp.IndexOf(",")
                                If n > -1 Then
                                    If n - 3 > 0 Then
                                        strTemp = strTemp.Substring(3, n - 3)
                                        If Len(strTemp) > 14 Then
                                            strTemp = strTemp.Substring(0, 14)
                                            If IsNumeric(strTemp) Then
                                                ' Unlike the G4 and G3 passes, the G2 label carries
                                                ' neither the CN number nor the expiry date. A CN of
                                                ' 14 characters or fewer that is not "DORVIREN - G2"
                                                ' keeps the bare O= value.
                                                strDorviren_CertificaatID += " - systeemcertificaat [vertrouwd - G2]"
                                            Else
                                                strDorviren_CertificaatID = ""
                                            End If
                                        ElseIf strTemp = "DORVIREN - G2" Then
                                            strDorviren_CertificaatID += " - systeemcertificaat [vertrouwd oude versie - G2]"
                                        End If
                                    Else
                                        strDorviren_CertificaatID = ""
                                    End If
                                Else
                                    n = strTemp.IndexOf("-")
                                    If n > -1 Then
                                        If n - 3 > 0 Then
                                            strTemp = strTemp.Substring(3, n - 3)
                                            If Len(strTemp) > 14 Then strTemp = strTemp.Substring(0, 14)
                                            If IsNumeric(strTemp) Then
                                                strDorviren_CertificaatID += " - systeemcertificaat [vertrouwd - G2]"
                                            Else
                                                strDorviren_CertificaatID = ""
                                            End If
                                        End If
                                    Else
                                        strDorviren_CertificaatID = ""
                                    End If
                                End If
                                If strDorviren_CertificaatID.IndexOf("DORVIREN") > -1 Then
                                    If ForceDorviren_CertificaatID Then
                                        If m_strDorviren_CertificaatID = strDorviren_CertificaatID Or m_strDorviren_CertificaatID = "" Then
                                            bFound = True
                                        End If
                                    Else
                                        bFound = True
                                    End If
                                    If bFound Then
                                        m_strSecurityCertificate_Dorviren = oPersonalCert.Subject.ToString
                                        m_strSecurityCertificate_Dorviren &= Environment.NewLine & "Expiratiedatum: " & oPersonalCert.NotAfter.ToLongDateString()
                                        m_strDorviren_CertificaatID = strDorviren_CertificaatID
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            ' A certificate that every pass rejected is not returned.
            If Not bFound Then oPersonalCert = Nothing
            ' The "cannot be opened" notice appears only when the caller asks for it through
            ' bMsgbox. Either way, the function returns Nothing when no certificate was accepted.
            If Not bFound And bMsgbox Then MessageBox.Show("Het certificaat kan niet worden geopend.", m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            ' Any exception is shown whatever bMsgbox says. The function then returns Nothing, and
            ' m_strSecurityCertificate_Dorviren may already have been cleared at the start of the
            ' Try.
            MessageBox.Show("GetSecurityCertificate_Dorviren fout:" & Environment.NewLine & Environment.NewLine & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
            oPersonalCert = Nothing
        Finally
            If store IsNot Nothing Then store.Close()
        End Try
        Return oPersonalCert
    End Function
End Class
