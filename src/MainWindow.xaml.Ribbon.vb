' Sets up the main window's ribbon by picking icon pixel sizes from the monitor's DPI scale and
' loading size-suffixed PNG resources onto its groups, buttons, application-menu entries and
' status-bar images. SetToolBarButtonsSize first writes the four m_str*ImageSource size fields and
' then builds every image URI from them, so those fields must be set before any image is assigned.
' Two application-menu handlers open PDF documents found by exact name in a folder under the
' roaming application-data folder. The About handler assembles a multi-line version text for a
' windowAbout dialog, and the other handlers suppress the ribbon's context menu or close the
' window.
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.Wpf
Imports System.Windows.Controls.Ribbon
Imports System.ServiceModel
Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Threading
Imports ICSharpCode.SharpZipLib.Zip.Compression
Imports System.Drawing
Imports Microsoft.Win32

Imports SolveNor.tabdentsService
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Windows.Automation

Partial Public Class MainWindow
    Inherits Window


#Region " Procedures randomized "

    ''' <summary>
    ''' Chooses a bitmap size per icon role (extra small, small, large, extra large) from the
    ''' current DPI scale, then points each ribbon element at "Images/&lt;name&gt;_&lt;size&gt;.png"
    ''' as a relative URI. It needs the window to already have a presentation source, so it can only
    ''' work once the window is shown or at least has its source initialised. Calling it again
    ''' reloads every image from the sizes chosen at that moment.
    ''' </summary>
    Private Sub SetToolBarButtonsSize()
        Try
            ' TransformToDevice maps device-independent units to physical pixels, so M11 and M22
            ' are the horizontal and vertical scale factors: 1.0 at 96 DPI, 1.5 at 144 DPI, 2.0 at
            ' 192 DPI. If the window has no presentation source yet, FromVisual returns Nothing,
            ' this line throws, and the empty catch below leaves every image unchanged.
            Dim m As Matrix = PresentationSource.FromVisual(Me).CompositionTarget.TransformToDevice
            Dim scale As ScaleTransform = New ScaleTransform(1.0 / m.M11, 1.0 / m.M22)
            ' Only the horizontal factor decides the tier. For example, at 200% scaling M11 = 2.0
            ' gives 32/48/64/64, at 150% gives 16/32/48/64, and at 125% (M11 = 1.25) it falls
            ' through to 16/16/32/48. Each tier needs a matching PNG for every name it builds,
            ' such as "pdf_48.png" at 150%.
            If (m.M11 >= 2) Then
                m_strExtraSmallImageSource = "32"
                m_strSmallImageSource = "48"
                m_strLargeImageSource = "64"
                m_strExtraLargeImageSource = "64"
            ElseIf  (m.M11 >= 1.5) Then
                m_strExtraSmallImageSource = "16"
                m_strSmallImageSource = "32"
                m_strLargeImageSource = "48"
                m_strExtraLargeImageSource = "64"
            Else
                m_strExtraSmallImageSource = "16"
                m_strSmallImageSource = "16"
                m_strLargeImageSource = "32"
                m_strExtraLargeImageSource = "48"
            End If

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With cmdHelp
                ' A Help button tooltip is a title, a two-part Dutch description joined by a
                ' newline, an extra-small icon and a footer with a PDF icon that points the user
                ' to the document opened from the application menu.
                .SmallImageSource = New BitmapImage(New Uri("Images/question_and_answer_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .ToolTipTitle = "TabDents SolveNor Help"
                Dim sDescription As String = "Help informatie weergeven voor het werken met TabDents SolveNor."
                sDescription = sDescription & System.Environment.NewLine
                sDescription = sDescription & "Het direct doorschakelen naar de juiste pagina wordt niet door Microsoft ondersteund. Kies daarom In de introductiepagina van TabDents Help de link TabDents SolveNor."
                .ToolTipDescription = sDescription
                .ToolTipImageSource = New BitmapImage(New Uri("Images/question_and_answer_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))
                .ToolTipFooterImageSource = New BitmapImage(New Uri("Images/pdf_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))
                .ToolTipFooterTitle = "Zie ook de PDF(via het uitklapbare menu linksboven) 'Document installeren Dorviren certificaat'"
            End With

            ' The expand button gets the large-tier bitmap as its small image, so it shows a
            ' crisper icon than the other small images at the same tier.
            cmdExpand.SmallImageSource = New BitmapImage(New Uri("Images/maximize_" & m_strLargeImageSource & ".png", UriKind.Relative))

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Start_Group_Home
                ' Each ribbon group gets both a small and a large image, always from the same base
                ' name, so adding a group means supplying that base name in every size the three
                ' tiers can select.
                .SmallImageSource = New BitmapImage(New Uri("Images/server_earth_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/server_earth_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Start_Group_Home_Button_Indienen
                .SmallImageSource = New BitmapImage(New Uri("Images/server_mail_upload_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/server_mail_upload_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Start_Group_Home_Button_Opvragen
                .SmallImageSource = New BitmapImage(New Uri("Images/server_mail_download_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/server_mail_download_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Actueel_Group_Selectie
                .SmallImageSource = New BitmapImage(New Uri("Images/magnifying_glass_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/magnifying_glass_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            ' The selection button reuses its group's magnifying-glass image, and the other groups
            ' on this tab follow the same pattern of one base name for a group and its main
            ' button.
            With Tab_Actueel_Group_Selectie_Button_VulLijstVerzondenDeclaraties
                .SmallImageSource = New BitmapImage(New Uri("Images/magnifying_glass_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/magnifying_glass_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Actueel_Group_Sorteren
                ' The group's small image is the plain sort icon and its large image is the "2"
                ' variant, matching the ascending and descending radio buttons below, which carry
                ' only small images.
                .SmallImageSource = New BitmapImage(New Uri("Images/sort_az_descending_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/sort_az_descending2_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Actueel_Group_Sorteren_RibbonRadioButton_SortAscending
                .SmallImageSource = New BitmapImage(New Uri("Images/sort_az_descending_" & m_strSmallImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Actueel_Group_Sorteren_RibbonRadioButton_SortDescending
                .SmallImageSource = New BitmapImage(New Uri("Images/sort_az_descending2_" & m_strSmallImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Actueel_Group_Word
                .SmallImageSource = New BitmapImage(New Uri("Images/word_365_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/word_365_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Actueel_Group_Word_Button_Word
                .SmallImageSource = New BitmapImage(New Uri("Images/word_365_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/word_365_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Actueel_Group_PDF
                .SmallImageSource = New BitmapImage(New Uri("Images/pdf_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/pdf_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Actueel_Group_PDF_Button_PDF
                .SmallImageSource = New BitmapImage(New Uri("Images/pdf_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/pdf_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            ' This button sets images directly without a matching group block.
            With Tab_Actueel_Group_ExtraInfo_Button_ExtraInfo
                .SmallImageSource = New BitmapImage(New Uri("Images/document_information_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/document_information_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Actueel_Group_Dorviren
                .SmallImageSource = New BitmapImage(New Uri("Images/server_mail_download_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/server_mail_download_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Actueel_Group_Dorviren_Button_Dorviren
                .SmallImageSource = New BitmapImage(New Uri("Images/server_mail_download_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/server_mail_download_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Actueel_Group_Archief
                .SmallImageSource = New BitmapImage(New Uri("Images/folder_zip_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/folder_zip_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Actueel_Group_Archief_Button_NaarArchief
                .SmallImageSource = New BitmapImage(New Uri("Images/folder_zip_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/folder_zip_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Archief_Group_Selectie
                ' The archive tab repeats the current tab's groups and icon base names one for
                ' one, so both tabs look the same and an icon change usually needs to be made in
                ' both places.
                .SmallImageSource = New BitmapImage(New Uri("Images/magnifying_glass_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/magnifying_glass_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Archief_Group_Selectie_Button_VulLijstVerzondenDeclaraties
                .SmallImageSource = New BitmapImage(New Uri("Images/magnifying_glass_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/magnifying_glass_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Archief_Group_Sorteren
                .SmallImageSource = New BitmapImage(New Uri("Images/sort_az_descending_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/sort_az_descending2_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Archief_Group_Sorteren_RibbonRadioButton_SortAscending
                .SmallImageSource = New BitmapImage(New Uri("Images/sort_az_descending_" & m_strSmallImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Archief_Group_Sorteren_RibbonRadioButton_SortDescending
                .SmallImageSource = New BitmapImage(New Uri("Images/sort_az_descending2_" & m_strSmallImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Archief_Group_Word
                .SmallImageSource = New BitmapImage(New Uri("Images/word_365_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/word_365_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Archief_Group_Word_Button_Word
                .SmallImageSource = New BitmapImage(New Uri("Images/word_365_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/word_365_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Archief_Group_PDF
                .SmallImageSource = New BitmapImage(New Uri("Images/pdf_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/pdf_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Archief_Group_PDF_Button_PDF
                .SmallImageSource = New BitmapImage(New Uri("Images/pdf_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/pdf_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Archief_Group_Dorviren
                .SmallImageSource = New BitmapImage(New Uri("Images/server_mail_download_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/server_mail_download_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Archief_Group_Dorviren_Button_Dorviren
                .SmallImageSource = New BitmapImage(New Uri("Images/server_mail_download_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/server_mail_download_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_WebSite_Group_Declaratie
                .SmallImageSource = New BitmapImage(New Uri("Images/invoice_euro_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/invoice_euro_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            ' An Image control has only a Source, so it is given the large-tier bitmap directly.
            With Tab_WebSite_Group_Declaratie_Image_Declaratie
                .Source = New BitmapImage(New Uri("Images/invoice_euro_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            ' The clipboard and website buttons set the large image before the small one; the
            ' order has no effect because the two properties are independent.
            With Tab_WebSite_Group_Clipboard_Button_Clipboard
                .LargeImageSource = New BitmapImage(New Uri("Images/clipboard_empty_" & m_strLargeImageSource & ".png", UriKind.Relative))
                .SmallImageSource = New BitmapImage(New Uri("Images/clipboard_empty_" & m_strSmallImageSource & ".png", UriKind.Relative))
            End With

            With Tab_WebSite_Group_WebSite_Button_WebSite
                .LargeImageSource = New BitmapImage(New Uri("Images/dorviren_" & m_strLargeImageSource & ".png", UriKind.Relative))
                .SmallImageSource = New BitmapImage(New Uri("Images/dorviren_" & m_strSmallImageSource & ".png", UriKind.Relative))
            End With


            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Instellingen_Group_ContactGegevens
                .SmallImageSource = New BitmapImage(New Uri("Images/address_book2_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/address_book2_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            'Note: Ribbon Tab cannot hold an image. Therefore the SmallImageSource holds an image for a ribbon group.
            With Tab_Instellingen_Group_Webservices
                .SmallImageSource = New BitmapImage(New Uri("Images/server_earth_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/server_earth_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Instellingen_Group_Webservices_Button_IsAlive
                .SmallImageSource = New BitmapImage(New Uri("Images/server_earth_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/server_earth_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With Tab_Instellingen_Group_WebSite_Button_WebSite
                .SmallImageSource = New BitmapImage(New Uri("Images/dorviren_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .LargeImageSource = New BitmapImage(New Uri("Images/dorviren_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With

            ' Application-menu items take a single ImageSource, and these three use the large
            ' tier, so they show bigger icons than the footer entries below, which use the small
            ' tier.
            With RibbonApplicationMenuMenuItem_Indienen
                .ImageSource = New BitmapImage(New Uri("Images/server_mail_upload_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With RibbonApplicationMenuMenuItem_Refresh
                .ImageSource = New BitmapImage(New Uri("Images/refresh_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            With RibbonApplicationMenuMenuItem_Open
                .ImageSource = New BitmapImage(New Uri("Images/folder_out_" & m_strLargeImageSource & ".png", UriKind.Relative))
            End With
            'End menu(ApplicationMenu)
            With RibbonApplicationMenu_About
                .SmallImageSource = New BitmapImage(New Uri("Images/document_information_" & m_strSmallImageSource & ".png", UriKind.Relative))
            End With
            With RibbonApplicationMenu_Close
                .SmallImageSource = New BitmapImage(New Uri("Images/windows_close_" & m_strSmallImageSource & ".png", UriKind.Relative))
            End With
            'End menu(ApplicationMenu)

            With imgStatusbar_CurrentStatus
                ' The status-bar icons load the extra-small tier, 32 pixels at 200% scaling, but
                ' MaxHeight caps the displayed height at 16 device-independent units, so a higher
                ' DPI gives a sharper icon that keeps the same displayed height.
                .Source = New BitmapImage(New Uri("Images/document_information_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))
                .MaxHeight = 16
            End With
            With imgStatusbar_Site
                .Source = New BitmapImage(New Uri("Images/server_earth_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))
                .MaxHeight = 16
            End With

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Looks for one PDF by exact file name in a fixed documents folder under the roaming
    ''' application-data folder and opens every match with Process.Start. Because the pattern has no
    ''' wildcards, normally zero or one file matches.
    ''' </summary>
    Private Sub RibbonApplicationMenuMenuItem_EDP_Click(sender As Object, e As RoutedEventArgs)
        Try
            'Haal het bestand op
            Try
                ' If the folder itself does not exist, GetFiles throws DirectoryNotFoundException,
                ' and the inner catch shows the exception text instead of the "not found" message
                ' shown when the folder exists but holds no match.
                Dim files As String() = Directory.GetFiles($"{ Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) }\TabDents\Database Test\TabDentsDocuments\", "TabDents - SolveNor.pdf")
                If files.Length = 0 Then
                    Dim sMessage As String = "Het bestand 'TabDents - SolveNor' is niet gevonden"
                    MessageBox.Show(Me, sMessage, CStr(Application.Current.Resources("applicationTitle")), MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.OK)
                Else
                    For Each fileName As String In files
                        ' Process.Start receives only the path, so how the PDF is opened is left
                        ' to the system. Any failure here lands in the inner catch together with
                        ' the lookup errors.
                        System.Diagnostics.Process.Start(fileName)
                    Next
                End If
            Catch ex As Exception
                Dim sMessage As String = "Het bestand 'TabDents - Folder Installeren TabDents Dorviren x509' is niet gevonden" & Environment.NewLine & Environment.NewLine & ex.Message
                MessageBox.Show(Me, sMessage, CStr(Application.Current.Resources("applicationTitle")), MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.OK)
            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Uses the same lookup-and-open steps as the handler above, in the same folder but for a
    ''' different PDF name, with its own not-found message.
    ''' </summary>
    Private Sub RibbonApplicationMenuMenuItem_PDF_Click(sender As Object, e As RoutedEventArgs)
        Try
            'Haal het bestand op
            Try
                Dim files As String() = Directory.GetFiles($"{ Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) }\TabDents\Database Test\TabDentsDocuments\", "TabDents - Dorviren systeemcertificaat installeren-verlengen.pdf")
                If files.Length = 0 Then
                    Dim sMessage As String = "Het bestand 'TabDents - Dorviren systeemcertificaat installeren-verlengen' is niet gevonden"
                    MessageBox.Show(Me, sMessage, CStr(Application.Current.Resources("applicationTitle")), MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.OK)
                Else
                    For Each fileName As String In files
                        System.Diagnostics.Process.Start(fileName)
                    Next
                End If
            Catch ex As Exception
                Dim sMessage As String = "Het bestand 'TabDents - Folder Installeren TabDents Dorviren x509' is niet gevonden" & Environment.NewLine & Environment.NewLine & ex.Message
                MessageBox.Show(Me, sMessage, CStr(Application.Current.Resources("applicationTitle")), MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.OK)
            End Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Ribbon_ContextMenuOpening(sender As Object, e As ContextMenuEventArgs)
        ' Marking the event handled stops the ribbon from opening its built-in context menu on a
        ' right-click anywhere within it.
        e.Handled = True
    End Sub


    Private Sub RibbonApplicationMenu_About_Click(sender As Object, e As RoutedEventArgs)
        ' The version is fetched only while the cached field is still zero. If it stays zero after
        ' that call, the text below reports it as not determined ("Niet bepaald") instead of
        ' showing 0.
        If m_iCurrentVersionMeldaVik = 0 Then GetCurrentVersionMeldaVik()
        Dim versie As String = String.Empty
        ' Non-production runs get a "TEST - " prefix here and red text further down, so a test
        ' build can be recognised in the dialog.
        If IsProduction = False Then
            versie = "TEST - Versie 3 - Build "
        Else
            versie = "Versie 3 - Build "
        End If
        If CurrentVersionMeldaVik() = 0 Then
            versie += $"Niet bepaald"
        Else
            versie += CurrentVersionMeldaVik().ToString
        End If
        versie = versie & String.Format(", subversie {0}", My.Application.Info.Version.ToString) & " [27-08-2026]"
        versie = versie & System.Environment.NewLine & " (geschikt G4 SHA2 certificaten, SQLServer 2014/2016/2019/2022 en Access 2000/2010)"
        versie = versie & System.Environment.NewLine & "Versie EDP 2026, datum doorgifte uitgeschakeld"

        ' A new dialog instance is created on each click, and its text blocks are filled before
        ' ShowDialog is called.
        Dim aboutTabdents As New windowAbout
        aboutTabdents.txtVersion.Text = versie

        If IsProduction = False Then aboutTabdents.txtVersion.Foreground = System.Windows.Media.Brushes.Red

        ' The variable versie is reused as a scratch string for the platform line and then the
        ' certificate ID, so its earlier version text is no longer available after this point.
        versie = m_strAppTitle & " is gebaseerd op de Windows Presentation Foundation™"
        aboutTabdents.txtWPF.Text = versie
        aboutTabdents.txtWPF.Foreground = System.Windows.Media.Brushes.DarkGray

        versie = Dorviren_CertificaatID.Trim
        ' This compares (versie = "") with False, so the certificate line is written only when the
        ' trimmed ID is non-empty. Otherwise txtCertificaat keeps whatever the dialog defines for
        ' it.
        If versie = "" = False Then
            aboutTabdents.txtCertificaat.Text = $"Certificaat: {versie} (ingesteld in TabDents BSN Dorviren)"
        End If
        ' ShowDialog is modal, so this handler does not return until the About window is closed.
        aboutTabdents.ShowDialog()
    End Sub
    Private Sub RibbonApplicationMenu_Close_Click(sender As Object, e As RoutedEventArgs)
        ' Closing this way goes through the window's normal Closing and Closed sequence, so any
        ' Closing handler on the window can still cancel it.
        Me.Close()
    End Sub
    Private Sub WebBrowser_Dorviren_NavigationStarting(sender As Object, e As CoreWebView2NavigationStartingEventArgs)

    End Sub

#End Region

End Class
