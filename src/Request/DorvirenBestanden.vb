' Works out pixel widths for three list columns and sorts the list of DorvirenBestand items.
' ListItems_SetColumnWidth measures each column's header text and every item's cell text with
' GDI+, keeps the widest value per column, adds padding, and writes the result back onto every
' item. Which width properties receive the ID and Status widths depends on whether the stored font
' style is exactly Bold. ListItems_Sorteren builds a reordered copy keyed on one of three item
' values. Both methods read the shared dorvirenBestanden collection and skip or absorb failures
' instead of throwing.
Imports System.Drawing

Namespace Request
Public Class DorvirenBestanden
Implements IObservable
    ''' <summary>
    ''' Backing field that starts as Bold. The width method tests this field directly, so only a
    ''' value of exactly Bold selects the Bold width properties.
    ''' </summary>
    Private Property _Declaratie_FontStyle_Bold As FontStyle = FontStyle.Bold
    Public Property dorvirenBestanden As ObjectModel.ObservableCollection(Of DorvirenBestand)

    Public Property Declaratie_FontStyle_Bold As FontStyle
        Get
            ' A stored 0 reads back as Regular. Any other value, including a combination such as
            ' Bold Or Italic, comes back unchanged and becomes the style of the cell font.
            Return IIf(Me._Declaratie_FontStyle_Bold <> 0, Me._Declaratie_FontStyle_Bold, FontStyle.Regular)
        End Get
        Set(value As FontStyle)
            Me._Declaratie_FontStyle_Bold = value
        End Set
    End Property

    ''' <summary>
    ''' The result is a side effect on the items, not a return value. A Nothing collection throws
    ''' inside the first Try and falls back to 100/200/200; the second loop then throws as well and
    ''' is silenced, so no item changes. An empty collection leaves header width plus padding.
    ''' Nothing items are skipped in both loops.
    ''' </summary>
    Public Sub ListItems_SetColumnWidth() Implements IObservable.ListItems_SetColumnWidth
        Dim declaratieFontStyle As FontStyle = Me.Declaratie_FontStyle_Bold
        ' The 1x1 bitmap only supplies a Graphics for MeasureString. Nothing is drawn on it. The
        ' bitmap and the two fonts are made once per call and released at its end.
        Using bitmap As New Bitmap(1, 1), grafischObject As Graphics = Graphics.FromImage(bitmap),
              lettertypeKop As New Font("Segoe UI", 10, FontStyle.Regular, GraphicsUnit.Pixel),
              lettertypeCel As New Font("Segoe UI", 12, declaratieFontStyle, GraphicsUnit.Pixel)
            ' The header labels use the smaller 10px font. Their widths seed each maximum, so a
            ' column is never narrower than its header.
            Dim declaratie_ID_TabDents_As_String_Width As Single = grafischObject.MeasureString("Decl.nr.", lettertypeKop).Width
            Dim declaratie_ID_As_String_Width As Single = grafischObject.MeasureString("Dorviren ID", lettertypeKop).Width
            Dim declaratie_Status_As_String_Width As Single = grafischObject.MeasureString("Status", lettertypeKop).Width
            Try
                For Each bestand In Me.dorvirenBestanden
                    If bestand IsNot Nothing Then
                        With bestand
                            ' Each cell is measured in the 12px font with the chosen style.
                            ' Example: if the header measures 40.2 and the widest cell measures
                            ' 55.7, the value becomes 55.7 and then 61.7 after padding.
                            Dim declaratieWidth As Single = grafischObject.MeasureString(.Declaratie_ID_MeldaVik_As_String, lettertypeCel).Width
                            If declaratieWidth > declaratie_ID_TabDents_As_String_Width Then declaratie_ID_TabDents_As_String_Width = declaratieWidth
                            declaratieWidth = grafischObject.MeasureString(.Declaratie_ID_As_String, lettertypeCel).Width
                            If declaratieWidth > declaratie_ID_As_String_Width Then declaratie_ID_As_String_Width = declaratieWidth
                            declaratieWidth = grafischObject.MeasureString(.Declaratie_Status_As_String, lettertypeCel).Width
                            If declaratieWidth > declaratie_Status_As_String_Width Then declaratie_Status_As_String_Width = declaratieWidth
                        End With
                    End If
                Next
                ' Padding is added only after the loop finishes, so it is applied once to the
                ' final maximum. The first column gets 6 and the other two get 4.
                declaratie_ID_TabDents_As_String_Width += 6
                declaratie_ID_As_String_Width += 4
                declaratie_Status_As_String_Width += 4
            Catch ex As Exception
                ' These fixed fallback widths apply when measuring throws, for instance when
                ' dorvirenBestanden is Nothing. They get no padding.
                declaratie_ID_TabDents_As_String_Width = 100
                declaratie_ID_As_String_Width = 200
                declaratie_Status_As_String_Width = 200
            End Try

            Try
                ' Any failure in this block is swallowed, so items earlier in the list may already
                ' hold new widths while later ones keep their old values.
                ' Width_Declaratie_ID_MeldaVik is set in both branches.
                If Me._Declaratie_FontStyle_Bold = FontStyle.Bold Then
                    For Each bestand In Me.dorvirenBestanden
                        If bestand IsNot Nothing Then
                            With bestand
                                .Width_Declaratie_ID_MeldaVik = declaratie_ID_TabDents_As_String_Width
                                .Width_Declaratie_ID_Bold = declaratie_ID_As_String_Width
                                .Width_Declaratie_Status_Bold = declaratie_Status_As_String_Width
                            End With
                        End If
                    Next
                Else
                    For Each bestand In Me.dorvirenBestanden
                        If bestand IsNot Nothing Then
                            With bestand
                                .Width_Declaratie_ID_MeldaVik = declaratie_ID_TabDents_As_String_Width
                                .Width_Declaratie_ID_Regular = declaratie_ID_As_String_Width
                                .Width_Declaratie_Status_Regular = declaratie_Status_As_String_Width
                            End With
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Returns a new collection and leaves dorvirenBestanden in its current order, so the caller must
    ''' use the result. An unknown compareType, or any exception, returns the existing instance
    ''' itself rather than a copy.
    ''' </summary>
    Public Function ListItems_Sorteren(ByVal compareType As DorvirenBestand.BestandComparer.CompareType, ByVal sortType As DorvirenBestand.BestandComparer.SortType) As ObjectModel.ObservableCollection(Of DorvirenBestand) Implements IObservable.ListItems_Sorteren
        ' OrderBy and OrderByDescending are stable, so items with equal keys keep their current
        ' relative order. The new collection's constructor enumerates the query. If an item is
        ' Nothing, its key selector throws during that enumeration, and the Catch returns the
        ' unsorted collection instead.
        Try
            ' Any sortType other than Ascendens sorts descending.
            If sortType = DorvirenBestand.BestandComparer.SortType.Ascendens Then
                Select Case compareType
                    Case SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_Status_As_String
                        Return New ObjectModel.ObservableCollection(Of DorvirenBestand)(Me.dorvirenBestanden.OrderBy(Function(x) x.Declaratie_Status_As_String))
                    Case SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_Long
                        ' The Long key and the String key of the same ID can order differently. 9
                        ' comes before 10 as a number, but "10" comes before "9" as text because
                        ' "1" sorts before "9".
                        Return New ObjectModel.ObservableCollection(Of DorvirenBestand)(Me.dorvirenBestanden.OrderBy(Function(x) x.Declaratie_ID_MeldaVik_As_Long))
                    Case SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String
                        Return New ObjectModel.ObservableCollection(Of DorvirenBestand)(Me.dorvirenBestanden.OrderBy(Function(x) x.Declaratie_ID_MeldaVik_As_String))
                    Case Else
                        Return Me.dorvirenBestanden
                End Select
            Else
                Select Case compareType
                    Case SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_Status_As_String
                        Return New ObjectModel.ObservableCollection(Of DorvirenBestand)(Me.dorvirenBestanden.OrderByDescending(Function(x) x.Declaratie_Status_As_String))
                    Case SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_Long
                        Return New ObjectModel.ObservableCollection(Of DorvirenBestand)(Me.dorvirenBestanden.OrderByDescending(Function(x) x.Declaratie_ID_MeldaVik_As_Long))
                    Case SolveNor.Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String
                        Return New ObjectModel.ObservableCollection(Of DorvirenBestand)(Me.dorvirenBestanden.OrderByDescending(Function(x) x.Declaratie_ID_MeldaVik_As_String))
                    Case Else
                        Return Me.dorvirenBestanden
                End Select
            End If
        Catch ex As Exception
            Return Me.dorvirenBestanden
        End Try
    End Function

End Class
End Namespace
