' Moves claims that the user has selected in the list of current sent claims into the archive part
' of the main window, moving each file on disk and shifting its entries between shared
' collections. The handler confirms once, then goes through the selected items one at a time. For
' each item it first moves the file, either through SendToDirectoryArchief or to a folder for
' faulty return data. Only when that step gives Yes does it move the claim and its status messages
' from the two current collections into the two archive collections. It then re-sorts all four
' collections, rebinds the four list views and awaits VulLijstVerzondenDeclaraties_Archief.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports System.Collections.ObjectModel
Imports System.Data.SqlClient

Imports System.Security.Authentication

Imports System.ServiceModel
Imports System.ServiceModel.Channels

Imports system.Text.RegularExpressions
Imports System.Runtime.Serialization.Json
Imports System.Windows.Interop
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports System.Windows.Threading.DispatcherPriority
Imports System.Xml.XPath

Partial Public Class MainWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Asks once for confirmation, then handles each selected sent claim. A file whose name
    ''' contains "Dorviren" goes to the archive. Any other file is offered a move to the folder for
    ''' faulty return data. Each moved claim and its status messages are then shifted from the
    ''' current collections to the archive collections, and all four lists are rebound.
    ''' </summary>
    Private Async Sub NaarArchief(sender As Object, e As RoutedEventArgs)
        ' Any exception below that is not caught by the inner handler ends the whole loop at once,
        ' so items handled before it stay moved and later items are left untouched.
        Try
            Dim intCount As Integer
            intCount = lstVerzondenDeclaraties_Actueel.SelectedItems.Count
            Dim strMsg As String
            strMsg = String.Empty
            If intCount = 1 Then
                ' With exactly one item selected, SelectedValue is that item, so its number and
                ' body text can be shown in the question.
                strMsg = "Het geselecteerde bestand met declaratienummer " & CType(lstVerzondenDeclaraties_Actueel.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_ID_MeldaVik_As_String & Environment.NewLine & Environment.NewLine
                Dim strInfo As String = String.Empty
                strInfo = strInfo & CType(lstVerzondenDeclaraties_Actueel.SelectedValue, SolveNor.Request.DorvirenBestand).Declaratie_BodyTekst
                strMsg = strMsg & strInfo & Environment.NewLine & Environment.NewLine
                strMsg = strMsg & "naar het archief verplaatsen?"
            Else
                strMsg = "De geselecteerde " & intCount.ToString & " bestanden naar het archief verplaatsen?"
            End If
            ' The default button is No, so pressing Enter does not move anything.
            Dim msgResult = MessageBox.Show(strMsg, m_strAppTitle, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No)
            ' Exit Try skips the whole loop and the final visibility update, leaving the lists as
            ' they were.
            If msgResult <> MessageBoxResult.Yes Then Exit Try
            ' The selection is copied to a list first, because removing items from the bound
            ' collection inside the loop changes SelectedItems.
            For Each itm In lstVerzondenDeclaraties_Actueel.SelectedItems.Cast(Of Object).ToList
                Dim itmNew As SolveNor.Request.DorvirenBestand = Nothing
                ' The implicit conversion throws if an item is not a DorvirenBestand, and the
                ' outer handler then stops the loop.
                itmNew = itm
                Dim strTemp As String = itmNew.Declaratie_FileName
                Dim strMsg2 As String = String.Empty
                ' InStr is 1-based and returns 0 when the text is absent, so any positive value
                ' means the file name contains it.
                Dim intNaam As Integer = InStr(strTemp, "Dorviren")
                ' The path is joined by plain concatenation, so m_strCurrentPath must end with a
                ' separator, for example "C:\Data\" & "Verzonden\" & "a_Dorviren.xml".
                Dim strNewLocation As String = m_strCurrentPath & "Verzonden\" & strTemp
                If intNaam > 0 Then
                    Dim strDeclaratieID_Dorviren As String = itmNew.Declaratie_ID_As_String
                    Dim blnMove As Boolean = SendToDirectoryArchief(strNewLocation, strDeclaratieID_Dorviren, strTemp)
                    ' On failure the OK box sets msgResult to OK rather than Yes, so the
                    ' collection shift below is skipped for this item.
                    If blnMove = False Then
                        strMsg2 = "Het bestand '" & strTemp & "'is NIET automatisch verplaatst naar " & m_strCurrentPath & "Archief."
                        msgResult = MessageBox.Show(strMsg2, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Exclamation, MessageBoxResult.No)
                    Else
                        ' Setting Yes by hand lets a successful archive move fall through to the
                        ' same collection shift as a confirmed manual move.
                        msgResult = MessageBoxResult.Yes
                    End If
                Else
                    strMsg2 = "De naam 'Dorviren' ontbreekt in de bestandsnaam." & Environment.NewLine & Environment.NewLine
                    strMsg2 = strMsg2 & "Het bestand " & Environment.NewLine & Environment.NewLine
                    strMsg2 = strMsg2 & strTemp & Environment.NewLine & Environment.NewLine
                    strMsg2 = strMsg2 & "is NIET automatisch verplaatst naar" & Environment.NewLine & Environment.NewLine
                    strMsg2 = strMsg2 & m_strCurrentPath & "Archief." & Environment.NewLine & Environment.NewLine
                    strMsg2 = strMsg2 & "Dit bestand verplaatsen naar de directory" & Environment.NewLine & Environment.NewLine
                    strMsg2 = strMsg2 & m_strCurrentPath & "Ontvangen\Onjuiste retourinformatie\?" & Environment.NewLine & Environment.NewLine
                    msgResult = MessageBox.Show(strMsg2, m_strAppTitle, MessageBoxButton.YesNoCancel, MessageBoxImage.Question, MessageBoxResult.No)
                    ' No or Cancel only skips this item, and the loop goes on with the next
                    ' selected file.
                    If msgResult = MessageBoxResult.Yes Then
                        ' CreateDirectory does nothing for folders that already exist, so these
                        ' calls are harmless on later runs.
                        System.IO.Directory.CreateDirectory(m_strCurrentPath)
                        System.IO.Directory.CreateDirectory(m_strCurrentPath & "Ontvangen")
                        System.IO.Directory.CreateDirectory(m_strCurrentPath & "Ontvangen\Onjuiste retourinformatie")
                        ' Dir$ returns an empty string when nothing matches, and an existing
                        ' target is deleted first because File.Move throws when the destination
                        ' file exists.
                        If Dir$(m_strCurrentPath & "Ontvangen\Onjuiste retourinformatie\" & strTemp) <> "" Then
                            System.IO.File.Delete(m_strCurrentPath & "Ontvangen\Onjuiste retourinformatie\" & strTemp)
                        End If
                        ' If the source file is missing in Verzonden, Move throws and the outer
                        ' handler ends the loop.
                        System.IO.File.Move(strNewLocation, m_strCurrentPath & "Ontvangen\Onjuiste retourinformatie\" & strTemp)
                    End If
                End If
                ' Only an item whose file step ended in Yes is removed from the current lists.
                If msgResult = MessageBoxResult.Yes Then
                    ' When there are no current status messages, the claim is not copied to the
                    ' archive collection, and only the Remove below takes it out of the current
                    ' list.
                    If Dorviren_Bestanden_StatusDorviren_Actueel.Count > 0 Then
                        Try
                            ' The query matches by reference with Is, so it finds the very object
                            ' that was selected.
                            Dim SPvResultaat As IEnumerable(Of Request.DorvirenBestand) = From itm_Dorviren In Dorviren_Bestanden_Actueel Where itm_Dorviren Is itmNew
                            If SPvResultaat.FirstOrDefault IsNot Nothing Then
                                Dim Fnd_Archief As Boolean = False
                                If Dorviren_Bestanden_Archief Is Nothing Then Dorviren_Bestanden_Archief = New ObservableCollection(Of Request.DorvirenBestand)
                                For Each itm_Archief In Dorviren_Bestanden_Archief
                                    ' A claim counts as already archived only when its
                                    ' conversation id is non-empty and equal to one in the
                                    ' archive, so claims with an empty id are always added.
                                    If itm_Archief.Declaratie_ConversatieId = SPvResultaat.FirstOrDefault.Declaratie_ConversatieId And SPvResultaat.FirstOrDefault.Declaratie_ConversatieId <> "" Then
                                        Fnd_Archief = True
                                        Exit For
                                    End If
                                Next
                                If Not Fnd_Archief Then Dorviren_Bestanden_Archief.Add(SPvResultaat.FirstOrDefault)

                                ' Status messages belong to the claim when their
                                ' Declaratie_ID_As_String is equal to that of the selected claim.
                                Dim SPvResultaat2 As IEnumerable(Of Request.DorvirenBestand) = From itm_Dorviren In Dorviren_Bestanden_StatusDorviren_Actueel Where itm_Dorviren.Declaratie_ID_As_String = itmNew.Declaratie_ID_As_String
                                Fnd_Archief = False
                                If Dorviren_Bestanden_StatusDorviren_Archief Is Nothing Then Dorviren_Bestanden_StatusDorviren_Archief = New ObservableCollection(Of Request.DorvirenBestand)
                                ' The LINQ query is deferred and runs again on each
                                ' FirstOrDefault, so after each Remove it yields the next match,
                                ' and the loop ends when none are left.
                                While SPvResultaat2.FirstOrDefault IsNot Nothing
                                    For Each itm_Archief In Dorviren_Bestanden_StatusDorviren_Archief
                                        If itm_Archief.Declaratie_ConversatieId = SPvResultaat.FirstOrDefault.Declaratie_ConversatieId And SPvResultaat2.FirstOrDefault.Declaratie_ConversatieId <> "" Then
                                            Fnd_Archief = True
                                            Exit For
                                        End If
                                    Next
                                    If Not Fnd_Archief Then Dorviren_Bestanden_StatusDorviren_Archief.Add(SPvResultaat2.FirstOrDefault)
                                    ' Removing the match from the source collection is what lets
                                    ' the While loop end.
                                    Dorviren_Bestanden_StatusDorviren_Actueel.Remove(SPvResultaat2.FirstOrDefault)
                                End While
                                ' From here any exception inside this block is swallowed, and
                                ' handling goes on with the Remove and rebinding below.
                                Dorviren_Bestanden_Actueel.Remove(SPvResultaat.FirstOrDefault)
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    ' Remove returns False when the item is already gone, so this call is harmless
                    ' after the removal above and is the only removal when the status list is
                    ' empty.
                    Dorviren_Bestanden_Actueel.Remove(itmNew)
                    With lstVerzondenDeclaraties_Actueel
                        If Dorviren_Bestanden_Actueel.Count > 0 Then
                            ' The collection is wrapped so that the column-width and sorting
                            ' helpers of DorvirenBestanden can act on it.
                            Dim Dorviren_Bestanden As New SolveNor.Request.DorvirenBestanden With {.dorvirenBestanden = Dorviren_Bestanden_Actueel}
                            With CType(.View, GridView)
                                ' Widths are read from the first item and set both before and
                                ' after sorting; column 0 is never changed, and columns 2 and 3
                                ' get 2 and 1 units of extra width.
                                .Columns(1).Width = Dorviren_Bestanden_Actueel(0).Width_Declaratie_ID_MeldaVik + 0
                                .Columns(2).Width = Dorviren_Bestanden_Actueel(0).Width_Declaratie_ID_Bold + 2
                                .Columns(3).Width = Dorviren_Bestanden_Actueel(0).Width_Declaratie_Status_Bold + 1
                            End With
                            Dorviren_Bestanden.ListItems_SetColumnWidth()
                            ' The field is replaced with the sorted result, so ItemsSource must be
                            ' set again for the view to show it.
                            Dorviren_Bestanden_Actueel = Dorviren_Bestanden.ListItems_Sorteren(Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Actueel)
                            .ItemsSource = Dorviren_Bestanden_Actueel
                            With CType(.View, GridView)
                                .Columns(1).Width = Dorviren_Bestanden_Actueel(0).Width_Declaratie_ID_MeldaVik + 0
                                .Columns(2).Width = Dorviren_Bestanden_Actueel(0).Width_Declaratie_ID_Bold + 2
                                .Columns(3).Width = Dorviren_Bestanden_Actueel(0).Width_Declaratie_Status_Bold + 1
                            End With
                            .Items.Refresh()
                            .BringIntoView()
                            .UpdateLayout()
                            ' Hidden keeps the list's layout space, so the surrounding controls do
                            ' not shift when a list empties.
                            .Visibility = Windows.Visibility.Visible
                        Else
                            .Visibility = Windows.Visibility.Hidden
                        End If
                    End With

                    With lstVerzondenDeclaraties_Archief
                        ' The archive collection is created above only when a status message
                        ' exists, so this check relies on it already being set.
                        If Dorviren_Bestanden_Archief.Count > 0 Then
                            Dim Dorviren_Bestanden As New SolveNor.Request.DorvirenBestanden With {.dorvirenBestanden = Dorviren_Bestanden_Archief}
                            With CType(.View, GridView)
                                .Columns(1).Width = Dorviren_Bestanden_Archief(0).Width_Declaratie_ID_MeldaVik + 0
                                .Columns(2).Width = Dorviren_Bestanden_Archief(0).Width_Declaratie_ID_Bold + 2
                                .Columns(3).Width = Dorviren_Bestanden_Archief(0).Width_Declaratie_Status_Bold + 1
                            End With
                            Dorviren_Bestanden.ListItems_SetColumnWidth()
                            Dorviren_Bestanden_Archief = Dorviren_Bestanden.ListItems_Sorteren(Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Archief)
                            .ItemsSource = Dorviren_Bestanden_Archief
                            With CType(.View, GridView)
                                .Columns(1).Width = Dorviren_Bestanden_Archief(0).Width_Declaratie_ID_MeldaVik + 0
                                .Columns(2).Width = Dorviren_Bestanden_Archief(0).Width_Declaratie_ID_Bold + 2
                                .Columns(3).Width = Dorviren_Bestanden_Archief(0).Width_Declaratie_Status_Bold + 1
                            End With
                            .Items.Refresh()
                            .BringIntoView()
                            .UpdateLayout()
                            .Visibility = Windows.Visibility.Visible
                        Else
                            .Visibility = Windows.Visibility.Hidden
                        End If
                    End With
                    ' Status lists have only two sized columns: the id with 3 extra units and the
                    ' status at its measured width.
                    With lstVerzondenDeclaraties_StatusDorviren_Actueel
                        If Dorviren_Bestanden_StatusDorviren_Actueel.Count > 0 Then
                            Dim Dorviren_Bestanden As New SolveNor.Request.DorvirenBestanden With {.dorvirenBestanden = Dorviren_Bestanden_StatusDorviren_Actueel}
                            Dorviren_Bestanden.ListItems_SetColumnWidth()
                            Dorviren_Bestanden_StatusDorviren_Actueel = Dorviren_Bestanden.ListItems_Sorteren(Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Actueel)
                            .ItemsSource = Dorviren_Bestanden_StatusDorviren_Actueel
                            With CType(.View, GridView)
                                .Columns(1).Width = Dorviren_Bestanden_StatusDorviren_Actueel(0).Width_Declaratie_ID_MeldaVik + 3
                                .Columns(2).Width = Dorviren_Bestanden_StatusDorviren_Actueel(0).Width_Declaratie_Status_Bold + 0
                            End With
                            .Items.Refresh()
                            .BringIntoView()
                            .UpdateLayout()
                            .Visibility = Windows.Visibility.Visible
                        Else
                            .Visibility = Windows.Visibility.Hidden
                        End If
                    End With
                    With lstVerzondenDeclaraties_StatusDorviren_Archief
                        If Dorviren_Bestanden_StatusDorviren_Archief.Count > 0 Then
                            Dim Dorviren_Bestanden As New SolveNor.Request.DorvirenBestanden With {.dorvirenBestanden = Dorviren_Bestanden_StatusDorviren_Archief}
                            Dorviren_Bestanden.ListItems_SetColumnWidth()
                            Dorviren_Bestanden_StatusDorviren_Archief = Dorviren_Bestanden.ListItems_Sorteren(Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, SortType_Archief)
                            .ItemsSource = Dorviren_Bestanden_StatusDorviren_Archief
                            With CType(.View, GridView)
                                .Columns(1).Width = Dorviren_Bestanden_StatusDorviren_Archief(0).Width_Declaratie_ID_MeldaVik + 3
                                .Columns(2).Width = Dorviren_Bestanden_StatusDorviren_Archief(0).Width_Declaratie_Status_Bold + 0
                            End With
                            .Items.Refresh()
                            .BringIntoView()
                            .UpdateLayout()
                            .Visibility = Windows.Visibility.Visible
                        Else
                            .Visibility = Windows.Visibility.Hidden
                        End If
                    End With
                    ' Awaited once per moved item, so the next selected item is handled only after
                    ' it completes; because the handler is Async Sub, the caller does not wait for
                    ' it.
                    Await VulLijstVerzondenDeclaraties_Archief()

                End If
                ' Runs for every item, including skipped ones, so the current status list hides as
                ' soon as it becomes empty.
                If Dorviren_Bestanden_StatusDorviren_Actueel.Count = 0 Then lstVerzondenDeclaraties_StatusDorviren_Actueel.Visibility = Windows.Visibility.Hidden
            Next
            ' A final check covers the case where no item was moved and no rebinding above changed
            ' the visibility.
            If Dorviren_Bestanden_Actueel.Count > 0 Then
                lstVerzondenDeclaraties_Actueel.Visibility = Windows.Visibility.Visible
            Else
                lstVerzondenDeclaraties_Actueel.Visibility = Windows.Visibility.Hidden
            End If
        Catch ex As Exception
            ' The message shows only the exception text, and the lists remain in whatever state
            ' the last completed item left them.
            MessageBox.Show("NaarArchief fout " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)
        End Try
    End Sub

End Class
