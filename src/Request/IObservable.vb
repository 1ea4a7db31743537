Imports System.Collections.ObjectModel

Namespace Request
''' <summary>
''' What a list of claim files offers the window: column widths for its items and a sorted copy.
''' </summary>
Public Interface IObservable
    Sub ListItems_SetColumnWidth()
    Function ListItems_Sorteren(ByVal compareType As DorvirenBestand.BestandComparer.CompareType, ByVal sortType As DorvirenBestand.BestandComparer.SortType) As ObservableCollection(Of DorvirenBestand)
End Interface
End Namespace
