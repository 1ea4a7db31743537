' Moves processed files into the Archief and Verzonden subfolders of the current path, finds the
' default web browser in the registry, pumps the WPF dispatcher, opens a website, and updates the
' ribbon expand button. Both folder methods first strip display suffixes from the names they
' receive. They then create the target folder if needed, delete any file of the same name there,
' and move or copy the file in, returning False and showing a message on failure.
' OpenWebSiteDorviren depends on GetDefaultBrowser, which returns either an executable path or
' text starting with "ERROR:".
Option Strict Off
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports Microsoft.Win32


Partial Public Class MainWindow
    Inherits Window

    ''' <summary>
    ''' Returns the stored field with leading and trailing spaces removed; VB's Trim gives an empty
    ''' string for Nothing.
    ''' </summary>
    Private Function SecurityCertificate_Dorviren() As String

        SecurityCertificate_Dorviren = Trim(m_strSecurityCertificate_Dorviren)

    End Function
    ''' <summary>
    ''' Returns True only when every move succeeds; if a later .ret move fails, the files already
    ''' moved stay in Archief.
    ''' </summary>
    Private Function SendToDirectoryArchief(strFileName As String, strFilter As String, strSafeFileName As String) As Boolean

        Dim myDirectoryInfo As IO.DirectoryInfo = Nothing

        Try

            ' The suffixes are removed from both names, so a list entry such as "abc.txt » PDF"
            ' becomes "abc.txt" before it is used as a path.
            strSafeFileName = Replace(strSafeFileName, "» WORD", "")
            strSafeFileName = Replace(strSafeFileName, "» PDF", "")
            strSafeFileName = Replace(strSafeFileName, "» Geen retourinformatie", "")
            strSafeFileName = strSafeFileName.Trim

            strFileName = Replace(strFileName, "» WORD", "")
            strFileName = Replace(strFileName, "» PDF", "")
            strFileName = Replace(strFileName, "» Geen retourinformatie", "")
            strFileName = strFileName.Trim

            ' CreateDirectory returns the folder when it already exists. m_strCurrentPath is
            ' concatenated with no separator, so it must end in a backslash.
            myDirectoryInfo = IO.Directory.CreateDirectory(m_strCurrentPath & "Archief")
            ' File.Move fails when the target exists, so an older file of the same name is deleted
            ' first and the newer one replaces it.
            If Dir(myDirectoryInfo.FullName & "\" & strSafeFileName) <> "" Then
                File.Delete(myDirectoryInfo.FullName & "\" & strSafeFileName)
            End If
            File.Move(strFileName, myDirectoryInfo.FullName & "\" & strSafeFileName)

            ' Used here only to get the current folder's FullName, to which "Archief\" is appended
            ' directly.
            myDirectoryInfo = IO.Directory.CreateDirectory(m_strCurrentPath)
            ' With strFilter "123" the pattern "*123*.ret" matches a file such as "x123y.ret",
            ' searching the top folder only; Dir(strFile) yields just the file name.
            For Each strFile As String In IO.Directory.GetFiles(m_strCurrentPath, "*" & strFilter & "*.ret", IO.SearchOption.TopDirectoryOnly)
                If Dir(myDirectoryInfo.FullName & "Archief\" & Dir(strFile)) <> "" Then
                    File.Delete(myDirectoryInfo.FullName & "Archief\" & Dir(strFile))
                End If
                File.Move(strFile, myDirectoryInfo.FullName & "Archief\" & Dir(strFile))
            Next

            SendToDirectoryArchief = True

        Catch ex As Exception

            SendToDirectoryArchief = False
            MessageBox.Show("SendToDirectoryArchief fout " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)

        End Try

    End Function
    ''' <summary>
    ''' Copies the file into Verzonden, then deletes the source unless it already lies under
    ''' Verzonden or Archief.
    ''' </summary>
    Private Function SendToDirectoryVerzonden(strFileName As String, strSafeFileName As String, lDeclaratieId As Long) As Boolean

        Dim myDirectoryInfo As IO.DirectoryInfo

        Try

            strSafeFileName = Replace(strSafeFileName, "» WORD", "")
            strSafeFileName = Replace(strSafeFileName, "» PDF", "")
            strSafeFileName = Replace(strSafeFileName, "» Geen retourinformatie", "")
            strSafeFileName = strSafeFileName.Trim

            strFileName = Replace(strFileName, "» WORD", "")
            strFileName = Replace(strFileName, "» PDF", "")
            strFileName = Replace(strFileName, "» Geen retourinformatie", "")
            strFileName = strFileName.Trim

            myDirectoryInfo = IO.Directory.CreateDirectory(m_strCurrentPath & "Verzonden")

            ' Replace changes every ".txt" in the name, not only the extension.
            strSafeFileName = Replace(strSafeFileName, ".txt", ".fct")
            If Dir(myDirectoryInfo.FullName & "\" & strSafeFileName) <> "" Then File.Delete(myDirectoryInfo.FullName & "\" & strSafeFileName)
            File.Copy(strFileName, myDirectoryInfo.FullName & "\" & strSafeFileName)

            ' InStr returns 0 when the text is absent, so a file resent from Verzonden or Archief
            ' keeps its source copy.
            If InStr(strFileName, "Verzonden") <= 0 AndAlso InStr(strFileName, "Archief") <= 0 Then
                File.Delete(strFileName)
            End If

            SendToDirectoryVerzonden = True

        Catch ex As Exception

            SendToDirectoryVerzonden = False
            MessageBox.Show("SendToDirectoryVerzonden fout " & ex.Message, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.Cancel)

        End Try

    End Function

    ''' <summary>
    ''' Reads the ProgId for .htm from HKCU UserChoice, then that ProgId's open command under HKCR.
    ''' If that fails, it falls back to HKCR\HTTP\shell\open\command. If both fail, it returns error
    ''' text built from the first exception.
    ''' </summary>
    Public Function GetDefaultBrowser(myType As Window) As String

        Dim startKey As String

        GetDefaultBrowser = String.Empty
        ' Chr(34) is the double quote. Removing every quote turns a quoted command line into a
        ' plain executable path followed by its arguments.
        startKey = Chr(34)

        ' pak de standaard browser uit het register
        Dim regDefaultBrowserProgID As String = String.Empty
        regDefaultBrowserProgID = "Software\Microsoft\Windows\CurrentVersion\Explorer\FileExts\.htm\UserChoice"

        ' pak nu de programmanaam die openOpdracht bevat van het command. (subkey HTTP ipv HTM)
        Dim regBrowserName As RegistryKey = Nothing

        Try

            Dim strProgId As String = CStr(Registry.CurrentUser.OpenSubKey(regDefaultBrowserProgID, False).GetValue("ProgId"))
            regBrowserName = Registry.ClassesRoot.OpenSubKey(strProgId & "\shell\open\command", False)
            GetDefaultBrowser = regBrowserName.GetValue(Nothing).ToString.ToLower.Replace(startKey & "", "")
            ' The value is already lowercase, so the ".exe" search is not case sensitive. For
            ' example, "c:\b\x.exe -- %1" is cut right after ".exe" to give "c:\b\x.exe".
            If GetDefaultBrowser.EndsWith("exe") = False Then
                GetDefaultBrowser = GetDefaultBrowser.Substring(0, GetDefaultBrowser.LastIndexOf(".exe") + 4)
            End If

        Catch ex As Exception

            ' Built before the fallback so that the returned text describes the first failure and
            ' names the calling window's type; it starts with "ERROR:", which callers test for.
            Dim errorMessage As String = String.Format("ERROR: An exception of type: {0} occurred in method: {1} in the following module: {2}", ex.GetType(), ex.TargetSite, myType.GetType())
            Try

                regBrowserName = My.Computer.Registry.ClassesRoot.OpenSubKey("HTTP\shell\open\command", False)
                GetDefaultBrowser = regBrowserName.GetValue(Nothing).ToString.ToLower.Replace(startKey, "")
                If GetDefaultBrowser.EndsWith("exe") = False Then
                    GetDefaultBrowser = GetDefaultBrowser.Substring(0, GetDefaultBrowser.LastIndexOf(".exe") + 4)
                End If

            Catch ex2 As Exception

                GetDefaultBrowser = errorMessage

            End Try

        Finally

            If regBrowserName IsNot Nothing Then regBrowserName.Close()

        End Try

    End Function
    ''' <summary>
    ''' Queues ExitFrame with myFrame at Background priority, then runs a nested message loop with
    ''' PushFrame, so pending input and rendering are processed before the loop ends. Exceptions are
    ''' swallowed.
    ''' </summary>
    Public Sub DoEvents()
        Try
            Dim myFrame As New System.Windows.Threading.DispatcherFrame()
            System.Windows.Threading.Dispatcher.CurrentDispatcher.BeginInvoke(Windows.Threading.DispatcherPriority.Background, New System.Windows.Threading.DispatcherOperationCallback(AddressOf ExitFrame), myFrame)
            System.Windows.Threading.Dispatcher.PushFrame(myFrame)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Chooses the address from IsProduction, then opens it in the default external browser, or in
    ''' a windowsWebSiteSolveNor window when chkBrowserType is checked.
    ''' </summary>
    Private Sub OpenWebSiteDorviren()

        Dim strStartURL As String = String.Empty

        If IsProduction Then
            strStartURL = "https://www.dorviren.nl/inloggen"
        Else
            strStartURL = "https://acc-www.dorviren.nl/"
        End If

        ' IsChecked is nullable, so both unchecked and indeterminate (Nothing) use the external
        ' browser.
        If chkBrowserType.IsChecked <> True Then

            Dim myProcess As New Process

            ' When neither registry key names a browser, GetDefaultBrowser returns its error text
            ' instead of a path. That text is shown and nothing is started.
            Dim strBrowser As String = GetDefaultBrowser(Me)
            If strBrowser.StartsWith("ERROR:") Then
                MessageBox.Show(strBrowser, m_strAppTitle, MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            End If
            ' The URL is the only argument, which is why GetDefaultBrowser cuts the registry
            ' command back to the bare executable.
            myProcess.StartInfo.FileName = strBrowser
            myProcess.StartInfo.Arguments = strStartURL
            myProcess.Start()
            myProcess.Dispose()

        Else

            Dim myWindow As New windowsWebSiteSolveNor
            myWindow.StartURL = strStartURL
            ' The new window receives this window's position and size.
            myWindow.m_dblLeft = Left
            myWindow.m_dblTop = Top
            myWindow.m_dblWidth = Me.Width
            myWindow.m_dblHeight = Me.Height
            myWindow.UserProfile_AppData_Directory_Temp = m_strUserProfile_AppData_Directory_Temp
            myWindow.CaptionWebsite = "MeldaVik - Website SolveNor"
            myWindow.Show()

        End If

    End Sub
    ''' <summary>
    ''' While the ribbon is minimized, shows the minimize images with the expand tooltip; otherwise
    ''' shows the maximize images with the minimize tooltip. It must be called after the ribbon
    ''' state changes so the button matches. The image paths join a fixed prefix with a size suffix
    ''' taken from the fields.
    ''' </summary>
    Private Sub SetTooltipcmdExpand()

        With cmdExpand
            If Ribbon.IsMinimized = True Then
                .SmallImageSource = New System.Windows.Media.Imaging.BitmapImage(New Uri("Images/minimize_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .ToolTipImageSource = New System.Windows.Media.Imaging.BitmapImage(New Uri("Images/minimize_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))
                .ToolTipTitle = "Het lint uitvouwen (Ctrl + F1)"
                .ToolTipDescription = "Het lint weergeven zodat het altijd is uitgevouwen, ook als op een opdracht is geklikt"
            Else
                .SmallImageSource = New System.Windows.Media.Imaging.BitmapImage(New Uri("Images/maximize_" & m_strSmallImageSource & ".png", UriKind.Relative))
                .ToolTipImageSource = New System.Windows.Media.Imaging.BitmapImage(New Uri("Images/maximize_" & m_strExtraSmallImageSource & ".png", UriKind.Relative))
                .ToolTipTitle = "Het lint minimaliseren (Ctrl + F1)"
                .ToolTipDescription = "Alleen de namen van de tabbladen weergeven op het lint"
            End If
        End With

    End Sub

End Class
