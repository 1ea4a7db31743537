' Exports the return-information data set for the active ribbon tab into a new A4 landscape Word
' document through Office COM interop. The archive set is used when the tab index is 2; otherwise
' the current set is used. One handler walks the rows of that set's first table in view order and
' builds the Word tables one below another. An 8-column table shows the first record. When there
' are more than two records, a 17-column table follows for every record after the first. When
' there are at least two records, a 7-column totals table follows for the last record. In each
' table, column 2 takes the page width left over after the other columns are auto-fitted. The
' handler reads shared window state (the two data sets, `m_objTableFormat` and `m_strAppTitle`)
' and reports progress in the status label.
Imports System.Windows
Imports System.Windows.Data
Imports System.Windows.Input
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Partial Public Class MainWindow
    Inherits System.Windows.Window
#Region "Declaraties voor opmaken in Word"

    ''' <summary>
    ''' Click handler for the Word export. Table 0 of the selected data set must have at least 30
    ''' columns, because column index 29 is read, and column 0 must hold a record-type code such as
    ''' "02", "04" or "98". Async Sub lets it await the progress bar before the long, synchronous
    ''' Word automation runs on the UI thread.
    ''' </summary>
    Private Async Sub NaarWord(sender As Object, e As RoutedEventArgs)

        ' Exports only when the data set behind the selected tab exists (index 2 means archive,
        ' any other index means current). Otherwise the handler does nothing and shows no message.
        If (DataSetRetourInformatie_Actueel IsNot Nothing And Ribbon.SelectedIndex <> 2) Or (DataSetRetourInformatie_Archief IsNot Nothing And Ribbon.SelectedIndex = 2) Then
            ' The wait cursor is set for the whole application, not just this window.
            System.Windows.Input.Mouse.OverrideCursor = Cursors.Wait

            ' Any failure, including COM errors from Word or a missing column index, lands in the
            ' Catch below. Finally runs on every exit, including the early Returns.
            Try

                ' `intRow` serves two purposes: it indexes data columns, and with a fixed offset
                ' it also indexes table columns. `intTeller` first holds the detail-table row
                ' count and later the current table row.
                Dim intRow As Integer = 0
                Dim intTeller As Integer = 0
                Dim intRecords As Integer = 0
                Dim tblDatatable As DataTable = Nothing

                ' maak een nieuwe collectionview, op basis van het geselecteerde document
                Dim cvsDocumentBestand As New CollectionViewSource

                ' vul de data voor de collectionview, op basis van het geselecteerde documenttype
                If Ribbon.SelectedIndex = 2 Then
                    ' Both the view and `tblDatatable` point at the same DataTable. The view
                    ' supplies the record order, and the table supplies the column names and the
                    ' row count.
                    cvsDocumentBestand.Source = DataSetRetourInformatie_Archief.Tables(0)
                    tblDatatable = DataSetRetourInformatie_Archief.Tables(0)
                Else
                    ' Same pairing as above, for the current (non-archive) data set.
                    cvsDocumentBestand.Source = DataSetRetourInformatie_Actueel.Tables(0)
                    tblDatatable = DataSetRetourInformatie_Actueel.Tables(0)
                End If

                ' With no rows, the handler returns before Word is started. Finally still sets the
                ' status to "Gereed" and hides the progress bar, which was never shown.
                If cvsDocumentBestand.View.IsEmpty Then
                    Return
                End If

                Dim doc As Document
                ' Create a new Word application 
                Dim wordApp As Word.Application
                Dim strAppversion As String

                ' `dblSpalte1Breedte` holds the usable page width in points and is shared by all
                ' three tables when sizing their column 2.
                Dim dblSpalte1Breedte As Single = 0
                Dim dblTotaleKolombreedte As Single = 0

                ' `intRecords` is taken from the DataTable, not the view, and decides which tables
                ' get built. One record gives only the first table. Two records give the first
                ' table plus totals. Three or more give all three tables.
                intRecords = tblDatatable.Rows.Count

                Dim strWordSpacer As String = String.Empty

                Dim strTekst As String = String.Empty

                ' The progress bar is awaited before the first status text is shown.
                Await WaitingProgressBar_Show()

                strTekst = "Starten met opmaken Word tabel..."
                lblStatusBarAccesstext.Content = strTekst

                ' start de WORD applicatie op
                wordApp = New Word.Application()

                ' `wordApp.Version` is a string such as "16.0". Val reads its leading number,
                ' giving 16, and anything below 9 is rejected below.
                strAppversion = wordApp.Version

                If Val(strAppversion) < 9 Then

                    strTekst = "Versie " + strAppversion + " is geen geldige WORD versie"

                    MessageBox.Show(strTekst, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.OK)

                    ' The Return leaves through Finally, so the status and progress bar are reset.
                    Return
                End If

                ' flikker scherm uit
                wordApp.ScreenUpdating = False

                ' Create a new document and store the reference 
                wordApp.Documents.Add()
                ' `ActiveDocument` is the document just added, and it is the target of all tables
                ' below.
                doc = wordApp.ActiveDocument

                'conf landscape
                With doc.PageSetup
                    ' Paper size is set before orientation, so landscape swaps the A4 sides and
                    ' gives a usable width of 841.89 points.
                    .PaperSize = WdPaperSize.wdPaperA4
                    ' gebruik 0.393700787cm als maateenheid
                    ' aangepaste margins: 1 x 0.393700787 * 72 = 28.3 punten
                    .LeftMargin = 0.393700787 * 72
                    ' 0.393700787 inch is 1 cm, so each margin is 0.393700787 × 72 = 28.35 points.
                    .TopMargin = 0.393700787 * 72
                    .RightMargin = 0.393700787 * 72
                    .BottomMargin = 0.393700787 * 72
                    ' After this line the printable width is 841.89 − 2 × 28.35 = 785.19 points,
                    ' the figure hard-coded below.
                    .Orientation = WdOrientation.wdOrientLandscape
                End With

                ' verwijder de lege ruimte rond de paragraaf
                doc.Paragraphs(doc.Paragraphs.Count).SpaceBefore = 0
                ' The new document has one empty paragraph, which is where the first table is
                ' inserted. Zero spacing keeps that table flush with the top margin.
                doc.Paragraphs(doc.Paragraphs.Count).SpaceAfter = 0

                ' bereken de beschikbare breedte
                dblSpalte1Breedte = 785.19684

                ' The width assigned just above, 785.19684, is that landscape width minus both
                ' side margins. This clamp only matters if the value is ever made negative.
                If dblSpalte1Breedte < 0 Then dblSpalte1Breedte = 0

                ' The detail table needs one header row plus one row per record from the second
                ' on. For example, 10 records give 10 rows: the header plus records 2 to 10.
                intTeller = intRecords

                strTekst = "Opmaken Word tabel..."
                ' The table style is taken from `cboTableFormat_Actueel` for either tab, and the
                ' same value is passed to AutoFormat for all three tables.
                lblStatusBarAccesstext.Content = strTekst

                ' bepaal de tabelformat voor de word table
                m_objTableFormat = cboTableFormat_Actueel.SelectedValue

                ' ga naar de eerste rij
                cvsDocumentBestand.View.MoveCurrentToFirst()

                ' hanteer de waarde van de eerste rij
                Dim drvRegelObj As DataRowView = cvsDocumentBestand.View.CurrentItem

                ' Everything from here to showing Word depends on a first record. If it is
                ' Nothing, no table is built and Word is never made visible.
                If drvRegelObj IsNot Nothing Then

                    ' `objNewTable` is the document's Tables collection, used for every Add below.
                    ' The first table is 2 rows by 8 columns at the selection, which is the start
                    ' of the empty document. Row 1 holds the headings and row 2 holds the first
                    ' record.
                    Dim objNewTable = doc.Tables
                    ' ************************************
                    ' creeer de eerste tabel - HEADER
                    ' ************************************
                    Dim objNewTableHeader As Table = objNewTable.Add(wordApp.Selection.Range, 2, 8, Word.WdDefaultTableBehavior.wdWord9TableBehavior, Word.WdAutoFitBehavior.wdAutoFitContent)

                    ' pas de tabelformat toe
                    objNewTableHeader.AutoFormat(Format:=CDbl(m_objTableFormat), ApplyBorders:=True, ApplyFont:=True, ApplyColor:=True, ApplyFirstColumn:=False, AutoFit:=True)

                    'stel de rij als te herhalen in
                    objNewTableHeader.Rows(1).HeadingFormat = True

                    ' bepaal de rijhoogte header
                    objNewTableHeader.Rows(1).SetHeight(99.2126, WdRowHeightRule.wdRowHeightExactly)

                    ' Header table mapping: table column 1 ← data column 0, column 2 ← data
                    ' columns 1–3 joined, columns 3–7 ← data columns 4–8, column 8 ← data column
                    ' 29.
                    intRow = 0

                    'bepaal de cel inhoud (header)
                    objNewTableHeader.Cell(1, 1).Range.Font.Size = 8
                    objNewTableHeader.Cell(1, 1).Range.Orientation = WdTextOrientation.wdTextOrientationUpward
                    objNewTableHeader.Cell(1, 1).Range.FitTextWidth = -1
                    ' Headings come from the DataTable's column names, except column 2, which gets
                    ' the fixed text "Retourcode".
                    strWordSpacer = tblDatatable.Columns(intRow).ColumnName
                    objNewTableHeader.Cell(1, 1).Range.Text = strWordSpacer

                    'vul de cel inhoud (detail)
                    strWordSpacer = drvRegelObj(intRow).ToString.Trim
                    objNewTableHeader.Cell(2, 1).Range.Font.Size = 8
                    objNewTableHeader.Cell(2, 1).Range.Text = strWordSpacer
                    ' Only the record-type code in column 1 is centred here; columns 4–8 are
                    ' centred by the loop further down.
                    objNewTableHeader.Cell(2, 1).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter

                    intRow = 1

                    'bepaal de cel inhoud (header)
                    strWordSpacer = "Retourcode"
                    objNewTableHeader.Cell(1, 2).Range.Font.Size = 8
                    objNewTableHeader.Cell(1, 2).Range.Orientation = WdTextOrientation.wdTextOrientationUpward
                    objNewTableHeader.Cell(1, 2).Range.FitTextWidth = -1
                    objNewTableHeader.Cell(1, 2).Range.Text = strWordSpacer

                    'vul de cel inhoud (detail)
                    strWordSpacer = ""
                    ' Joins the trimmed, non-blank values of data columns 1, 2 and 3, each
                    ' followed by Environment.NewLine. The two characters cut off afterwards are
                    ' that final "\r\n". For example, "A", "", "C" becomes "A\r\nC\r\n" and then
                    ' "A\r\nC". All blanks leave an empty string.
                    intRow = 1
                    Do
                        If drvRegelObj(intRow).ToString.Trim <> "" Then
                            strWordSpacer = strWordSpacer + drvRegelObj(intRow).ToString.Trim
                            ' voeg een line-feed toe
                            strWordSpacer = strWordSpacer + Environment.NewLine
                        End If
                        intRow = intRow + 1
                    Loop Until intRow > 3

                    ' verwijder de laatste line-feed
                    If strWordSpacer <> "" Then strWordSpacer = strWordSpacer.Substring(0, strWordSpacer.Length - 2)

                    objNewTableHeader.Cell(2, 2).Range.Font.Size = 8
                    ' An empty join leaves this cell empty; only the totals table substitutes
                    ' "Geen opm." for that case.
                    objNewTableHeader.Cell(2, 2).Range.Text = strWordSpacer

                    ' `intRow` runs from 4 to 8 and writes table column `intRow` − 1. So data
                    ' column 4 goes to column 3 and data column 8 goes to column 7, with heading
                    ' and value filled together.
                    intRow = 4
                    Do
                        'bepaal de cel inhoud (header)
                        objNewTableHeader.Cell(1, intRow - 1).Range.Font.Size = 8
                        objNewTableHeader.Cell(1, intRow - 1).Range.Orientation = WdTextOrientation.wdTextOrientationUpward
                        objNewTableHeader.Cell(1, intRow - 1).Range.FitTextWidth = -1
                        strWordSpacer = tblDatatable.Columns(intRow).ColumnName
                        objNewTableHeader.Cell(1, intRow - 1).Range.Text = strWordSpacer

                        'vul de cel inhoud (detail)
                        strWordSpacer = drvRegelObj(intRow).ToString.Trim
                        objNewTableHeader.Cell(2, intRow - 1).Range.Font.Size = 8
                        objNewTableHeader.Cell(2, intRow - 1).Range.Text = strWordSpacer

                        intRow = intRow + 1
                    Loop Until intRow > 8

                    ' Data column 29 fills the last column. A table with fewer than 30 columns
                    ' throws here, and the Catch reports it.
                    intRow = 29

                    'bepaal de cel inhoud (header)
                    objNewTableHeader.Cell(1, 8).Range.Font.Size = 8
                    objNewTableHeader.Cell(1, 8).Range.Orientation = WdTextOrientation.wdTextOrientationUpward
                    objNewTableHeader.Cell(1, 8).Range.FitTextWidth = -1
                    strWordSpacer = tblDatatable.Columns(intRow).ColumnName
                    objNewTableHeader.Cell(1, 8).Range.Text = strWordSpacer

                    'vul de cel inhoud (detail)
                    strWordSpacer = drvRegelObj(intRow).ToString.Trim
                    objNewTableHeader.Cell(2, 8).Range.Font.Size = 8
                    objNewTableHeader.Cell(2, 8).Range.Text = strWordSpacer

                    ' `intRow` runs from 5 to 9 and centres row 2, columns 4–8. Column 3 (data
                    ' column 4) keeps the style's default alignment.
                    intRow = 5
                    Do

                        objNewTableHeader.Cell(2, intRow - 1).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter

                        intRow = intRow + 1
                    Loop Until intRow > 9

                    'Styling.
                    objNewTableHeader.Cell(1, 3).Range.Font.ColorIndex = WdColorIndex.wdBlue
                    ' Column 3 (data column 4) is highlighted: its heading is blue and its value
                    ' is blue and bold.
                    objNewTableHeader.Cell(2, 3).Range.Font.ColorIndex = WdColorIndex.wdBlue
                    objNewTableHeader.Cell(2, 3).Range.Font.Bold = True

                    ' Every column except 2 is auto-fitted to its text first, so that column 2 can
                    ' take the remaining width.
                    objNewTableHeader.Columns(1).AutoFit()
                    objNewTableHeader.Columns(3).AutoFit()
                    objNewTableHeader.Columns(4).AutoFit()
                    objNewTableHeader.Columns(5).AutoFit()
                    objNewTableHeader.Columns(6).AutoFit()
                    objNewTableHeader.Columns(7).AutoFit()
                    objNewTableHeader.Columns(8).AutoFit()

                    ' This sum covers the seven auto-fitted columns, leaving out column 2.
                    dblTotaleKolombreedte = objNewTableHeader.Columns(1).Width + objNewTableHeader.Columns(3).Width + objNewTableHeader.Columns(4).Width + objNewTableHeader.Columns(5).Width + objNewTableHeader.Columns(6).Width + objNewTableHeader.Columns(7).Width + objNewTableHeader.Columns(8).Width

                    ' Column 2 gets whatever width the page has left. For example, if the other
                    ' columns total 600 points, column 2 becomes 785.2 − 600 = 185.2. If they
                    ' already fill the width, column 2 is auto-fitted instead.
                    If dblSpalte1Breedte - dblTotaleKolombreedte > 0 Then
                        objNewTableHeader.Columns(2).Width = dblSpalte1Breedte - dblTotaleKolombreedte
                    Else
                        objNewTableHeader.Columns(2).AutoFit()
                    End If

                    ' The remaining tables need a second record. The view cursor now moves from
                    ' the first record, which is already in the header table, to the second.
                    If intRecords >= 2 Then

                        '*******************************************
                        ' detailgegevens
                        '*******************************************

                        cvsDocumentBestand.View.MoveCurrentToNext()

                        drvRegelObj = cvsDocumentBestand.View.CurrentItem

                        If drvRegelObj IsNot Nothing Then
                            ' With exactly two records no detail table is made. The second record
                            ' is then also the last one and appears only in the totals table.
                            If intRecords > 2 Then

                                ' voeg een lege paragraaf onder de tabel
                                doc.Paragraphs.Add()

                                ' move cursor to end of document 
                                wordApp.Selection.Move(Word.WdUnits.wdStory)

                                ' The empty paragraph added first, with the selection moved to the
                                ' end of the document, keeps the new table separate from the one
                                ' above. The table is `intTeller` rows by 17 columns.
                                objNewTableHeader = objNewTable.Add(wordApp.Selection.Range, intTeller, 17, Word.WdDefaultTableBehavior.wdWord9TableBehavior, Word.WdAutoFitBehavior.wdAutoFitContent)

                                'pas de tabelformat toe
                                objNewTableHeader.AutoFormat(Format:=CInt(m_objTableFormat), ApplyBorders:=True, ApplyFont:=True, ApplyColor:=True, ApplyFirstColumn:=False, AutoFit:=True)

                                'stel de rij als te herhalen in
                                objNewTableHeader.Rows(1).HeadingFormat = True

                                ' bepaal de rijhoogte header
                                objNewTableHeader.Rows(1).SetHeight(99.2126, WdRowHeightRule.wdRowHeightExactly)

                                ' Detail table headings: column 1 ← data column 0's name, column 2
                                ' ← "Retourcode", columns 3–17 ← names of data columns 9–23.
                                intRow = 0

                                'bepaal de cel inhoud (header)
                                objNewTableHeader.Cell(1, 1).Range.Font.Size = 8
                                objNewTableHeader.Cell(1, 1).Range.Orientation = WdTextOrientation.wdTextOrientationUpward
                                strWordSpacer = tblDatatable.Columns(intRow).ColumnName
                                objNewTableHeader.Cell(1, 1).Range.Text = strWordSpacer

                                intRow = 1

                                'bepaal de cel inhoud (header)
                                strWordSpacer = "Retourcode"
                                objNewTableHeader.Cell(1, 2).Range.Font.Size = 8
                                objNewTableHeader.Cell(1, 2).Range.Orientation = WdTextOrientation.wdTextOrientationUpward
                                objNewTableHeader.Cell(1, 2).Range.Text = strWordSpacer

                                ' Table column = data column − 6. So data column 9 goes to column
                                ' 3, data column 13 to column 7, and data column 23 to column 17.
                                intRow = 9
                                Do
                                    'bepaal de cel inhoud (header)
                                    objNewTableHeader.Cell(1, intRow - 6).Range.Font.Size = 8
                                    objNewTableHeader.Cell(1, intRow - 6).Range.Orientation = WdTextOrientation.wdTextOrientationUpward
                                    strWordSpacer = tblDatatable.Columns(intRow).ColumnName
                                    objNewTableHeader.Cell(1, intRow - 6).Range.Text = strWordSpacer

                                    intRow = intRow + 1
                                Loop Until intRow > 23

                                'Styling.
                                objNewTableHeader.Cell(1, 7).Range.Font.ColorIndex = WdColorIndex.wdBlue

                                ' `intTeller` is raised before each record is written, so the
                                ' second record lands in table row 2 and record k lands in row k.
                                intTeller = 1

                                ' The loop ends when `MoveCurrentToNext` passes the last record
                                ' and `CurrentItem` becomes Nothing. The last record also gets a
                                ' row here, even though it feeds the totals table too.
                                Do While Not drvRegelObj Is Nothing
                                    intTeller = intTeller + 1
                                    ' The table has exactly `Rows.Count` rows, so this check keeps
                                    ' the row index inside it. A skipped row still advances the
                                    ' cursor.
                                    If intTeller <= tblDatatable.Rows.Count Then
                                        strTekst = "Opmaken Word tabel, regel " + intTeller.ToString

                                        lblStatusBarAccesstext.Content = strTekst

                                        intRow = 0
                                        objNewTableHeader.Cell(intTeller, 1).Range.Font.Size = 8
                                        ' Data column 0 holds the record-type code, which picks
                                        ' the fill below and the merging in the second pass.
                                        strWordSpacer = drvRegelObj(intRow).ToString.Trim
                                        objNewTableHeader.Cell(intTeller, 1).Range.Text = strWordSpacer

                                        ' "04" records keep every value, including data column 13.
                                        ' Data columns 14–18 (table columns 8–12) are centred and
                                        ' data columns 19–23 (table columns 13–17) are
                                        ' right-aligned.
                                        If strWordSpacer = "04" Then

                                            'vul de cel inhoud (detail)
                                            strWordSpacer = ""
                                            intRow = 1
                                            Do
                                                If drvRegelObj(intRow).ToString.Trim <> "" Then
                                                    strWordSpacer = strWordSpacer + drvRegelObj(intRow).ToString.Trim
                                                    ' voeg een line-feed toe
                                                    strWordSpacer = strWordSpacer + Environment.NewLine
                                                End If
                                                intRow = intRow + 1
                                            Loop Until intRow > 3

                                            ' verwijder de laatste line-feed
                                            If strWordSpacer <> "" Then strWordSpacer = strWordSpacer.Substring(0, strWordSpacer.Length - 2)

                                            intRow = 1
                                            objNewTableHeader.Cell(intTeller, 2).Range.Font.Size = 8
                                            objNewTableHeader.Cell(intTeller, 2).Range.Text = strWordSpacer

                                            ' Writes data columns 9 to 23 into table columns 3 to
                                            ' 17 for this row.
                                            intRow = 9
                                            Do
                                                objNewTableHeader.Cell(intTeller, intRow - 6).Range.Font.Size = 8
                                                objNewTableHeader.Cell(intTeller, intRow - 6).Range.Text = drvRegelObj(intRow).ToString.Trim

                                                intRow = intRow + 1
                                            Loop Until intRow > 23

                                            ' `intRow` runs from 14 to 18 and centres table
                                            ' columns 8–12.
                                            intRow = 14
                                            Do
                                                objNewTableHeader.Cell(intTeller, intRow - 6).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter

                                                intRow = intRow + 1
                                            Loop Until intRow > 18

                                            ' `intRow` runs from 19 to 23 and right-aligns table
                                            ' columns 13–17.
                                            intRow = 19
                                            Do
                                                objNewTableHeader.Cell(intTeller, intRow - 6).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphRight

                                                intRow = intRow + 1
                                            Loop Until intRow > 23
                                        Else
                                            'vul de cel inhoud (detail)
                                            strWordSpacer = ""
                                            ' All other record types get the same column-2 text as
                                            ' "04", but without per-column alignment.
                                            intRow = 1
                                            Do
                                                If drvRegelObj(intRow).ToString.Trim <> "" Then
                                                    strWordSpacer = strWordSpacer + drvRegelObj(intRow).ToString.Trim
                                                    ' voeg een line-feed toe
                                                    strWordSpacer = strWordSpacer + Environment.NewLine
                                                End If
                                                intRow = intRow + 1
                                            Loop Until intRow > 3

                                            ' verwijder de laatste line-feed
                                            If strWordSpacer <> "" Then strWordSpacer = strWordSpacer.Substring(0, strWordSpacer.Length - 2)

                                            intRow = 2
                                            objNewTableHeader.Cell(intTeller, intRow).Range.Font.Size = 8
                                            ' Only this exact text is shortened, to keep column 2
                                            ' narrow. Any other joined text is written as is.
                                            If strWordSpacer = "Geen opmerking bij dit recordtype" Then strWordSpacer = "Geen opm."
                                            objNewTableHeader.Cell(intTeller, intRow).Range.Text = strWordSpacer

                                            intRow = 9
                                            Do

                                                objNewTableHeader.Cell(intTeller, intRow - 6).Range.Font.Size = 8
                                                ' Data column 13 is left blank for these records.
                                                ' For "02" records, the second pass writes it into
                                                ' the merged cell spanning columns 7–17.
                                                If intRow = 13 Then
                                                    ' kolom 13 bevat de opmerking van het record
                                                    ' leeg deze
                                                    objNewTableHeader.Cell(intTeller, intRow - 6).Range.Text = ""
                                                Else
                                                    objNewTableHeader.Cell(intTeller, intRow - 6).Range.Text = drvRegelObj(intRow).ToString.Trim
                                                End If

                                                intRow = intRow + 1
                                            Loop Until intRow > 23
                                        End If
                                    End If

                                    ' Moving to the next record here is what eventually ends the
                                    ' loop.
                                    cvsDocumentBestand.View.MoveCurrentToNext()

                                    drvRegelObj = cvsDocumentBestand.View.CurrentItem
                                Loop

                                ' stel de kolombreedte in op aanpassen aan de tekst
                                objNewTableHeader.Columns(1).AutoFit()
                                objNewTableHeader.Columns(3).AutoFit()
                                objNewTableHeader.Columns(4).AutoFit()
                                objNewTableHeader.Columns(5).AutoFit()
                                objNewTableHeader.Columns(6).AutoFit()
                                objNewTableHeader.Columns(7).AutoFit()
                                objNewTableHeader.Columns(8).AutoFit()
                                objNewTableHeader.Columns(9).AutoFit()
                                objNewTableHeader.Columns(10).AutoFit()
                                objNewTableHeader.Columns(11).AutoFit()
                                objNewTableHeader.Columns(12).AutoFit()
                                objNewTableHeader.Columns(13).AutoFit()
                                objNewTableHeader.Columns(14).AutoFit()
                                objNewTableHeader.Columns(15).AutoFit()
                                objNewTableHeader.Columns(16).AutoFit()
                                objNewTableHeader.Columns(17).AutoFit()

                                ' This sum covers all sixteen auto-fitted columns, leaving out
                                ' column 2, which again takes the rest of the 785.2-point width.
                                dblTotaleKolombreedte = objNewTableHeader.Columns(1).Width + objNewTableHeader.Columns(3).Width + objNewTableHeader.Columns(4).Width + objNewTableHeader.Columns(5).Width + objNewTableHeader.Columns(6).Width + objNewTableHeader.Columns(7).Width + objNewTableHeader.Columns(8).Width + objNewTableHeader.Columns(9).Width + objNewTableHeader.Columns(10).Width + objNewTableHeader.Columns(11).Width + objNewTableHeader.Columns(12).Width + objNewTableHeader.Columns(13).Width + objNewTableHeader.Columns(14).Width + objNewTableHeader.Columns(15).Width + objNewTableHeader.Columns(16).Width + objNewTableHeader.Columns(17).Width

                                If dblSpalte1Breedte - dblTotaleKolombreedte > 0 Then
                                    objNewTableHeader.Columns(2).Width = dblSpalte1Breedte - dblTotaleKolombreedte
                                Else
                                    objNewTableHeader.Columns(2).AutoFit()
                                End If

                                ' The styling pass starts again at the second record, in table row
                                ' 2, as the fill loop did. The first record is not in this table.
                                intTeller = 1

                                ' View positions are zero-based, so position 1 is the second
                                ' record, the one in table row 2.
                                cvsDocumentBestand.View.MoveCurrentToPosition(1)

                                ' hanteer de waarde van de tweede rij
                                drvRegelObj = cvsDocumentBestand.View.CurrentItem

                                ' This second pass runs only after the column widths are fixed,
                                ' because merging cells changes the column count of a row. Record
                                ' k is styled in table row k, just as in the fill loop.
                                Do While Not drvRegelObj Is Nothing

                                    intTeller = intTeller + 1
                                    intRow = 0
                                    strWordSpacer = drvRegelObj(intRow).ToString.Trim
                                    ' For "02", cells 7 to 17 become one cell holding data column
                                    ' 13 in bold blue. Each row is merged at most once, so these
                                    ' indices still refer to the unmerged row.
                                    If strWordSpacer = "02" Then
                                        objNewTableHeader.Cell(intTeller, 1).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter
                                        objNewTableHeader.Cell(intTeller, 1).Range.Font.ColorIndex = WdColorIndex.wdBlue
                                        objNewTableHeader.Cell(intTeller, 7).Merge(objNewTableHeader.Cell(intTeller, 17))
                                        objNewTableHeader.Cell(intTeller, 7).Range.Text = drvRegelObj(13).ToString.Trim
                                        objNewTableHeader.Cell(intTeller, 7).Range.Font.Bold = True
                                        objNewTableHeader.Cell(intTeller, 7).Range.Font.ColorIndex = WdColorIndex.wdBlue
                                    ElseIf strWordSpacer = "04" Then
                                        objNewTableHeader.Cell(intTeller, 1).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter
                                        ' For "04", cells 2 to 7 are joined, which covers
                                        ' "Retourcode" through data column 13.
                                        objNewTableHeader.Cell(intTeller, 2).Merge(objNewTableHeader.Cell(intTeller, 7))
                                    ElseIf strWordSpacer = "98" Then
                                        objNewTableHeader.Cell(intTeller, 1).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter
                                        ' For "98", everything from cell 2 to the end of the row
                                        ' becomes one cell.
                                        objNewTableHeader.Cell(intTeller, 2).Merge(objNewTableHeader.Cell(intTeller, 17))
                                    End If

                                    ' Other record types are left unmerged, and the cursor moves
                                    ' on either way.
                                    cvsDocumentBestand.View.MoveCurrentToNext()

                                    drvRegelObj = cvsDocumentBestand.View.CurrentItem
                                Loop

                            End If

                            '****************************************
                            'toevoegen totalen
                            '****************************************
                            intTeller = intTeller + 1

                            ' The totals section runs with two or more records, whether or not a
                            ' detail table was built.
                            strTekst = "Toevoegen totalen..."
                            lblStatusBarAccesstext.Content = strTekst

                            ' This paragraph separates the totals table from the table above it.
                            doc.Paragraphs.Add()

                            If intRecords > 1 Then
                                ' The totals come from the last record in view order. With two
                                ' records, that is the second record.
                                cvsDocumentBestand.View.MoveCurrentToLast()

                                drvRegelObj = cvsDocumentBestand.View.CurrentItem

                                If drvRegelObj IsNot Nothing Then

                                    ' move cursor to end of document 
                                    wordApp.Selection.Move(Word.WdUnits.wdStory)

                                    ' The totals table is 2 rows by 7 columns, inserted at the end
                                    ' of the document.
                                    Dim objNewTable1 As Table = objNewTable.Add(wordApp.Selection.Range, 2, 7, Word.WdDefaultTableBehavior.wdWord9TableBehavior, Word.WdAutoFitBehavior.wdAutoFitContent)

                                    'pas de tabelformat toe
                                    objNewTable1.AutoFormat(Format:=CInt(m_objTableFormat), ApplyBorders:=True, ApplyFont:=True, ApplyColor:=True, ApplyFirstColumn:=False, AutoFit:=True)

                                    'stel de rij als te herhalen in
                                    objNewTable1.Rows(1).HeadingFormat = True

                                    ' bepaal de rijhoogte header
                                    objNewTable1.Rows(1).SetHeight(99.2126, WdRowHeightRule.wdRowHeightExactly)

                                    ' Totals mapping: column 1 ← data column 0, column 2 ← data
                                    ' columns 1–3 joined, columns 3–7 ← data columns 24–28.
                                    intRow = 0

                                    'bepaal de cel inhoud (header)
                                    objNewTable1.Cell(1, 1).Range.Font.Size = 8
                                    objNewTable1.Cell(1, 1).Range.Orientation = WdTextOrientation.wdTextOrientationUpward
                                    objNewTable1.Cell(1, 1).Range.FitTextWidth = -1
                                    strWordSpacer = tblDatatable.Columns(intRow).ColumnName
                                    objNewTable1.Cell(1, 1).Range.Text = strWordSpacer

                                    'vul de cel inhoud (detail)
                                    strWordSpacer = drvRegelObj(intRow).ToString.Trim
                                    objNewTable1.Cell(2, 1).Range.Font.Size = 8
                                    objNewTable1.Cell(2, 1).Range.Text = strWordSpacer

                                    objNewTable1.Cell(2, 1).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter

                                    intRow = 1

                                    'bepaal de cel inhoud (header)
                                    strWordSpacer = "Retourcode"
                                    objNewTable1.Cell(1, 2).Range.Font.Size = 8
                                    objNewTable1.Cell(1, 2).Range.Orientation = WdTextOrientation.wdTextOrientationUpward
                                    objNewTable1.Cell(1, 2).Range.FitTextWidth = -1
                                    objNewTable1.Cell(1, 2).Range.Text = strWordSpacer

                                    'vul de cel inhoud (detail)
                                    strWordSpacer = ""
                                    intRow = 1
                                    Do
                                        If drvRegelObj(intRow).ToString.Trim <> "" Then
                                            strWordSpacer = strWordSpacer + drvRegelObj(intRow).ToString.Trim
                                            ' voeg een line-feed toe
                                            strWordSpacer = strWordSpacer + Environment.NewLine
                                        End If
                                        intRow = intRow + 1
                                    Loop Until intRow > 3

                                    ' verwijder de laatste line-feed
                                    If strWordSpacer <> "" Then strWordSpacer = strWordSpacer.Substring(0, strWordSpacer.Length - 2)
                                    ' Unlike the header table, an empty join is shown as "Geen
                                    ' opm." here.
                                    If strWordSpacer.Trim = "" Then strWordSpacer = "Geen opm."

                                    objNewTable1.Cell(2, 2).Range.Font.Size = 8
                                    objNewTable1.Cell(2, 2).Range.Text = strWordSpacer

                                    ' Table column = data column − 21, so data columns 24 to 28
                                    ' fill table columns 3 to 7.
                                    intRow = 24

                                    Do
                                        'bepaal de cel inhoud (header)
                                        objNewTable1.Cell(1, intRow - 21).Range.Font.Size = 8
                                        objNewTable1.Cell(1, intRow - 21).Range.Orientation = WdTextOrientation.wdTextOrientationUpward
                                        objNewTable1.Cell(1, intRow - 21).Range.FitTextWidth = -1
                                        strWordSpacer = tblDatatable.Columns(intRow).ColumnName
                                        objNewTable1.Cell(1, intRow - 21).Range.Text = strWordSpacer

                                        'vul de cel inhoud (detail)
                                        strWordSpacer = drvRegelObj(intRow).ToString.Trim
                                        objNewTable1.Cell(2, intRow - 21).Range.Font.Size = 8
                                        objNewTable1.Cell(2, intRow - 21).Range.Text = strWordSpacer

                                        intRow = intRow + 1
                                    Loop Until intRow > 28

                                    ' `intRow` runs from 24 to 26 and centres row 2, columns 3–5.
                                    intRow = 24
                                    Do

                                        objNewTable1.Cell(2, intRow - 21).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphCenter

                                        intRow = intRow + 1
                                    Loop Until intRow > 26

                                    ' `intRow` runs from 27 to 28 and right-aligns row 2, columns
                                    ' 6–7.
                                    intRow = 27
                                    Do

                                        objNewTable1.Cell(2, intRow - 21).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphRight

                                        intRow = intRow + 1
                                    Loop Until intRow > 28

                                    ' stel de kolombreedte in op aanpassen aan de tekst
                                    objNewTable1.Columns(1).AutoFit()
                                    objNewTable1.Columns(3).AutoFit()
                                    objNewTable1.Columns(4).AutoFit()
                                    objNewTable1.Columns(5).AutoFit()
                                    objNewTable1.Columns(6).AutoFit()
                                    objNewTable1.Columns(7).AutoFit()

                                    ' Sums columns 1 and 3–7, so that column 2 can absorb the rest
                                    ' of the page width.
                                    dblTotaleKolombreedte = objNewTable1.Columns(1).Width + objNewTable1.Columns(3).Width + objNewTable1.Columns(4).Width + objNewTable1.Columns(5).Width + objNewTable1.Columns(6).Width + objNewTable1.Columns(7).Width

                                    If dblSpalte1Breedte - dblTotaleKolombreedte > 0 Then
                                        objNewTable1.Columns(2).Width = dblSpalte1Breedte - dblTotaleKolombreedte
                                    Else
                                        objNewTable1.Columns(2).AutoFit()
                                    End If
                                End If
                            End If
                        End If

                    End If

                    ' Word stays hidden with screen updating off until every table is built.
                    strTekst = "Word tonen..."
                    lblStatusBarAccesstext.Content = strTekst

                    ' toon het word bestand
                    With wordApp
                        ' Making Word visible hands the finished, unsaved document to the user.
                        .Visible = True

                        If .WindowState < 0 Then .WindowState = WdWindowState.wdWindowStateNormal
                        ' `Activate` brings Word to the front. Screen updating, switched off
                        ' before the document was built, is turned back on last.
                        .Activate()
                        .ScreenUpdating = True
                    End With
                End If

            Catch ex As Exception
                ' Every error is shown with only its message text, under the application title.
                MessageBox.Show("NaarWord fout: " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)

            Finally
                ' Runs on every exit path, including the early Returns and errors.
                lblStatusBarAccesstext.Content = "Gereed"

                ' The progress bar shown after the empty-view check is hidden here. On the
                ' empty-view path it is hidden without having been shown.
                WaitingProgressBar_Hide()
            End Try

        End If
    End Sub
#End Region
End Class
