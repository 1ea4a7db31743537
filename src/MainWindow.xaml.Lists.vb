' Handles the lists of sent declarations in the main window. It opens received PDF and other files
' that match the selected declaration, and it loads two lookup tables from an OLE DB database into
' datasets. It also fills the table-format combo boxes, tracks the selected list item in the
' shared Dorviren_Bestand_Clipboard object and re-sorts the current and archive lists.
' Ribbon.SelectedIndex decides whether a handler works on the archive list or the current list.
' Each method catches its own exceptions and reports them in a message box instead of passing them
' to the caller.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports System.ServiceModel.Description
Imports System.ServiceModel.Channels
Imports System.IO
Imports System.IO.Compression
Imports System.IO.IsolatedStorage
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Management
Imports System.Runtime.InteropServices
Imports Microsoft.Web.WebView2.Core
Imports SolveNor.Request
Imports System.Windows.Controls.Ribbon
Imports System.Windows.Resources
Imports Word = Microsoft.Office.Interop.Word
Imports ListBox = System.Windows.Controls.ListBox
Imports ListBoxItem = System.Windows.Controls.ListBoxItem
Imports MessageBox = System.Windows.MessageBox
Imports Application = System.Windows.Application
Imports Window = System.Windows.Window
Imports System.Drawing
Imports Color = System.Drawing.Color

Partial Public Class MainWindow
    Inherits Window

    ''' <summary>
    ''' Opens every PDF under Ontvangen\PDF whose file name contains the selected declaration's ID.
    ''' The pattern "*" &amp; ID &amp; "*.pdf" matches the ID anywhere in the name. For example, ID
    ''' 4711 matches both "4711.pdf" and "Antwoord_4711_2.pdf".
    ''' </summary>
    Private Sub NaarPDF(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Try
            Dim strDeclaratieID As String = String.Empty
            Dim arrFilePaths() As String = Nothing
            Dim strPaths As String()
            ' Creating the folder first means Directory.GetFiles finds an existing, possibly
            ' empty, folder on a first run instead of throwing DirectoryNotFoundException.
            ' CreateDirectory does nothing if the folder already exists.
            Directory.CreateDirectory(m_strCurrentPath & "Ontvangen\PDF")
            ' Index 2 selects the archive list and any other index selects the current list. Both
            ' branches search the same folder and differ only in which list supplies the selected
            ' declaration.
            If Ribbon.SelectedIndex = 2 Then
                'Archief
                strPaths = {m_strCurrentPath & "Ontvangen\PDF\"}
                If lstVerzondenDeclaraties_Archief.SelectedItems.Count <> 0 Then
                    ' SelectedValue is cast straight to DorvirenBestand. If the value is not of
                    ' that type, the outer Catch reports the failure.
                    strDeclaratieID = CType(lstVerzondenDeclaraties_Archief.SelectedValue, Request.DorvirenBestand).Declaratie_ID_As_String
                    arrFilePaths = _
                Directory.GetFiles(strPaths(0), "*" & strDeclaratieID & "*.pdf", _
                                   SearchOption.TopDirectoryOnly)
                End If
            Else
                'Actueel
                strPaths = {m_strCurrentPath & "Ontvangen\PDF\"}
                If lstVerzondenDeclaraties_Actueel.SelectedItems.Count <> 0 Then
                    strDeclaratieID = CType(lstVerzondenDeclaraties_Actueel.SelectedValue, Request.DorvirenBestand).Declaratie_ID_As_String
                    arrFilePaths = _
                Directory.GetFiles(strPaths(0), "*" & strDeclaratieID & "*.pdf", _
                                   SearchOption.TopDirectoryOnly)
                End If
            End If
            ' arrFilePaths stays Nothing when the active list has no selection. When nothing
            ' matches, GetFiles returns an empty array and the loop does not run.
            If Not arrFilePaths Is Nothing Then
                Dim i As Integer = 0
                ' Each matched file is handed to Process.Start, which opens it in its associated
                ' program. The files are opened in the order that GetFiles returns them.
                For Each strFilePDF As String In arrFilePaths
                    System.Diagnostics.Process.Start(strFilePDF)
                    ' The counter asks only between files, never after the last one. With 3 files:
                    ' file 1 opens, i=1 < 3 so the user is asked; on Yes file 2 opens, i=2 < 3 so
                    ' the user is asked again; on Yes file 3 opens, and i=3 is not below 3, so no
                    ' question follows. A single file never triggers the question.
                    If arrFilePaths.Length > 1 Then
                        i = i + 1
                        If i < arrFilePaths.Length Then
                            If _
                            MessageBox.Show( _
                            "Er zijn " & arrFilePaths.Length.ToString & " PDF bestanden gevonden." & Environment.NewLine & _
                            "Ook het volgende bestand openen?", m_strAppTitle, MessageBoxButton.YesNo, _
                            MessageBoxImage.Question, MessageBoxResult.Yes _
                            ) = MessageBoxResult.No _
                            Then
                                ' Answering No stops the loop, so files after the current one stay
                                ' unopened.
                                Exit For
                            End If
                        End If
                    End If
                Next strFilePDF
            End If
        Catch ex As Exception
            ' A failure while opening one file ends the whole loop, and the remaining files are
            ' not opened.
            MessageBox.Show("NaarPDF fout " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as NaarPDF but searches Ontvangen\Overig. The pattern "*" &amp; ID
    ''' &amp; "*.*" accepts any extension, so every received file whose name contains the
    ''' declaration ID is opened in turn, and the user is asked between files.
    ''' </summary>
    Private Sub NaarExtraInfo(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Try
            Dim strDeclaratieID As String = String.Empty
            Dim arrFilePaths() As String = Nothing
            Dim strPaths As String()
            Directory.CreateDirectory(m_strCurrentPath & "Ontvangen\Overig")
            If Ribbon.SelectedIndex = 2 Then
                'Archief
                strPaths = {m_strCurrentPath & "Ontvangen\Overig\"}
                If lstVerzondenDeclaraties_Archief.SelectedItems.Count <> 0 Then
                    strDeclaratieID = CType(lstVerzondenDeclaraties_Archief.SelectedValue, Request.DorvirenBestand).Declaratie_ID_As_String
                    arrFilePaths = Directory.GetFiles(strPaths(0), "*" & strDeclaratieID & "*.*", SearchOption.TopDirectoryOnly)
                End If
            Else
                'Actueel
                strPaths = {m_strCurrentPath & "Ontvangen\Overig\"}
                If lstVerzondenDeclaraties_Actueel.SelectedItems.Count <> 0 Then
                    strDeclaratieID = CType(lstVerzondenDeclaraties_Actueel.SelectedValue, Request.DorvirenBestand).Declaratie_ID_As_String
                    arrFilePaths = Directory.GetFiles(strPaths(0), "*" & strDeclaratieID & "*.*", SearchOption.TopDirectoryOnly)
                End If
            End If
            If Not arrFilePaths Is Nothing Then
                Dim i As Integer = 0
                For Each strFilePDF As String In arrFilePaths
                    System.Diagnostics.Process.Start(strFilePDF)
                    If arrFilePaths.Length > 1 Then
                        i = i + 1
                        If i < arrFilePaths.Length Then
                            If _
                            MessageBox.Show( _
                            "Er zijn " & arrFilePaths.Length.ToString & " bestanden gevonden." & Environment.NewLine & _
                            "Ook het volgende bestand openen?", m_strAppTitle, MessageBoxButton.YesNo, _
                            MessageBoxImage.Question, MessageBoxResult.Yes _
                            ) = MessageBoxResult.No _
                            Then
                                Exit For
                            End If
                        End If
                    End If
                Next strFilePDF
            End If
        Catch ex As Exception
            MessageBox.Show("NaarPDF fout " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Builds a display column "Description" for each insurer and loads the result into a new
    ''' DataSetInsuranceNames. The SQL dialect is switched on m_bIsSQLServer, because SQL Server and
    ''' the other OLE DB provider use different string and formatting functions.
    ''' </summary>
    Private Sub SetDataSetInsuranceNames()
        Try
            Dim strSQL As String
            strSQL = "SELECT "
            ' Description is the trimmed abbreviation, a space, then either '-' when
            ' InsuranceName_ID is 0 or the number as text. For a numeric NumberAlphaNumeric of
            ' 123, SQL Server gives "ABC 123", while FORMAT with '0000' pads the number to "ABC
            ' 0123".
            strSQL = strSQL & "LTRIM(RTRIM(Name_Abbreviation)) + ' ' + "
            If m_bIsSQLServer Then
                strSQL = strSQL & "IIF(InsuranceName_ID = 0, '-', CONVERT(VARCHAR(4),NumberAlphaNumeric)) "
            Else
                strSQL = strSQL & "IIF(InsuranceName_ID = 0, '-', FORMAT(NumberAlphaNumeric, '0000')) "
            End If
            strSQL = strSQL & "AS Description, "
            strSQL = strSQL & "NumberAlphaNumeric "
            strSQL = strSQL & "FROM InsuranceName "
            ' Both WHERE variants leave out every row whose abbreviation contains an asterisk.
            ' CHARINDEX and INSTR both return 0 when the character is absent.
            If m_bIsSQLServer Then
                strSQL = strSQL & "WHERE CHARINDEX('*', Name_Abbreviation) = 0 "
            Else
                strSQL = strSQL & "WHERE INSTR(Name_Abbreviation , '*') = 0"
            End If
            Dim strConnection As String = m_strConnection
            ' The field is replaced before the query runs. If the query then fails,
            ' DataSetInsuranceNames holds an empty DataSet rather than the earlier data.
            DataSetInsuranceNames = Nothing
            DataSetInsuranceNames = New DataSet
            Using cn As New OleDbConnection(strConnection)
                cn.Open()
                Dim cmd As New OleDbCommand(strSQL, cn)
                ' This adapter is built from the connection string, not from cn, so it opens and
                ' closes its own connection during Fill. Fill adds the rows to a table with the
                ' default name "Table", which is Tables(0).
                Dim oda As New OleDbDataAdapter(strSQL, strConnection)
                oda.Fill(DataSetInsuranceNames)
                cn.Close()
            End Using
        Catch oleex As OleDbException
            MessageBox.Show(oleex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
        Catch ex As Exception
            MessageBox.Show("SetInsuranceNames fout " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Loads every column and row of MZ302ReturnCodes, sorted by ReturnCode, into a fresh
    ''' DataSetMZ302ReturnCodes. It uses the same open, fill and error-handling pattern as
    ''' SetDataSetInsuranceNames, so a failed query also leaves an empty DataSet in the field.
    ''' </summary>
    Private Sub SetDataSetMZ302ReturnCodes()
        Try
            Dim strSQL As String
            strSQL = "SELECT "
            strSQL = strSQL & "* "
            strSQL = strSQL & "FROM MZ302ReturnCodes "
            strSQL = strSQL & "ORDER BY ReturnCode"
            Dim strConnection As String = m_strConnection
            DataSetMZ302ReturnCodes = Nothing
            DataSetMZ302ReturnCodes = New DataSet
            Using cn As New OleDbConnection(strConnection)
                cn.Open()
                Dim cmd As New OleDbCommand(strSQL, cn)
                Dim oda As New OleDbDataAdapter(strSQL, strConnection)
                oda.Fill(DataSetMZ302ReturnCodes)
                cn.Close()
            End Using
        Catch oleex As OleDbException
            MessageBox.Show(oleex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
        Catch ex As Exception
            MessageBox.Show("SetDataSetMZ302ReturnCodes fout " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Builds an in-memory table that pairs display names with Word table formats. It binds both
    ''' table-format combo boxes, for the current and archive tabs, to that table and preselects the
    ''' format stored in m_objTableFormat.
    ''' </summary>
    Private Sub SetContentComboTableFormat()
        Try
            ' The position of each name is the index passed to ConvertIndex2TabelFormat. "Geen"
            ' gets index 0 and "Web 1" gets index 13, so inserting or reordering a name changes
            ' which format every later name is paired with.
            Dim styleName As String() = {"Geen", "Eenvoudig 2", "Eenvoudig 3", "Klassiek 1", "Klassiek 4", "Kolommen 3", "Kolommen 5", "Raster 1", "Raster 3", "Raster 8", "Modern", "Elegant", "Professioneel", "Web 1"}
            Dim dt As New DataTable
            DataSetTableFormat = Nothing
            DataSetTableFormat = New DataSet
            With dt
                ' Description is limited to 50 characters, and adding a longer name would throw
                ' when the row is added. TableFormat holds the Word.WdTableFormat value that the
                ' combo boxes use as their selected value.
                .Columns.Add("Description", GetType(String)).MaxLength = 50
                .Columns.Add("TableFormat", GetType(Word.WdTableFormat))
            End With
            DataSetTableFormat.Tables.Add(dt)
            Dim i As Integer = 0
            For Each style As String In styleName
                Dim row As DataRow = dt.NewRow
                row("Description") = style
                row("TableFormat") = ConvertIndex2TabelFormat(i)
                dt.Rows.Add(row)
                i = i + 1
            Next
            If dt.Rows.Count > 0 Then
                ' A single CollectionViewSource serves as the DataContext of both combo boxes, so
                ' they show the same rows.
                Dim doc As New System.Windows.Data.CollectionViewSource
                doc.Source = DataSetTableFormat.Tables(0)
                With cboTableFormat_Actueel
                    .Items.Clear()
                    .DataContext = doc
                    .DisplayMemberPath = "Description"
                    ' SelectedValuePath points at TableFormat, so setting SelectedValue to the
                    ' stored format selects the row whose TableFormat column matches it. A value
                    ' that matches no row leaves the combo box with nothing selected.
                    .SelectedValuePath = "TableFormat"
                    .SelectedValue = CInt(m_objTableFormat)
                    .Width = 100
                End With
                With cboTableFormat_Archief
                    .Items.Clear()
                    .DataContext = doc
                    .DisplayMemberPath = "Description"
                    .SelectedValuePath = "TableFormat"
                    .SelectedValue = CInt(m_objTableFormat)
                    .Width = 100
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("SetContentComboTableFormat fout " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Keyboard variant of item selection. It resets Dorviren_Bestand_Clipboard to placeholder
    ''' values, then selects and focuses the sending ListBoxItem. It copies that item's declaration
    ''' ID to the system clipboard as text and copies the item's status, conversation id, body text
    ''' and both IDs into the shared object.
    ''' </summary>
    Private Sub SelectCurrentItemKey(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs)
        Try
            ' A new object is created on every call, so fields that are not copied below never
            ' keep values from a previous selection.
            Dorviren_Bestand_Clipboard = Nothing
            Dorviren_Bestand_Clipboard = New Request.DorvirenBestand With {
                    .Declaratie_ID_MeldaVik_As_Long = 0,
                    .Declaratie_ID_Dorviren_As_String = "niet geselecteerd",
                    .Declaratie_Status_As_String = "niet geselecteerd",
                    .Declaratie_BodyTekst = "niet geselecteerd",
                    .Declaratie_ID_MeldaVik_As_String = "-"}
            If TypeOf sender Is ListBoxItem Then
                Dim item As ListBoxItem = DirectCast(sender, ListBoxItem)
                item.IsSelected = True
                item.Focus()
                ' The inner Catch swallows a failed cast of item.DataContext. The shared object
                ' then keeps the placeholder values from the start of this method, and the labels
                ' below are still bound to it.
                Try
                    Dim strDeclaratieID As String = String.Empty
                    System.Windows.Clipboard.Clear()
                    strDeclaratieID = CType(item.DataContext, DorvirenBestand).Declaratie_ID_As_String
                    System.Windows.Clipboard.SetData(DataFormats.Text, strDeclaratieID)
                    Dorviren_Bestand_Clipboard.Declaratie_Status_As_String = CType(item.DataContext, DorvirenBestand).Declaratie_Status_As_String
                    Dorviren_Bestand_Clipboard.Declaratie_ConversatieId = CType(item.DataContext, DorvirenBestand).Declaratie_ConversatieId
                    Dorviren_Bestand_Clipboard.Declaratie_BodyTekst = CType(item.DataContext, DorvirenBestand).Declaratie_BodyTekst
                    Dorviren_Bestand_Clipboard.Declaratie_ID_Dorviren_As_String = CType(item.DataContext, DorvirenBestand).Declaratie_ID_Dorviren_As_String
                    Dorviren_Bestand_Clipboard.Declaratie_ID_MeldaVik_As_String = CType(item.DataContext, DorvirenBestand).Declaratie_ID_MeldaVik_As_String
                    Dorviren_Bestand_Clipboard.Declaratie_IsSelected = True
                Catch ex As Exception
                End Try
            End If
            ' The labels and the clipboard button are rebound whether the copy succeeded or not,
            ' so they show either the new selection or the placeholders. The Text of
            ' lblDeclaratie_ID_As_String is also set directly after the DataContext changes.
            lblDeclaratie_ID_MeldaVik_As_String.DataContext = Dorviren_Bestand_Clipboard
            lblDeclaratie_ID_As_String.DataContext = Dorviren_Bestand_Clipboard
            lblDeclaratie_Status_As_String.DataContext = Dorviren_Bestand_Clipboard
            lblDeclaratienummer.DataContext = Dorviren_Bestand_Clipboard
            Tab_WebSite_Group_Clipboard_Button_Clipboard.DataContext = Dorviren_Bestand_Clipboard
            lblDeclaratie_ID_As_String.Text = Dorviren_Bestand_Clipboard.Declaratie_ID_As_String
        Catch ex As Exception
            MsgBox("Het listbox item kan niet worden geconverteerd met typen." + Environment.NewLine + ex.Message, MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxSetForeground, "MeldaVik")
        End Try
    End Sub

    ''' <summary>
    ''' Mouse variant of item selection. Unlike the keyboard variant, it handles containers that WPF
    ''' has disconnected from their data, and on failure it writes a retry message into
    ''' lblDeclaratie_ID_As_String instead of leaving the placeholders silently. The placeholder
    ''' object also carries m_strLargeImageSource and starts with IsSelected False.
    ''' </summary>
    Private Sub SelectCurrentItem(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Try
            Dorviren_Bestand_Clipboard = Nothing
            Dorviren_Bestand_Clipboard = New Request.DorvirenBestand With {
                    .Declaratie_ID_MeldaVik_As_Long = 0,
                    .Declaratie_ID_Dorviren_As_String = "niet geselecteerd",
                    .Declaratie_Status_As_String = "niet geselecteerd",
                    .Declaratie_BodyTekst = "niet geselecteerd",
                    .Declaratie_ID_MeldaVik_As_String = "-",
                    .SizeLargeImageSource = m_strLargeImageSource,
                    .Declaratie_IsSelected = False}
            If TypeOf sender Is ListBoxItem Then
                Dim item As ListBoxItem = DirectCast(sender, ListBoxItem)
                item.IsSelected = True
                item.Focus()
                Try
                    System.Windows.Clipboard.Clear()
                    Dim strDeclaratieID As String = String.Empty
                    ' The string is what a ListViewItem returns from ToString after WPF has
                    ' detached it from its data item. Its DataContext then no longer holds a
                    ' DorvirenBestand, so the declaration is taken from the selected items of the
                    ' list on the active tab.
                    If item.ToString = "System.Windows.Controls.ListViewItem: {DisconnectedItem}" Then
                        DoEvents()
                        Dim nvdTag As Request.DorvirenBestand = Nothing
                        ' Index 1 reads the current list, and any other index reads the archive
                        ' list.
                        If Ribbon.SelectedIndex = 1 Then
                            'Verzonden declaraties - Actueel
                            For Each nvd As Request.DorvirenBestand In lstVerzondenDeclaraties_Actueel.SelectedItems
                                nvdTag = nvd.Tag
                            Next nvd
                        Else
                            'Verzonden declaraties - Archief
                            For Each nvd As Request.DorvirenBestand In lstVerzondenDeclaraties_Archief.SelectedItems
                                nvdTag = nvd.Tag
                            Next nvd
                        End If
                        ' If nvdTag is Nothing, strDeclaratieID stays empty, which sends control
                        ' to the retry message below.
                        If Not nvdTag Is Nothing Then
                            strDeclaratieID = nvdTag.Declaratie_ID_As_String
                            System.Windows.Clipboard.SetData(DataFormats.Text, strDeclaratieID)
                            Dorviren_Bestand_Clipboard.Declaratie_Status_As_String = nvdTag.Declaratie_Status_As_String
                            Dorviren_Bestand_Clipboard.Declaratie_ConversatieId = nvdTag.Declaratie_ConversatieId
                            Dorviren_Bestand_Clipboard.Declaratie_BodyTekst = nvdTag.Declaratie_BodyTekst
                            Dorviren_Bestand_Clipboard.Declaratie_ID_Dorviren_As_String = nvdTag.Declaratie_ID_Dorviren_As_String
                            Dorviren_Bestand_Clipboard.Declaratie_ID_MeldaVik_As_String = nvdTag.Declaratie_ID_MeldaVik_As_String
                            Dorviren_Bestand_Clipboard.Declaratie_IsSelected = True
                        End If
                    Else
                        ' This is the normal path, where the container still carries its
                        ' DorvirenBestand as DataContext. A cast failure here is handled by the
                        ' inner Catch.
                        strDeclaratieID = CType(item.DataContext, DorvirenBestand).Declaratie_ID_As_String
                        System.Windows.Clipboard.SetData(DataFormats.Text, strDeclaratieID)
                        Dorviren_Bestand_Clipboard.Declaratie_Status_As_String = CType(item.DataContext, DorvirenBestand).Declaratie_Status_As_String
                        Dorviren_Bestand_Clipboard.Declaratie_ConversatieId = CType(item.DataContext, DorvirenBestand).Declaratie_ConversatieId
                        Dorviren_Bestand_Clipboard.Declaratie_BodyTekst = CType(item.DataContext, DorvirenBestand).Declaratie_BodyTekst
                        Dorviren_Bestand_Clipboard.Declaratie_ID_Dorviren_As_String = CType(item.DataContext, DorvirenBestand).Declaratie_ID_Dorviren_As_String
                        Dorviren_Bestand_Clipboard.Declaratie_ID_MeldaVik_As_String = CType(item.DataContext, DorvirenBestand).Declaratie_ID_MeldaVik_As_String
                        Dorviren_Bestand_Clipboard.Declaratie_IsSelected = True
                    End If
                    ' An empty ID means neither path found a declaration. The label asks the user
                    ' to select again, and the controls are bound to the placeholder object.
                    If strDeclaratieID = String.Empty Then
                        lblDeclaratie_ID_As_String.Text = "De selectie is niet gelukt, selecteer de declaratie opnieuw"
                        lblDeclaratie_ID_MeldaVik_As_String.DataContext = Dorviren_Bestand_Clipboard
                        lblDeclaratie_ID_As_String.DataContext = Dorviren_Bestand_Clipboard
                        lblDeclaratie_Status_As_String.DataContext = Dorviren_Bestand_Clipboard
                        lblDeclaratienummer.DataContext = Dorviren_Bestand_Clipboard
                        Tab_WebSite_Group_Clipboard_Button_Clipboard.DataContext = Dorviren_Bestand_Clipboard
                    Else
                        lblDeclaratie_ID_MeldaVik_As_String.DataContext = Dorviren_Bestand_Clipboard
                        lblDeclaratie_ID_As_String.DataContext = Dorviren_Bestand_Clipboard
                        lblDeclaratie_Status_As_String.DataContext = Dorviren_Bestand_Clipboard
                        lblDeclaratienummer.DataContext = Dorviren_Bestand_Clipboard
                        Tab_WebSite_Group_Clipboard_Button_Clipboard.DataContext = Dorviren_Bestand_Clipboard
                        lblDeclaratie_ID_As_String.Text = Dorviren_Bestand_Clipboard.Declaratie_ID_As_String
                    End If
                Catch ex As Exception
                    ' Any exception inside the selection block produces the same retry message and
                    ' binds the controls to whatever the shared object holds at that moment.
                    lblDeclaratie_ID_As_String.Text = "De selectie is niet gelukt, selecteer de declaratie opnieuw"
                    lblDeclaratie_ID_MeldaVik_As_String.DataContext = Dorviren_Bestand_Clipboard
                    lblDeclaratie_ID_As_String.DataContext = Dorviren_Bestand_Clipboard
                    lblDeclaratie_Status_As_String.DataContext = Dorviren_Bestand_Clipboard
                    lblDeclaratienummer.DataContext = Dorviren_Bestand_Clipboard
                    Tab_WebSite_Group_Clipboard_Button_Clipboard.DataContext = Dorviren_Bestand_Clipboard
                End Try
            End If
        Catch ex As Exception
            ' Reached only by failures outside the inner block, such as selecting or focusing the
            ' item. The shared object may then not be rebound to the labels.
            MsgBox("Het listbox item kan niet worden geconverteerd." + Environment.NewLine + ex.Message, MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxSetForeground, "MeldaVik")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the sort direction from the ribbon into SortType_Actueel. It then re-sorts both
    ''' current lists, the main list and the status list, each through a temporary DorvirenBestanden
    ''' wrapper. Each sorted result is written back to its field and set as the list's ItemsSource.
    ''' </summary>
    Private Sub Sorteren_Actueel(sender As Object, e As RoutedEventArgs)
        ' IsChecked is a nullable Boolean. When it is Nothing, If treats it as False, so the
        ' direction falls back to ascending.
        If Tab_Actueel_Group_Sorteren_RibbonRadioButton_SortDescending.IsChecked Then
            SortType_Actueel = Request.DorvirenBestand.BestandComparer.SortType.Descendens
        Else
            SortType_Actueel = Request.DorvirenBestand.BestandComparer.SortType.Ascendens
        End If
        With lstVerzondenDeclaraties_Actueel
            ' An empty collection is skipped, but SortType_Actueel has already been updated and is
            ' used on the next sort.
            If Dorviren_Bestanden_Actueel.Count > 0 Then
                Dim objBestanden As New DorvirenBestanden With {
                    .dorvirenBestanden = Dorviren_Bestanden_Actueel}
                objBestanden.ListItems_SetColumnWidth()
                ' The sort key is always the MeldaVik ID in its string form. Only the direction
                ' comes from the ribbon.
                Dorviren_Bestanden_Actueel = objBestanden.ListItems_Sorteren( _
                Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Actueel)
                ' The field is reassigned before the binding, so later code and the list refer to
                ' the same sorted collection. Items.Refresh regenerates the displayed items, and
                ' UpdateLayout forces the layout pass to run immediately.
                .ItemsSource = Dorviren_Bestanden_Actueel
                .Items.Refresh()
                .BringIntoView()
                .UpdateLayout()
            End If
        End With
        ' The status list reuses SortType_Actueel and the same sort key, so both current lists
        ' always sort in the same direction.
        With lstVerzondenDeclaraties_StatusDorviren_Actueel
            If Dorviren_Bestanden_StatusDorviren_Actueel.Count > 0 Then
                Dim objBestanden As New DorvirenBestanden With {
                    .dorvirenBestanden = Dorviren_Bestanden_StatusDorviren_Actueel}
                objBestanden.ListItems_SetColumnWidth()
                Dorviren_Bestanden_StatusDorviren_Actueel = objBestanden.ListItems_Sorteren( _
                Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Actueel)
                .ItemsSource = Dorviren_Bestanden_StatusDorviren_Actueel
                .Items.Refresh()
                .BringIntoView()
                .UpdateLayout()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Archive counterpart of Sorteren_Actueel. It takes its direction from the archive tab's radio
    ''' button and stores it in SortType_Archief. It re-sorts the archive list and the archive
    ''' status list by the same ID key used for the current lists, skipping either list when it is
    ''' empty.
    ''' </summary>
    Private Sub Sorteren_Archief(sender As Object, e As RoutedEventArgs)
        If Tab_Archief_Group_Sorteren_RibbonRadioButton_SortDescending.IsChecked Then
            SortType_Archief = Request.DorvirenBestand.BestandComparer.SortType.Descendens
        Else
            SortType_Archief = Request.DorvirenBestand.BestandComparer.SortType.Ascendens
        End If
        With lstVerzondenDeclaraties_Archief
            If Dorviren_Bestanden_Archief.Count > 0 Then
                Dim objBestanden As New DorvirenBestanden With {
                    .dorvirenBestanden = Dorviren_Bestanden_Archief}
                objBestanden.ListItems_SetColumnWidth()
                Dorviren_Bestanden_Archief = objBestanden.ListItems_Sorteren( _
                Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Archief)
                .ItemsSource = Dorviren_Bestanden_Archief
                .Items.Refresh()
                .BringIntoView()
                .UpdateLayout()
            End If
        End With
        With lstVerzondenDeclaraties_StatusDorviren_Archief
            If Dorviren_Bestanden_StatusDorviren_Archief.Count > 0 Then
                Dim objBestanden As New DorvirenBestanden With {
                    .dorvirenBestanden = Dorviren_Bestanden_StatusDorviren_Archief}
                objBestanden.ListItems_SetColumnWidth()
                Dorviren_Bestanden_StatusDorviren_Archief = objBestanden.ListItems_Sorteren( _
                Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Archief)
                .ItemsSource = Dorviren_Bestanden_StatusDorviren_Archief
                .Items.Refresh()
                .BringIntoView()
                .UpdateLayout()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Hides the waiting progress bar, collapses its width to zero and sets the cursor back to an
    ''' arrow.
    ''' </summary>
    Private Sub WaitingProgressBar_Hide()
        If WaitingProgressBar.Visibility = Visibility.Visible Then
            WaitingProgressBar.Visibility = Visibility.Hidden
        End If
        ' The string "0" is converted to a Double width when it is assigned.
        WaitingProgressBar.Width = "0"
        ' Assigning Arrow instead of Nothing keeps an application-wide cursor override in place.
        ' The arrow then shows over every control until OverrideCursor is changed again.
        System.Windows.Input.Mouse.OverrideCursor = System.Windows.Input.Cursors.Arrow
    End Sub

#Region "temp"

    Private Sub Tijdelijk()
    End Sub
#End Region

End Class
