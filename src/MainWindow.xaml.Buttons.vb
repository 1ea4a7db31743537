' Handles the main window's ribbon actions: refreshing the list to send, updating the download and
' send status labels, and reloading the sent declarations for the current or archive filter. Both
' SetEnabled routines do nothing while m_bIsLoading is set. Otherwise they show the waiting
' progress bar, count items and write the Dutch status label in Finally, so the label is set and
' the bar hidden even when counting throws. The send controls are re-enabled only when at least
' one item is selected.
Imports Microsoft.Web.WebView2.Wpf
Imports Microsoft.Win32
Imports System.Net.Http
Imports System.Windows
Imports SolveNor.Helpers
Imports SolveNor.Request
Imports SolveNor.SharedLibrary

Partial Public Class MainWindow
    Inherits Window

    ''' <summary>
    ''' Errors from VulLijstTeVerzenden are caught and shown in a message box, so they do not escape
    ''' this Async Sub event handler.
    ''' </summary>
    Private Async Sub RefreshListIndienen(sender As Object, e As RoutedEventArgs)
        Try
            Await VulLijstTeVerzenden()
        Catch ex As Exception
            MessageBox.Show("RefreshListIndienen fout" & Environment.NewLine & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
    End Sub
    Private Async Sub SetEnabled_Tab_Start_Group_Home_Button_Download()
        ' The check comes before the progress bar is shown, so during loading neither the bar nor
        ' the label changes.
        If m_bIsLoading Then Return
        Await WaitingProgressBar_Show()
        Dim iCount As Integer = 0
        Dim iCountDeclaraties As Integer = lstOpvragen.Items.Count
        Try
            ' If reading the count throws, iCount stays 0 and the label in Finally uses that
            ' value.
            iCount = Dorviren_Bestanden_Download.Count
        Catch ex As Exception
            MessageBox.Show("SetEnabled_Tab_Start_Group_Home_Button_Download " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
        Finally
            ' INFO
            If iCountDeclaraties = 0 Then
                lblOpvragen.Content = "Geen download beschikbaar"
            ElseIf iCount = 1 Then
                lblOpvragen.Content = $"Er is {iCount.ToString()} bestand gedownload"
            Else
                lblOpvragen.Content = $"Er zijn {iCount.ToString()} bestanden gedownload"
            End If
            WaitingProgressBar_Hide()
        End Try
    End Sub

    Private Async Sub SetEnabled_Tab_Start_Group_Home_Button_Indienen()
        If m_bIsLoading Then Return
        Await WaitingProgressBar_Show()
        Dim iCountSelected As Integer = 0
        Dim iCountDeclaraties As Integer = lstIndienen.Items.Count
        ' DefaultDisable Group "Indienen"
        Tab_Start_Group_Home_Button_Indienen.IsEnabled = False
        RibbonQuickAccessToolBarButton_Send.IsEnabled = False
        RibbonApplicationMenuMenuItem_Indienen.IsEnabled = False
        Try
            ' Each item is cast to DorvirenBestand; an item of another type throws and is handled
            ' below.
            For Each item As SolveNor.Request.DorvirenBestand In lstIndienen.SelectedItems
                iCountSelected += 1
            Next
        Catch ex As Exception
            MessageBox.Show("SetEnabled_Tab_Start_Group_Home_Button_Indienen " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
        Finally
            ' INFO
            Dim strTmp As String = $"Te verzenden declaraties - geselecteerd {iCountSelected.ToString()}"
            ' With 2 of 5 selected the label reads "geselecteerd 2 declaraties van 5 declaraties".
            ' A total of 0 or 1 takes the singular ending.
            If iCountSelected = 1 Then
                strTmp &= " declaratie van "
            Else
                strTmp &= " declaraties van "
            End If
            strTmp &= iCountDeclaraties.ToString()
            If iCountDeclaraties > 1 Then
                strTmp &= " declaraties"
            Else
                strTmp &= " declaratie"
            End If
            lblIndienen.Content = strTmp
            ' Enable Group "Indienen"
            If iCountSelected > 0 Then
                Tab_Start_Group_Home_Button_Indienen.IsEnabled = True
                RibbonQuickAccessToolBarButton_Send.IsEnabled = True
                RibbonApplicationMenuMenuItem_Indienen.IsEnabled = True
            End If
            WaitingProgressBar_Hide()
        End Try
    End Sub


    ''' <summary>
    ''' The Actueel and Archief filter handlers only await the matching loader and add no error
    ''' handling of their own.
    ''' </summary>
    Private Async Sub VulLijstVerzondenDeclaraties_Filter_Actueel(sender As Object, e As RoutedEventArgs)
        Await VulLijstVerzondenDeclaraties_Actueel()
    End Sub

    Private Async Sub VulLijstVerzondenDeclaraties_Filter_Archief(sender As Object, e As RoutedEventArgs)
        Await VulLijstVerzondenDeclaraties_Archief()
    End Sub

End Class
