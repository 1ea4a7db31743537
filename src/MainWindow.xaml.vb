' Part of the main window that fixes the SOAP 1.2 endpoint addresses for a test and a production
' environment, holds two Dutch texts for when no return information is present, and declares state
' fields. Most of the state comes in pairs for the "Actueel" and "Archief" views: a vertical
' splitter position, a sort order and return-information tables.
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
  ''' The test pair sends submissions to the v3 "ontvangst" endpoint and downloads to the v2 "pull"
  ''' endpoint, both under an "acc" path segment on the test host.
  ''' </summary>
  Private Const URL_Dorviren_Default_EDP_Indienen_2024_Test As String = "https://tst-api.dorviren.nl/acc/berichtenservice/ontvangst/v3/soap12"
  Private Const URL_Dorviren_Default_EDP_Downloaden_2024_Test As String = "https://tst-api.dorviren.nl/acc/berichtenservice/pull/v2/soap12"

  ''' <summary>
  ''' The production pair differs from the test pair only in its host and in lacking the "acc"
  ''' segment.
  ''' </summary>
  Private Const URL_Dorviren_Default_EDP_Indienen_2024_Productie As String = "https://api.dorviren.nl/berichtenservice/ontvangst/v3/soap12"
  Private Const URL_Dorviren_Default_EDP_Downloaden_2024_Productie As String = "https://api.dorviren.nl/berichtenservice/pull/v2/soap12"
#End Region 'WebUrl SolveNor Default

#Region "Messages"
  Private Const m_strGeenRetourInformatie As String = "Geen retourinformatie"
  ''' <summary>
  ''' A longer form of the previous text that points the user to "Opvragen status" to check whether
  ''' downloads are available.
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
  ''' Kept apart from dbl_Grid_Actueel_Vertical so each view stores its own splitter position.
  ''' </summary>
  Private dbl_Grid_Archief_Vertical As Double

#End Region 'Screen positioning

#Region "New Search"
#End Region 'New Search


  'hidden variables

  'Binding Lists

  'Sorteer variabelen
  Private SortType_Actueel As DorvirenBestand.BestandComparer.SortType
  Private SortType_Archief As DorvirenBestand.BestandComparer.SortType

  'DatatableRetourinformatie

  Private DataTableRetourInformatie_Actueel As DataTable

  Private DataTableRetourInformatie_Archief As DataTable

  Private DataSetToTest As DataSet
  Private DataSetRetourInformatie_Actueel As DataSet
  Private DataSetRetourInformatie_Archief As DataSet

  ''' <summary>
  ''' These three are declared as untyped DataSet, so no schema is fixed when they are declared.
  ''' </summary>
  Private DataSetInsuranceNames As DataSet
  Private DataSetMZ302ReturnCodes As DataSet
  Private DataSetTableFormat As DataSet

End Class
