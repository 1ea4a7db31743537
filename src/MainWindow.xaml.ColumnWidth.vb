' Refreshes six list views in the main window from their collections of Dorviren file entries.
' Each block follows the same path. A non-empty collection goes through a new DorvirenBestanden
' helper that runs ListItems_SetColumnWidth and then returns a sorted collection, which replaces
' the field. That collection is bound to the list, and the GridView columns are sized from the
' first entry's width values plus small padding. The list is then refreshed and shown, while an
' empty collection just hides its list. The blocks share no state, so each list can be changed on
' its own.
Imports System.Collections.ObjectModel
Imports System.Windows.Threading
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports System.Windows
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Win32
Imports System.Windows.Controls
Imports SolveNor.GlobalModule_Crypt

Partial Public Class MainWindow
    Inherits System.Windows.Window

#Region " Scherm elementen vullen "

    ''' <summary>
    ''' Sorts every non-empty collection and binds it to its list. Column widths come from the first
    ''' sorted entry, and a list with no entries is hidden.
    ''' </summary>
    Private Sub Dorviren_EDPService_Indienen_Set_ColumnWidth()
        With lstOpvragen
            ' Item(0) is read further down, so this guard keeps an empty collection from throwing
            ' there; only the hide branch runs for zero entries.
            If Dorviren_Bestanden_Opvragen.Count > 0 Then
                With New SolveNor.Request.DorvirenBestanden
                    .dorvirenBestanden = Dorviren_Bestanden_Opvragen
                    ' Sets a regular font style before widths are computed. The second column of
                    ' this list is later sized from Width_Declaratie_Status_Regular instead of a
                    ' bold width.
                    .Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Regular
                    .ListItems_SetColumnWidth()
                    ' The sorted result replaces the field, so the binding and the width lookups
                    ' below use the sorted order. The key is Declaratie_ID_MeldaVik compared as a
                    ' string. This list uses the archive sort type.
                    Dorviren_Bestanden_Opvragen = .ListItems_Sorteren(SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Archief)
                End With

                .ItemsSource = Dorviren_Bestanden_Opvragen
                ' DirectCast requires the list's View to be a GridView, or it throws. Column 0 is
                ' never resized here.
                With DirectCast(.View, GridView).Columns
                    ' Adds 3 units of padding, so a stored width of 120 gives a column of 123.
                    .Item(1).Width = Dorviren_Bestanden_Opvragen.Item(0).Width_Declaratie_ID_MeldaVik + 3.0F
                    .Item(2).Width = Dorviren_Bestanden_Opvragen.Item(0).Width_Declaratie_Status_Regular + 0.0F
                End With
                ' Refresh, BringIntoView and UpdateLayout redraw the rows, scroll the list into
                ' view and apply the new widths before it is made visible.
                .Items.Refresh()
                .BringIntoView()
                .UpdateLayout()
                .Visibility = Visibility.Visible
            Else
                ' Hidden, unlike Collapsed, keeps the list's layout space, so nearby controls do
                ' not move when it empties.
                .Visibility = Visibility.Hidden
            End If
        End With
        ' No font style is set here, and three columns are sized. Columns 2 and 3 take the bold ID
        ' and bold status widths.
        With lstVerzondenDeclaraties_Actueel
            If Dorviren_Bestanden_Actueel.Count > 0 Then
                With New SolveNor.Request.DorvirenBestanden
                    .dorvirenBestanden = Dorviren_Bestanden_Actueel
                    .ListItems_SetColumnWidth()
                    Dorviren_Bestanden_Actueel = .ListItems_Sorteren(SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Actueel)
                End With

                .ItemsSource = Dorviren_Bestanden_Actueel
                With DirectCast(.View, GridView).Columns
                    .Item(1).Width = Dorviren_Bestanden_Actueel.Item(0).Width_Declaratie_ID_MeldaVik + 0.0F
                    ' A bold ID width of 80 becomes 82, and in the next line a bold status width
                    ' of 95 becomes 96.
                    .Item(2).Width = Dorviren_Bestanden_Actueel.Item(0).Width_Declaratie_ID_Bold + 2.0F
                    .Item(3).Width = Dorviren_Bestanden_Actueel.Item(0).Width_Declaratie_Status_Bold + 1.0F
                End With
                .Items.Refresh()
                .BringIntoView()
                .UpdateLayout()
                .Visibility = Visibility.Visible
            Else
                .Visibility = Visibility.Hidden
            End If
        End With
        ' Same as the current-sent block, but it sorts with the archive sort type.
        With lstVerzondenDeclaraties_Archief
            If Dorviren_Bestanden_Archief.Count > 0 Then
                With New SolveNor.Request.DorvirenBestanden
                    .dorvirenBestanden = Dorviren_Bestanden_Archief
                    .ListItems_SetColumnWidth()
                    Dorviren_Bestanden_Archief = .ListItems_Sorteren(SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Archief)
                End With

                .ItemsSource = Dorviren_Bestanden_Archief
                With DirectCast(.View, GridView).Columns
                    .Item(1).Width = Dorviren_Bestanden_Archief.Item(0).Width_Declaratie_ID_MeldaVik + 0.0F
                    .Item(2).Width = Dorviren_Bestanden_Archief.Item(0).Width_Declaratie_ID_Bold + 2.0F
                    .Item(3).Width = Dorviren_Bestanden_Archief.Item(0).Width_Declaratie_Status_Bold + 1.0F
                End With
                .Items.Refresh()
                .BringIntoView()
                .UpdateLayout()
                .Visibility = Visibility.Visible
            Else
                .Visibility = Visibility.Hidden
            End If
        End With


        With lstDownload
            If Dorviren_Bestanden_Download.Count > 0 Then

                ' Only this list detaches its ItemsSource before the helper processes and replaces
                ' the bound collection.
                .ItemsSource = Nothing
                With New SolveNor.Request.DorvirenBestanden
                    .dorvirenBestanden = Dorviren_Bestanden_Download
                    .Declaratie_FontStyle_Bold = System.Drawing.FontStyle.Regular
                    .ListItems_SetColumnWidth()
                    ' The download list sorts with the current sort type, while the request list
                    ' above uses the archive one.
                    Dorviren_Bestanden_Download = .ListItems_Sorteren(SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Actueel)
                End With

                .ItemsSource = Dorviren_Bestanden_Download
                With DirectCast(.View, GridView).Columns
                    .Item(1).Width = Dorviren_Bestanden_Download.Item(0).Width_Declaratie_ID_MeldaVik + 3.0F
                    .Item(2).Width = Dorviren_Bestanden_Download.Item(0).Width_Declaratie_Status_Regular + 0.0F
                End With
                .Items.Refresh()
                .BringIntoView()
                .UpdateLayout()
                .Visibility = Visibility.Visible
            Else
                .Visibility = Visibility.Hidden
            End If
        End With


        ' The status lists size only two columns, with the ID width plus 3 and the bold status
        ' width without padding. No font style is set first.
        With lstVerzondenDeclaraties_StatusDorviren_Actueel
            If Dorviren_Bestanden_StatusDorviren_Actueel.Count > 0 Then
                With New SolveNor.Request.DorvirenBestanden
                    .dorvirenBestanden = Dorviren_Bestanden_StatusDorviren_Actueel
                    .ListItems_SetColumnWidth()
                    Dorviren_Bestanden_StatusDorviren_Actueel = .ListItems_Sorteren(SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Actueel)
                End With

                .ItemsSource = Dorviren_Bestanden_StatusDorviren_Actueel
                With DirectCast(.View, GridView).Columns
                    .Item(1).Width = Dorviren_Bestanden_StatusDorviren_Actueel.Item(0).Width_Declaratie_ID_MeldaVik + 3.0F
                    .Item(2).Width = Dorviren_Bestanden_StatusDorviren_Actueel.Item(0).Width_Declaratie_Status_Bold + 0.0F
                End With
                .Items.Refresh()
                .BringIntoView()
                .UpdateLayout()
                .Visibility = Visibility.Visible
            Else
                .Visibility = Visibility.Hidden
            End If
        End With

        With lstVerzondenDeclaraties_StatusDorviren_Archief
            If Dorviren_Bestanden_StatusDorviren_Archief.Count > 0 Then
                With New SolveNor.Request.DorvirenBestanden
                    .dorvirenBestanden = Dorviren_Bestanden_StatusDorviren_Archief
                    .ListItems_SetColumnWidth()
                    ' The archive status list sorts with the archive sort type, and the current
                    ' status list above uses the current one.
                    Dorviren_Bestanden_StatusDorviren_Archief = .ListItems_Sorteren(SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Archief)
                End With

                .ItemsSource = Dorviren_Bestanden_StatusDorviren_Archief
                With DirectCast(.View, GridView).Columns
                    .Item(1).Width = Dorviren_Bestanden_StatusDorviren_Archief.Item(0).Width_Declaratie_ID_MeldaVik + 3.0F
                    .Item(2).Width = Dorviren_Bestanden_StatusDorviren_Archief.Item(0).Width_Declaratie_Status_Bold + 0.0F
                End With
                .Items.Refresh()
                .BringIntoView()
                .UpdateLayout()
                .Visibility = Visibility.Visible
            Else
                .Visibility = Visibility.Hidden
            End If
        End With
    End Sub

#End Region

End Class
