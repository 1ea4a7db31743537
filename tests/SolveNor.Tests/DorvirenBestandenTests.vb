Imports System.Collections.ObjectModel
Imports System.Drawing
Imports SolveNor.Request
Imports Xunit
Imports CompareType = SolveNor.Request.DorvirenBestand.BestandComparer.CompareType
Imports SortType = SolveNor.Request.DorvirenBestand.BestandComparer.SortType

''' <summary>
''' The claim lists as MainWindow handles them: DorvirenBestanden sizes the columns of a list and
''' returns it sorted.
''' </summary>
Public Class DorvirenBestandenTests

    ''' <summary>
    ''' Builds a claim list in the given order. Every text column comes from the one number, so a
    ''' sort on any column can be checked through the numbers alone. For example, "9" gives Dorviren
    ''' ID "000000000009" and status "Status 9". Because of CLng, every argument must be numeric
    ''' text.
    ''' </summary>
    Private Shared Function MaakLijst(ParamArray nummers() As String) As ObservableCollection(Of DorvirenBestand)
        Dim resultaat As New ObservableCollection(Of DorvirenBestand)
        For Each nummer In nummers
            resultaat.Add(New DorvirenBestand With {
                .Declaratie_ID_MeldaVik_As_String = nummer,
                .Declaratie_ID_MeldaVik_As_Long = CLng(nummer),
                .Declaratie_ID_Dorviren_As_String = nummer.PadLeft(12, "0"c),
                .Declaratie_Status_As_String = "Status " & nummer})
        Next
        Return resultaat
    End Function

    ''' <summary>
    ''' Reduces a list to its claim numbers, in order, so that Assert.Equal checks only the order
    ''' the sort produced.
    ''' </summary>
    Private Shared Function Nummers(lijst As IEnumerable(Of DorvirenBestand)) As String()
        Return lijst.Select(Function(b) b.Declaratie_ID_MeldaVik_As_String).ToArray()
    End Function

    <Fact>
    Public Sub Sorteren_OpDeclaratienummer_Oplopend_SorteertAlsTekst()
        Dim bestanden As New DorvirenBestanden With {.dorvirenBestanden = MaakLijst("9", "100", "10")}

        ' The sort compares the numbers as text, not as values. "10" < "100" < "9" because
        ' characters are compared one by one and '1' comes before '9'.
        Dim gesorteerd = bestanden.ListItems_Sorteren(CompareType.Declaratie_ID_MeldaVik_As_String, SortType.Ascendens)

        Assert.Equal({"10", "100", "9"}, Nummers(gesorteerd))
    End Sub

    <Fact>
    Public Sub Sorteren_OpDeclaratienummer_Aflopend()
        Dim bestanden As New DorvirenBestanden With {.dorvirenBestanden = MaakLijst("10", "9", "100")}

        ' Descending is the exact reverse of that text order: "9", "100", "10".
        Dim gesorteerd = bestanden.ListItems_Sorteren(CompareType.Declaratie_ID_MeldaVik_As_String, SortType.Descendens)

        Assert.Equal({"9", "100", "10"}, Nummers(gesorteerd))
    End Sub

    <Fact>
    Public Sub Sorteren_OpStatus_OplopendEnAflopend()
        Dim bestanden As New DorvirenBestanden With {.dorvirenBestanden = MaakLijst("2", "3", "1")}

        ' The statuses differ only in their trailing number, so "Status 1" to "Status 3" follow
        ' the numbers in both directions.
        Assert.Equal({"1", "2", "3"}, Nummers(bestanden.ListItems_Sorteren(CompareType.Declaratie_Status_As_String, SortType.Ascendens)))
        Assert.Equal({"3", "2", "1"}, Nummers(bestanden.ListItems_Sorteren(CompareType.Declaratie_Status_As_String, SortType.Descendens)))
    End Sub

    <Fact>
    Public Sub Sorteren_OnbekendeSorteringOfLegeRegel_GeeftDezelfdeLijstTerug()
        Dim lijst = MaakLijst("2", "1")
        Dim bestanden As New DorvirenBestanden With {.dorvirenBestanden = lijst}

        ' 99 is not a member of CompareType. The test expects the very same collection instance
        ' back, not a sorted copy, with its order untouched.
        Dim resultaat = bestanden.ListItems_Sorteren(CType(99, CompareType), SortType.Ascendens)

        Assert.Same(lijst, resultaat)
        Assert.Equal({"2", "1"}, Nummers(resultaat))

        ' A Nothing entry in the list also makes the sort return the input collection as it
        ' stands, even for a known compare type.
        lijst.Add(Nothing)
        Assert.Same(lijst, bestanden.ListItems_Sorteren(CompareType.Declaratie_Status_As_String, SortType.Ascendens))
    End Sub

    <Fact>
    Public Sub Kolombreedte_Vet_SchrijftDeVetteBreedtesOpElkItem()
        Dim lijst = MaakLijst("1", "123456789012")
        Dim bestanden As New DorvirenBestanden With {.dorvirenBestanden = lijst}

        ' Declaratie_FontStyle_Bold is left unset here, and with that default the bold widths and
        ' the claim-number width are the ones written.
        bestanden.ListItems_SetColumnWidth()

        ' Every item gets the widths of the widest item, so the "1" row carries the same widths as
        ' the twelve-digit row. The regular widths stay 0 because only the bold widths were
        ' written.
        Assert.All(lijst, Sub(b)
                              Assert.Equal(lijst(1).Width_Declaratie_ID_Bold, b.Width_Declaratie_ID_Bold)
                              Assert.Equal(lijst(1).Width_Declaratie_Status_Bold, b.Width_Declaratie_Status_Bold)
                              Assert.Equal(lijst(1).Width_Declaratie_ID_MeldaVik, b.Width_Declaratie_ID_MeldaVik)
                              Assert.Equal(0.0F, b.Width_Declaratie_ID_Regular)
                              Assert.Equal(0.0F, b.Width_Declaratie_Status_Regular)
                          End Sub)
        Assert.True(lijst(0).Width_Declaratie_ID_Bold > 0)
    End Sub

    <Fact>
    Public Sub Kolombreedte_Normaal_SchrijftDeNormaleBreedtes()
        Dim lijst = MaakLijst("1", "123456789012")
        ' Setting the style to Regular switches which width pair is written; the bold pair is left
        ' at 0.
        Dim bestanden As New DorvirenBestanden With {.dorvirenBestanden = lijst, .Declaratie_FontStyle_Bold = FontStyle.Regular}

        bestanden.ListItems_SetColumnWidth()

        Assert.All(lijst, Sub(b)
                              Assert.Equal(lijst(1).Width_Declaratie_ID_Regular, b.Width_Declaratie_ID_Regular)
                              Assert.Equal(lijst(1).Width_Declaratie_Status_Regular, b.Width_Declaratie_Status_Regular)
                              Assert.Equal(0.0F, b.Width_Declaratie_ID_Bold)
                              Assert.Equal(0.0F, b.Width_Declaratie_Status_Bold)
                          End Sub)
        Assert.True(lijst(0).Width_Declaratie_Status_Regular > 0)
    End Sub

    <Fact>
    Public Sub Kolombreedte_KorteWaarden_NietSmallerDanDeKop()
        Dim lijst As New ObservableCollection(Of DorvirenBestand) From {
            New DorvirenBestand With {.Declaratie_ID_MeldaVik_As_String = "", .Declaratie_ID_Dorviren_As_String = "", .Declaratie_Status_As_String = ""}}
        Dim bestanden As New DorvirenBestanden With {.dorvirenBestanden = lijst}

        bestanden.ListItems_SetColumnWidth()

        ' The 1x1 bitmap only supplies a Graphics object to measure with. The minimum is each
        ' heading's width in 10-pixel Segoe UI regular, so empty values still give columns at
        ' least as wide as "Decl.nr.", "Dorviren ID" and "Status".
        Using grafisch As Graphics = Graphics.FromImage(New Bitmap(1, 1))
            Dim kop As Func(Of String, Single) = Function(tekst) grafisch.MeasureString(tekst, New Font("Segoe UI", 10, FontStyle.Regular, GraphicsUnit.Pixel)).Width
            Assert.True(lijst(0).Width_Declaratie_ID_MeldaVik >= kop("Decl.nr."))
            Assert.True(lijst(0).Width_Declaratie_ID_Bold >= kop("Dorviren ID"))
            Assert.True(lijst(0).Width_Declaratie_Status_Bold >= kop("Status"))
        End Using
    End Sub

End Class
