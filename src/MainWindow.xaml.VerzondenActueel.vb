' Builds the list of sent current declarations from the .fct files in the Verzonden folder and
' shows it in lstVerzondenDeclaraties_Actueel. The one async function turns the selection text and
' m_lDeclarant_ID into a file pattern and reads the ID parts from each file name. It derives a
' status from matching reply files and merges each file into Dorviren_Bestanden_Actueel, skipping
' entries already present and removing those below the "Vanaf" number. The collection is then
' sorted, bound to the list view and given column widths, after which received return information
' is checked. The progress bar shown at the start is hidden in the Finally block on every path.
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Net.Http
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows
Imports System.Windows.Controls
Partial Public Class MainWindow
  Inherits Window
#Region "Verzonden declaraties ACTUEEL"
  ''' <summary>
  ''' Returns True when the list was rebuilt and False when an exception was caught and shown.
  ''' lAantalBestanden counts every file that matches the pattern. lAantalOk counts only files that
  ''' have "Dorviren" far enough into their name and pass the "Vanaf" test, and it decides the
  ''' list's visibility in Finally.
  ''' </summary>
  Private Async Function VulLijstVerzondenDeclaraties_Actueel() As Task(Of Boolean)
    Dim lAantalBestanden As Long = 0
    Dim lAantalOk As Long = 0

    Try
      Await WaitingProgressBar_Show()
      Me.lblVerzondenDeclaraties_Actueel.Content = "Inlezen verzonden actuele declaraties..."

      Dim strFilter As String = Me.txtTab_Actueel_Group_Selectie_Filter.Text.Trim
      ' Worked example with declarant 7 and filter "abc": the pattern becomes "*abc*-7-decl*.fct".
      ' A filter of "-7-" is stripped to empty and gives "*-7-decl*.fct". With declarant 0 the
      ' text is only wrapped, as in "*abc*.fct".
      If strFilter = vbNullString Then
        If Me.m_lDeclarant_ID Then 'True = niet 0; False = 0
          strFilter = "*-" & Me.m_lDeclarant_ID & "-decl*.fct"
        Else
          strFilter = "*.fct"
        End If
      Else
        If Me.m_lDeclarant_ID Then 'True = niet 0; False = 0
          strFilter = Replace(strFilter, "-" & Me.m_lDeclarant_ID & "-", "")
          If strFilter = vbNullString Then
            strFilter = "*-" & Me.m_lDeclarant_ID & "-decl*.fct"
          Else
            strFilter = "*" & strFilter & "*-" & Me.m_lDeclarant_ID & "-decl*.fct"
          End If
        Else
          strFilter = "*" & strFilter & "*.fct"
        End If
      End If

      ' CreateDirectory does nothing when the folder exists, and it makes sure GetFiles does not
      ' throw on a missing Verzonden folder.
      Call Directory.CreateDirectory(Me.m_strCurrentPath & "Verzonden")
      Dim di As New DirectoryInfo(Me.m_strCurrentPath & "Verzonden")
      Dim afi As FileInfo() = di.GetFiles(strFilter, SearchOption.TopDirectoryOnly)
      Array.Sort(afi, New ClsCompareFileInfo())

      ' Val returns 0 for empty or non-numeric text, and negatives are clamped to 0, so 0 means no
      ' lower bound on the MeldaVik declaration ID.
      Dim lDeclaratieIDMeldaVikVanaf As Long = Val(Me.txtTab_Actueel_Group_Selectie_Vanaf.Text)
      If lDeclaratieIDMeldaVikVanaf < 0 Then lDeclaratieIDMeldaVikVanaf = 0

      ' The collection is emptied before each fill, so files that are gone or no longer match the
      ' filter drop out. Entries added earlier in this fill are matched below so they are not
      ' added again.
      If Me.Dorviren_Bestanden_Actueel Is Nothing Then
        Me.Dorviren_Bestanden_Actueel = New ObservableCollection(Of Request.DorvirenBestand)
      Else
        Me.Dorviren_Bestanden_Actueel.Clear()
      End If

      For Each fi As FileInfo In afi
        ' The counter is shown before it is incremented, so the first file reads "0/N".
        Me.lblStatusBarAccesstext.Content = "Inlezen " & lAantalBestanden.ToString & "/" & afi.Length.ToString & " " & fi.ToString
        lAantalBestanden += 1

        'INFORMATIE UIT BESTANDSNAAM HALEN
        Dim strFileName As String = fi.ToString
        Dim strBodyTekst As String = String.Empty

        Dim lDorvirenPos As Integer = InStr(strFileName, "Dorviren")
        Dim strConversatieID As String = String.Empty
        Dim strDeclaratieID_Dorviren As String = String.Empty
        ' InStr is 1-based and returns 0 when there is no match. Files without "Dorviren" at
        ' position 16 or later are skipped and not counted in lAantalOk.
        If lDorvirenPos > 15 Then
          strBodyTekst = strFileName.Substring(lDorvirenPos - 1)

          ' The Dorviren ID is always the first 12 characters of the name, so names are expected
          ' to start with it.
          strDeclaratieID_Dorviren = strFileName.Substring(0, 12) 'Dorviren declaratie ID (=Unieke dorviren patient)
          If lDorvirenPos > 16 Then 'BIJ CANCEL BEVINDT ZICH TUSSEN DORVIREN-ID EN CONVERSATIE-ID EEN MINTEKEN
            ' Up to 36 characters from position 16. Mid does not throw on a name shorter than 51
            ' characters, so such a file does not end the whole fill.
            strConversatieID = Mid(strFileName, 16, 36) 'Tussen -uid- en -pdf of .zip of
          Else
            ' When "Dorviren" sits at exactly position 16, the conversation ID is the same as the
            ' Dorviren ID.
            strConversatieID = strFileName.Substring(0, 12)
          End If

          Dim strDeclaratieIDMeldaVik_As_String As String = GetDeclaratie_ID_MeldaVik_As_String(strFileName)

          ' Val reads only a leading number, so an ID string without one compares as 0.
          Dim lDeclaratieIDMeldaVik_As_Long As Long = Val(strDeclaratieIDMeldaVik_As_String)
          ' Both operands of Or are evaluated. Worked example with Vanaf 100: ID 120 is shown,
          ' while ID 99 goes to the removal branch below.
          If lDeclaratieIDMeldaVikVanaf = 0 Or lDeclaratieIDMeldaVik_As_Long >= lDeclaratieIDMeldaVikVanaf Then
            'DIT IS IEMAND DIE WE NU WILLEN LATEN ZIEN
            Call Directory.CreateDirectory(Me.m_strCurrentPath)
            ' The .ret files are searched in the root folder by Dorviren ID. The other replies are
            ' searched by conversation ID.
            Dim afi2 As String() = Directory.GetFiles(Me.m_strCurrentPath, "*" & strDeclaratieID_Dorviren & "*.ret", SearchOption.TopDirectoryOnly) 'Wordt altijd weggeschreven op declaratie ID dorviren
            ' The status starts as "no return information" in italics. A .ret file replaces it,
            ' and a matching PDF or other reply file appends "/PDF" or "/Overig". With only a PDF,
            ' the text becomes m_strGeenRetourInformatie & "/PDF" in Normal style.
            Dim strStatusDorviren_Actueel As String = m_strGeenRetourInformatie
            Dim strFontStyle As String = "Italic"
            If afi2.Length > 0 Then
              strStatusDorviren_Actueel = "Retourinformatie beschikbaar"
              strFontStyle = "Normal"
            End If

            Call Directory.CreateDirectory(Me.m_strCurrentPath & "Ontvangen\PDF")
            afi2 = Directory.GetFiles(Me.m_strCurrentPath & "Ontvangen\PDF\", "*" & strConversatieID & "*.pdf", SearchOption.TopDirectoryOnly)
            If afi2.Length > 0 Then
              strStatusDorviren_Actueel &= "/PDF"
              strFontStyle = "Normal"
            End If

            Call Directory.CreateDirectory(Me.m_strCurrentPath & "Ontvangen\Overig")
            afi2 = Directory.GetFiles(Me.m_strCurrentPath & "Ontvangen\Overig\", "*" & strConversatieID & "*.*", SearchOption.TopDirectoryOnly)
            If afi2.Length > 0 Then
              strStatusDorviren_Actueel &= "/Overig"
              strFontStyle = "Normal"
            End If
            ' Any status text containing "WORD" or "PDF" is shown in Normal style, whichever
            ' search produced it.
            If InStr(strStatusDorviren_Actueel, "WORD") <> 0 Or InStr(strStatusDorviren_Actueel, "PDF") <> 0 Then
              strFontStyle = "Normal"
            End If

            Dim bIsOpnieuwIngediend As Boolean = False
            ' An entry already in the collection counts as the same declaration when its
            ' conversation ID equals this one, or when its Dorviren ID equals this conversation
            ' ID. Such a file is counted in lAantalOk but not added.
            For Each dorvirenBestand As Request.DorvirenBestand In Me.Dorviren_Bestanden_Actueel
              If dorvirenBestand.Declaratie_ConversatieId = strConversatieID And strConversatieID <> vbNullString Then
                'DEZE STAAT AL IN DE LIJST
                bIsOpnieuwIngediend = True
                Exit For
              ElseIf dorvirenBestand.Declaratie_ID_Dorviren_As_String = strConversatieID Then
                bIsOpnieuwIngediend = True
                Exit For
              End If
            Next
            If bIsOpnieuwIngediend = False Then
              ' For the same MeldaVik ID under a different conversation ID, the new entry gets
              ' "Opnieuw ingediend op" with the earlier of the two creation times. The entry
              ' already in the list keeps its status.
              For Each dorvirenBestand As Request.DorvirenBestand In Me.Dorviren_Bestanden_Actueel
                If dorvirenBestand.Declaratie_ID_MeldaVik_As_Long = lDeclaratieIDMeldaVik_As_Long Then
                  If strConversatieID <> vbNullString Then
                    If dorvirenBestand.Declaratie_ConversatieId <> strConversatieID Then
                      If dorvirenBestand.Declaratie_CreationTime > fi.CreationTime Then
                        strStatusDorviren_Actueel = "Opnieuw ingediend op " & Format(fi.CreationTime, "dd-MM-yyyy HH:mm:ss")
                      Else
                        strStatusDorviren_Actueel = "Opnieuw ingediend op " & Format(dorvirenBestand.Declaratie_CreationTime, "dd-MM-yyyy HH:mm:ss")
                      End If
                      Exit For
                    Else
                      'MENS STAAT AL OP LIJST MET EXACT DEZELFDE GEGEVENS
                      If dorvirenBestand.Declaratie_ID_MeldaVik_As_String = strDeclaratieIDMeldaVik_As_String Then
                        strStatusDorviren_Actueel = "Opnieuw ingediend op " & Format(dorvirenBestand.Declaratie_CreationTime, "dd-MM-yyyy HH:mm:ss")
                      End If
                    End If
                  End If
                End If
              Next

              'DIT IS DUS EEN NIEUWE
              If bIsOpnieuwIngediend = False Then
                ' The entry keeps the file's creation time, so later files with the same MeldaVik
                ' ID can compare against it in the loop above.
                Me.Dorviren_Bestanden_Actueel.Add(New Request.DorvirenBestand With {.Declaratie_FontStyle = strFontStyle, .Declaratie_FileName = strFileName, .Declaratie_BodyTekst = strBodyTekst, .Declaratie_ConversatieId = strConversatieID, .Declaratie_ID_Dorviren_As_String = strDeclaratieID_Dorviren, .Declaratie_Status_As_String = strStatusDorviren_Actueel, .Declaratie_ID_MeldaVik_As_Long = lDeclaratieIDMeldaVik_As_Long, .Declaratie_ID_MeldaVik_As_String = strDeclaratieIDMeldaVik_As_String, .Declaratie_CreationTime = fi.CreationTime})
              End If
            End If
            lAantalOk += 1
          Else
            'HIER MOET IET WEGGEHAALD WORDEN, UITGEFILTERD OP DECLARATIEID NR 3
            Dim bIsWeg As Boolean = False
            ' Only the first entry that matches by conversation ID, MeldaVik number or MeldaVik
            ' string is removed. Exit For right after Remove is required, because moving the
            ' enumerator on after changing an ObservableCollection throws.
            For Each dorvirenBestand As Request.DorvirenBestand In Me.Dorviren_Bestanden_Actueel
              If dorvirenBestand.Declaratie_ConversatieId = strConversatieID And strConversatieID <> vbNullString Then
                'DEZE STAAT AL IN DE LIJST VOOR HET WEGGAAN
                bIsWeg = True
              ElseIf dorvirenBestand.Declaratie_ID_MeldaVik_As_Long = lDeclaratieIDMeldaVik_As_Long Then
                bIsWeg = True
              ElseIf dorvirenBestand.Declaratie_ID_MeldaVik_As_String = strDeclaratieIDMeldaVik_As_String Then
                bIsWeg = True
              End If
              If bIsWeg Then
                Me.Dorviren_Bestanden_Actueel.Remove(dorvirenBestand)
                Exit For
              End If
            Next
          End If

        End If
      Next
      With Me.lstVerzondenDeclaraties_Actueel
        ' The column widths below read item 0, so this branch runs only when the collection has at
        ' least one entry.
        If Me.Dorviren_Bestanden_Actueel.Count Then
          Dim dorvirenBestanden As New Request.DorvirenBestanden With {.dorvirenBestanden = Me.Dorviren_Bestanden_Actueel}
          Call dorvirenBestanden.ListItems_SetColumnWidth()
          ' ListItems_Sorteren returns the collection that replaces Dorviren_Bestanden_Actueel,
          ' and that returned collection is the one bound as ItemsSource.
          Me.Dorviren_Bestanden_Actueel = dorvirenBestanden.ListItems_Sorteren(Request.DorvirenBestand.BestandComparer.CompareType.Declaratie_ID_MeldaVik_As_String, Me.SortType_Actueel)

          .ItemsSource = Me.Dorviren_Bestanden_Actueel
          With DirectCast(.View, GridView).Columns
            ' Column 0 keeps its width, and columns 1 to 3 take the widths stored on the first
            ' entry after ListItems_SetColumnWidth.
            .Item(1).Width = Me.Dorviren_Bestanden_Actueel(0).Width_Declaratie_ID_MeldaVik + 0
            .Item(2).Width = Me.Dorviren_Bestanden_Actueel(0).Width_Declaratie_ID_Bold + 4
            .Item(3).Width = Me.Dorviren_Bestanden_Actueel(0).Width_Declaratie_Status_Bold + 1
          End With

          .Items.Refresh()
          .BringIntoView()
          .UpdateLayout()
          .Visibility = Windows.Visibility.Visible
        Else
          .Visibility = Windows.Visibility.Collapsed
        End If
      End With
      ' This runs only after the collection is rebuilt and bound, and before the summary text
      ' below.
      Call Dorviren_ControleerOpOntvangenRetourInformatie_Actueel()

      ' With zero matching files, the status bar keeps whatever text it showed before.
      If lAantalBestanden > 1 Then
        Me.lblStatusBarAccesstext.Content = "Inlezen " & lAantalBestanden.ToString & " bestanden gereed"
      ElseIf lAantalBestanden > 0 Then
        Me.lblStatusBarAccesstext.Content = "Inlezen 1 bestand gereed"
      End If
      ' The repaint flag is cleared only on success, so after an exception the list is still
      ' marked as needing a rebuild.
      Me.m_bListNeedsRepaint_Actueel = False
      Return True
    Catch ex As Exception
      ' The error is reported to the user and swallowed, and the caller sees only the False
      ' result.
      MessageBox.Show("VulLijstVerzondenDeclaraties_Actueel " & ex.Message, Me.m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
      Return False
    Finally
      ' This runs after success and after an exception alike, and it overrides the visibility set
      ' above. The label text from the start stays unless no file was accepted.
      If lAantalOk = 0 Then
        Me.lstVerzondenDeclaraties_Actueel.Visibility = Windows.Visibility.Collapsed
        Me.lblVerzondenDeclaraties_Actueel.Content = "Geen verzonden actuele declaraties"
      Else
        Me.lstVerzondenDeclaraties_Actueel.Visibility = Windows.Visibility.Visible
      End If
      ' The label reflects the separate status collection
      ' Dorviren_Bestanden_StatusDorviren_Actueel, not the list filled here.
      If Me.Dorviren_Bestanden_StatusDorviren_Actueel.Count Then
        Me.lblVerzondenDeclaraties_StatusDorviren_Actueel.Content = "Beoordeelde informatie van Dorviren"
      Else
        Me.lblVerzondenDeclaraties_StatusDorviren_Actueel.Content = "Geen laatste informatie van Dorviren opgevraagd"
      End If
      Call WaitingProgressBar_Hide()
    End Try

  End Function


#End Region

End Class
