Imports System.IO

Partial Public Class MainWindow
    Inherits Window

#Region "Retourinformatie"

    ''' <summary>
    ''' The columns of a return-information table, as NaarWord reads them by position: 0 the record
    ''' kind, 1-3 the return codes, 4-8 and 29 fields of the first record (01), 9-23 fields of the
    ''' records in between (02 insured, 04 treatment, 98 comment), 24-28 fields of the last record (99).
    ''' </summary>
    Private Shared ReadOnly m_arrRetourKolommen As String() = {
        "Recordtype", "Retourcode 1", "Retourcode 2", "Retourcode 3",
        "Factuurnummer", "Zorgverlenerscode", "Praktijkcode", "Begindatum declaratieperiode", "Einddatum declaratieperiode",
        "Identificatie detailrecord", "Burgerservicenummer", "UZOVI-nummer", "Verzekerdennummer", "Naam of omschrijving",
        "Datum prestatie", "Prestatiecodelijst", "Prestatiecode", "Aantal", "Element",
        "Tarief", "Berekend bedrag", "Declaratiebedrag", "BTW", "Toegekend bedrag",
        "Aantal verzekerdenrecords", "Aantal prestatierecords", "Aantal commentaarrecords", "Totaal ingediend bedrag", "Totaal toegekend bedrag",
        "Dagtekening factuur"}

    ''' <summary>
    ''' Where each record kind of a return file keeps its fields: per field the column, the
    ''' 1-based start position and the length. Every record ends with its three return codes of four
    ''' characters each. The text of a 98 record stands in column 14, not 13: NaarWord writes column
    ''' 13 only for 02 and 04 rows, and keeps column 14 in the merged cell of a 98 row.
    ''' </summary>
    Private Shared ReadOnly m_dicRetourRecordIndeling As New Dictionary(Of String, Integer()()) From {
        {"01", {New Integer() {4, 81, 12}, New Integer() {5, 39, 8}, New Integer() {6, 47, 8}, New Integer() {7, 65, 8}, New Integer() {8, 73, 8}, New Integer() {29, 93, 8}}},
        {"02", {New Integer() {9, 3, 12}, New Integer() {10, 15, 9}, New Integer() {11, 24, 4}, New Integer() {12, 28, 15}, New Integer() {13, 64, 25}}},
        {"04", {New Integer() {9, 3, 12}, New Integer() {10, 15, 9}, New Integer() {11, 24, 4}, New Integer() {12, 28, 15}, New Integer() {13, 43, 20},
                New Integer() {14, 63, 8}, New Integer() {15, 71, 3}, New Integer() {16, 74, 6}, New Integer() {17, 80, 4}, New Integer() {18, 84, 3},
                New Integer() {19, 87, 8}, New Integer() {20, 95, 8}, New Integer() {21, 103, 8}, New Integer() {22, 111, 4}, New Integer() {23, 115, 8}}},
        {"98", {New Integer() {9, 3, 12}, New Integer() {14, 19, 140}}},
        {"99", {New Integer() {24, 3, 6}, New Integer() {25, 15, 7}, New Integer() {26, 22, 6}, New Integer() {27, 35, 11}, New Integer() {28, 47, 11}}}}

    ''' <summary>
    ''' Moves a downloaded answer (.txt or .xml) into the working folder (into Archief\ when the sent
    ''' claim lies there and not in Verzonden\) as a .ret file named
    ''' "&lt;id&gt; - &lt;status&gt; - &lt;answer&gt; - &lt;Dorviren part of the sent claim's name&gt;.ret", where the lists
    ''' and the return-information view find it by the Dorviren id ("*&lt;id&gt;*.ret"). On return
    ''' strFileName_Verzonden holds the name of the .ret file, and strFileName_Rename the answer's
    ''' message: its first line that names Dorviren, else the name of the .ret file. Returns False
    ''' when the move fails.
    ''' </summary>
    Private Function Dorviren_RenameFile(strFileName As String, strDeclaratieID As String, strStatus As String, ByRef strFileName_Verzonden As String, ByRef strFileName_Rename As String) As Boolean
        Try
            Dim strVerzonden As String = Path.GetFileNameWithoutExtension(If(strFileName_Verzonden, ""))
            Dim iPos As Integer = InStr(strVerzonden, "Dorviren")
            Dim strNieuweNaam As String = String.Join(" - ", New String() {strDeclaratieID, strStatus, Path.GetFileNameWithoutExtension(strFileName), If(iPos > 0, strVerzonden.Substring(iPos - 1), "")}.Where(Function(s) Not String.IsNullOrWhiteSpace(s)))
            strNieuweNaam = FilteredFileName(strNieuweNaam) & ".ret"
            ' The .ret of a claim that lies in the archive goes with it, as NaarArchief does.
            Dim strMap As String = If(Not File.Exists(m_strCurrentPath & "Verzonden\" & strFileName_Verzonden) AndAlso File.Exists(m_strCurrentPath & "Archief\" & strFileName_Verzonden), m_strCurrentPath & "Archief\", m_strCurrentPath)

            If Dir(strMap & strNieuweNaam) <> "" Then File.Delete(strMap & strNieuweNaam)
            File.Move(strFileName, strMap & strNieuweNaam)

            strFileName_Verzonden = strNieuweNaam
            strFileName_Rename = If(File.ReadLines(strMap & strNieuweNaam).FirstOrDefault(Function(r) InStr(r, "Dorviren") > 0), strNieuweNaam).Trim
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads one .ret file into the return-information view of its tab: Archief for a file in the
    ''' Archief folder, else Actueel. An XML answer goes to the _XML grid; a file of records goes to
    ''' the record grid and, one row per record in the columns of m_arrRetourKolommen, to
    ''' DataSetRetourInformatie_* for the Word export, whose button it enables. The text block names
    ''' the file; the callers add the PDF and extra files after it.
    ''' </summary>
    Private Sub Dorviren_FillDatagridVerzondenDeclaraties_RetourInformatie(strFileName As String)
        Dim bArchief As Boolean = strFileName.StartsWith(m_strCurrentPath & "Archief\", StringComparison.OrdinalIgnoreCase)
        Dim txtRetourInformatie As TextBlock = If(bArchief, txtVerzondenDeclaraties_RetourInformatie_Archief, txtVerzondenDeclaraties_RetourInformatie_Actueel)
        Dim datagridRecords As DataGrid = If(bArchief, datagridVerzondenDeclaraties_RetourInformatie_Archief, datagridVerzondenDeclaraties_RetourInformatie_Actueel)
        Dim datagridXML As DataGrid = If(bArchief, DatagridVerzondenDeclaraties_RetourInformatie_Archief_XML, DatagridVerzondenDeclaraties_RetourInformatie_Actueel_XML)
        Try
            Dim objDataSet As New DataSet
            If If(File.ReadLines(strFileName).FirstOrDefault(Function(r) r.Trim <> ""), "").TrimStart.StartsWith("<") Then
                objDataSet.ReadXml(strFileName)
                datagridXML.DataContext = objDataSet.Tables(0)
                datagridXML.Visibility = Visibility.Visible
                datagridRecords.Visibility = Visibility.Collapsed
            Else
                Dim dt As New DataTable("RetourInformatie")
                For Each strKolom As String In m_arrRetourKolommen
                    dt.Columns.Add(strKolom, GetType(String))
                Next
                For Each strRecord As String In File.ReadAllLines(strFileName, System.Text.Encoding.Default)
                    If strRecord.Trim = "" Then Continue For
                    Dim strKenmerk As String = Mid(strRecord, 1, 2)
                    Dim row As DataRow = dt.NewRow
                    row(0) = strKenmerk
                    ' The three return codes close every record.
                    If strRecord.Length >= 14 Then
                        For i As Integer = 1 To 3
                            row(i) = strRecord.Substring(strRecord.Length - 16 + 4 * i, 4).Trim
                        Next
                    End If
                    If m_dicRetourRecordIndeling.ContainsKey(strKenmerk) Then
                        For Each veld As Integer() In m_dicRetourRecordIndeling(strKenmerk)
                            row(veld(0)) = Mid(strRecord, veld(1), veld(2)).Trim
                        Next
                    End If
                    dt.Rows.Add(row)
                Next
                objDataSet.Tables.Add(dt)
                datagridRecords.DataContext = dt
                datagridRecords.Visibility = Visibility.Visible
                datagridXML.Visibility = Visibility.Collapsed
                If bArchief Then
                    DataSetRetourInformatie_Archief = objDataSet
                    DataTableRetourInformatie_Archief = dt
                    Tab_Archief_Group_Word_Button_Word.IsEnabled = True
                    Tab_Archief_Group_Word_Button_Word.ToolTip = "Retourinformatie in Word openen"
                Else
                    DataSetRetourInformatie_Actueel = objDataSet
                    DataTableRetourInformatie_Actueel = dt
                    Tab_Actueel_Group_Word_Button_Word.IsEnabled = True
                    Tab_Actueel_Group_Word_Button_Word.ToolTip = "Retourinformatie in Word openen"
                End If
            End If

            If txtRetourInformatie.Text = m_strGeenRetourInformatie Then
                txtRetourInformatie.Text = "Retourinformatie beschikbaar: " & Dir(strFileName)
            Else
                txtRetourInformatie.Text &= Environment.NewLine & "Retourinformatie beschikbaar: " & Dir(strFileName)
            End If
        Catch ex As Exception
            MessageBox.Show("Dorviren_FillDatagridVerzondenDeclaraties_RetourInformatie fout: " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
    End Sub

#End Region

End Class
