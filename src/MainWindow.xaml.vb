Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient

Imports System.Net.Mail
Imports System.Net.Http


Imports System.Windows.Controls


Imports ICSharpCode.SharpZipLib

Imports Microsoft.Win32

Imports Microsoft.Office.Interop
Imports Microsoft.Web.WebView2
Imports Microsoft.Web.WebView2.Core

Imports PDF = SolveNor.PDF

Imports SolveNor.Request
Imports SolveNor.DataStorage
Imports SolveNor.MainWindow.Functions.WinApi

Partial Public Class MainWindow
  Inherits System.Windows.Window

#Region "WebUrl SolveNor Default"
  ''' <summary>
  ''' Test endpoints run under the acceptance path "/acc/" on the test host. Submitting (ontvangst)
  ''' uses v3 of the message service and downloading (pull) uses v2, so the two URLs of a pair are
  ''' not interchangeable.
  ''' </summary>
  Private Const URL_Dorviren_Default_EDP_Indienen_2024_Test As String = "https://tst-api.dorviren.nl/acc/berichtenservice/ontvangst/v3/soap12"
  Private Const URL_Dorviren_Default_EDP_Downloaden_2024_Test As String = "https://tst-api.dorviren.nl/acc/berichtenservice/pull/v2/soap12"

  ''' <summary>
  ''' Production pair. It has the same paths as the test pair without "/acc/", so a test URL and a
  ''' production URL cannot be told apart by their last segments alone.
  ''' </summary>
  Private Const URL_Dorviren_Default_EDP_Indienen_2024_Productie As String = "https://api.dorviren.nl/berichtenservice/ontvangst/v3/soap12"
  Private Const URL_Dorviren_Default_EDP_Downloaden_2024_Productie As String = "https://api.dorviren.nl/berichtenservice/pull/v2/soap12"
#End Region 'WebUrl SolveNor Default

#Region "Messages"
  Private Const m_strGeenRetourInformatie As String = "Geen retourinformatie"
  ''' <summary>
  ''' Shown instead of the plain message when the user should first check for downloads via
  ''' 'Opvragen status'. The quoted button text must match the ribbon label to make sense to the
  ''' user.
  ''' </summary>
  Private Const m_strGeenRetourInformatie_ControleerOpDownloads As String = "Geen retourinformatie (controleer via 'Opvragen status' of downloads beschikbaar zijn)"
#End Region 'Messages

#Region "Web Browser"
#End Region 'Web Browser

  Private m_iCurrentVersionMeldaVik As Integer


#Region "Images"


  'Private Declarations for PDF handling

#End Region ' Images

#Region "Web Browser"


#End Region ' Web Browser

#Region "Screen positioning"
  'Vertical Splitter
  Private dbl_Grid_Actueel_Vertical As Double

  ''' <summary>
  ''' Each tab keeps its own splitter position, so changing the Actueel layout leaves the Archief
  ''' layout unchanged.
  ''' </summary>
  Private dbl_Grid_Archief_Vertical As Double

#End Region 'Screen positioning

#Region "New Search"
#End Region 'New Search


  'hidden variables

  'Binding Lists

  'Sorteer variabelen
  Private SortType_Actueel As DorvirenBestand.BestandComparer.SortType
  ''' <summary>
  ''' Sort order is kept per tab, matching the separate ascending/descending radio buttons of
  ''' Actueel and Archief.
  ''' </summary>
  Private SortType_Archief As DorvirenBestand.BestandComparer.SortType

  'DatatableRetourinformatie

  Private DataTableRetourInformatie_Actueel As DataTable

  ''' <summary>
  ''' One return-information table per tab, so loading details for an archived file leaves the
  ''' current tab's table as it is.
  ''' </summary>
  Private DataTableRetourInformatie_Archief As DataTable

  Private DataSetToTest As DataSet
  Private DataSetRetourInformatie_Actueel As DataSet
  Private DataSetRetourInformatie_Archief As DataSet

  Private DataSetInsuranceNames As DataSet
  Private DataSetMZ302ReturnCodes As DataSet
  Private DataSetTableFormat As DataSet

  ''' <summary>
  ''' WithEvents lets handlers in this class attach with Handles clauses. Renaming a field or
  ''' changing its type breaks every Handles clause that names it.
  ''' </summary>
  Friend WithEvents MainWindowEDPDorviren As MainWindow
  Friend WithEvents LayoutRoot As Grid
  ''' <summary>
  ''' "Ribbon." and "Primitives." resolve through the System.Windows.Controls import, to
  ''' System.Windows.Controls.Ribbon and System.Windows.Controls.Primitives. Removing that import
  ''' breaks these declarations.
  ''' </summary>
  Friend WithEvents Ribbon As Ribbon.Ribbon
  Friend WithEvents RibbonQuickAccessToolBar1 As Ribbon.RibbonQuickAccessToolBar
  Friend WithEvents RibbonQuickAccessToolBarButton_Send As Ribbon.RibbonButton
  Friend WithEvents RibbonApplicationMenu As Ribbon.RibbonApplicationMenu
  Friend WithEvents RibbonApplicationMenuMenuItem_OpenWebsiteDorviren As Ribbon.RibbonApplicationMenuItem
  Friend WithEvents RibbonApplicationMenuMenuItem_Indienen As Ribbon.RibbonApplicationMenuItem
  Friend WithEvents RibbonApplicationMenuMenuItem_Opvragen As Ribbon.RibbonApplicationMenuItem
  Friend WithEvents RibbonApplicationMenuMenuItem_Refresh As Ribbon.RibbonApplicationMenuItem
  Friend WithEvents RibbonApplicationMenuMenuItem_Open As Ribbon.RibbonApplicationMenuItem
  Friend WithEvents RibbonApplicationMenuMenuItem_PDF As Ribbon.RibbonApplicationMenuItem
  Friend WithEvents RibbonApplicationMenuMenuItem_EDP As Ribbon.RibbonApplicationMenuItem
  Friend WithEvents RibbonApplicationMenu_About As Ribbon.RibbonButton
  Friend WithEvents RibbonApplicationMenu_Close As Ribbon.RibbonButton
  Friend WithEvents Tab_Start As Ribbon.RibbonTab
  Friend WithEvents Tab_Start_Group_Home As Ribbon.RibbonGroup
  Friend WithEvents Tab_Start_Group_Home_Button_Indienen As Ribbon.RibbonButton
  Friend WithEvents Tab_Start_Group_Home_Button_Opvragen As Ribbon.RibbonButton
  Friend WithEvents Tab_Actueel As Ribbon.RibbonTab
  Friend WithEvents Tab_Actueel_Group_Selectie As Ribbon.RibbonGroup
  Friend WithEvents lblTab_Actueel_Group_Selectie_Filter As Label
  Friend WithEvents txtTab_Actueel_Group_Selectie_Filter As TextBox
  Friend WithEvents lblTab_Actueel_Group_Selectie_Vanaf As Label
  Friend WithEvents txtTab_Actueel_Group_Selectie_Vanaf As TextBox
  Friend WithEvents Tab_Actueel_Group_Selectie_Button_VulLijstVerzondenDeclaraties As Ribbon.RibbonButton
  Friend WithEvents Tab_Actueel_Group_Sorteren As Ribbon.RibbonGroup
  Friend WithEvents Tab_Actueel_Group_Sorteren_RibbonRadioButton_SortAscending As Ribbon.RibbonRadioButton
  Friend WithEvents Tab_Actueel_Group_Sorteren_RibbonRadioButton_SortDescending As Ribbon.RibbonRadioButton
  Friend WithEvents Tab_Actueel_Group_Dorviren As Ribbon.RibbonGroup
  Friend WithEvents Tab_Actueel_Group_Dorviren_Button_Dorviren As Ribbon.RibbonButton
  Friend WithEvents Tab_Actueel_Group_Word As Ribbon.RibbonGroup
  Friend WithEvents cboTableFormat_Actueel As ComboBox
  Friend WithEvents Tab_Actueel_Group_Word_Button_Word As Ribbon.RibbonButton
  Friend WithEvents Tab_Actueel_Group_PDF As Ribbon.RibbonGroup
  Friend WithEvents Tab_Actueel_Group_PDF_Button_PDF As Ribbon.RibbonButton
  Friend WithEvents Tab_Actueel_Group_ExtraInfo_Button_ExtraInfo As Ribbon.RibbonButton
  Friend WithEvents Tab_Actueel_Group_Archief As Ribbon.RibbonGroup
  Friend WithEvents Tab_Actueel_Group_Archief_Button_NaarArchief As Ribbon.RibbonButton
  Friend WithEvents Tab_Archief As Ribbon.RibbonTab
  Friend WithEvents Tab_Archief_Group_Selectie As Ribbon.RibbonGroup
  Friend WithEvents lblTab_Archief_Group_Selectie_Filter As Label
  Friend WithEvents txtTab_Archief_Group_Selectie_Filter As TextBox
  Friend WithEvents lblTab_Archief_Group_Selectie_Vanaf As Label
  Friend WithEvents txtTab_Archief_Group_Selectie_Vanaf As TextBox
  Friend WithEvents Tab_Archief_Group_Selectie_Button_VulLijstVerzondenDeclaraties As Ribbon.RibbonButton
  Friend WithEvents Tab_Archief_Group_Sorteren As Ribbon.RibbonGroup
  Friend WithEvents Tab_Archief_Group_Sorteren_RibbonRadioButton_SortAscending As Ribbon.RibbonRadioButton
  Friend WithEvents Tab_Archief_Group_Sorteren_RibbonRadioButton_SortDescending As Ribbon.RibbonRadioButton
  Friend WithEvents Tab_Archief_Group_Dorviren As Ribbon.RibbonGroup
  Friend WithEvents Tab_Archief_Group_Dorviren_Button_Dorviren As Ribbon.RibbonButton
  Friend WithEvents Tab_Archief_Group_Word As Ribbon.RibbonGroup
  Friend WithEvents cboTableFormat_Archief As ComboBox
  Friend WithEvents Tab_Archief_Group_Word_Button_Word As Ribbon.RibbonButton
  Friend WithEvents Tab_Archief_Group_PDF As Ribbon.RibbonGroup
  Friend WithEvents Tab_Archief_Group_PDF_Button_PDF As Ribbon.RibbonButton
  Friend WithEvents Tab_Archief_Group_ExtraInfo_Button_ExtraInfo As Ribbon.RibbonButton
  Friend WithEvents Tab_WebSite As Ribbon.RibbonTab
  Friend WithEvents Tab_WebSite_Group_Declaratie As Ribbon.RibbonGroup
  Friend WithEvents Tab_WebSite_Group_Declaratie_Image_Declaratie As Image
  Friend WithEvents lblDeclaratienummer As TextBlock
  Friend WithEvents lblDeclaratie_ID_MeldaVik As TextBlock
  Friend WithEvents lblDeclaratie_ID_MeldaVik_As_String As TextBlock
  Friend WithEvents lblDeclaratie_ID As TextBlock
  Friend WithEvents lblDeclaratie_ID_As_String As TextBlock
  Friend WithEvents lblDeclaratie_Status As TextBlock
  Friend WithEvents lblDeclaratie_Status_As_String As TextBlock
  Friend WithEvents Tab_WebSite_Group_Clipboard As Ribbon.RibbonGroup
  Friend WithEvents Tab_WebSite_Group_Clipboard_Button_Clipboard As Ribbon.RibbonButton
  Friend WithEvents Tab_WebSite_Group_WebSite As Ribbon.RibbonGroup
  Friend WithEvents Tab_WebSite_Group_WebSite_Button_WebSite As Ribbon.RibbonButton
  Friend WithEvents Tab_Instellingen As Ribbon.RibbonTab
  Friend WithEvents Tab_Instellingen_Group_WebSite As Ribbon.RibbonGroup
  Friend WithEvents Tab_Instellingen_Group_WebSite_Button_WebSite As Ribbon.RibbonButton
  Friend WithEvents chkBrowserType As Ribbon.RibbonCheckBox
  Friend WithEvents Tab_Instellingen_Group_ContactGegevens As Ribbon.RibbonGroup
  Friend WithEvents lblEMail As Label
  Friend WithEvents txtEMailAddress As TextBox
  Friend WithEvents lblReferal As Label
  Friend WithEvents txtReferal As TextBox
  Friend WithEvents chkSendNotification_Results_All As Ribbon.RibbonCheckBox
  Friend WithEvents chkSendNotification_Results_Negative As Ribbon.RibbonCheckBox
  Friend WithEvents Tab_Instellingen_Group_Webservices As Ribbon.RibbonGroup
  Friend WithEvents Tab_Instellingen_Group_Webservices_Button_IsAlive As Ribbon.RibbonButton
  Friend WithEvents lblURLIndienen As Label
  Friend WithEvents txtURLIndienen As TextBox
  Friend WithEvents btnURLDefaultIndienen As Button
  Friend WithEvents lblURLDownloaden As Label
  Friend WithEvents txtURLDownloaden As TextBox
  Friend WithEvents btnURLDefaultDownloaden As Button
  Friend WithEvents chkDate As Ribbon.RibbonCheckBox
  Friend WithEvents GridSplitterHorizontal As GridSplitter
  Friend WithEvents cmdHelp As Ribbon.RibbonButton
  Friend WithEvents cmdExpand As Ribbon.RibbonButton
  Friend WithEvents GridIndienen As Grid
  Friend WithEvents SplitterVertical1 As GridSplitter
  Friend WithEvents chkSelectAllIndienen As CheckBox
  Friend WithEvents lblIndienen As Label
  Friend WithEvents lstIndienen As ListView
  Friend WithEvents lblVerzonden As Label
  Friend WithEvents lstVerzonden As ListView
  Friend WithEvents GridDownloaden As Grid
  Friend WithEvents SplitterVertical2 As GridSplitter
  Friend WithEvents lblOpvragen As Label
  Friend WithEvents lstOpvragen As ListView
  Friend WithEvents lblDownload As Label
  Friend WithEvents lstDownload As ListView
  Friend WithEvents lblStartUpSQL As Label
  Friend WithEvents gridVerzondenDeclaraties_Actueel As Grid
  Friend WithEvents lblVerzondenDeclaraties_Actueel As Label
  Friend WithEvents lstVerzondenDeclaraties_Actueel As ListView
  Friend WithEvents gridVerzondenDeclaraties_StatusDorviren_Actueel As Grid
  Friend WithEvents lblVerzondenDeclaraties_StatusDorviren_Actueel As Label
  Friend WithEvents lstVerzondenDeclaraties_StatusDorviren_Actueel As ListView
  Friend WithEvents gridVerzondenDeclaraties_RetourInformatie_Actueel As Grid
  Friend WithEvents txtVerzondenDeclaraties_RetourInformatie_Actueel As TextBlock
  Friend WithEvents datagridVerzondenDeclaraties_RetourInformatie_Actueel As DataGrid
  Friend WithEvents DatagridVerzondenDeclaraties_RetourInformatie_Actueel_XML As DataGrid
  Friend WithEvents gridVerzondenDeclaraties_Archief As Grid
  Friend WithEvents lblVerzondenDeclaraties_Archief As Label
  Friend WithEvents lstVerzondenDeclaraties_Archief As ListView
  Friend WithEvents gridVerzondenDeclaraties_StatusDorviren_Archief As Grid
  Friend WithEvents lblVerzondenDeclaraties_StatusDorviren_Archief As Label
End Class
