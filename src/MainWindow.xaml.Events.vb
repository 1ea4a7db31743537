Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel
Imports System.Windows.Controls.Primitives
Imports System.Windows.Forms
Imports System.Windows.Media.Animation
Imports System.Windows.Media.TextFormatting

Imports System.Windows.Threading
Imports System.Xml.XPath

Imports ICSharpCode.SharpZipLib.BZip2
Imports System.Net.Http
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

Imports System.Windows

Imports Microsoft.Office.Interop
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.Wpf

Imports SolveNor.Functions

Imports System.Drawing.Printing.PrinterSettings
Imports System.Drawing.Graphics
Imports System.Drawing.PointF
Imports System.Drawing.Font
Imports System.Drawing.Color
Imports System.Drawing.Imaging
Imports System.Drawing.Bitmap
Imports System.Drawing.RectangleF
Imports System.Drawing.Size
Imports System.Drawing.SystemIcons
Imports System.Security.Permissions
Imports System.Xml.Xsl
Imports System.Net.WebRequestMethods
Imports System.Windows.Documents.FixedPage

Partial Public Class MainWindow
    Inherits Window

#Region "Events"

'HomeRibbon

'Tab_Actueel


'Tab_Archief

'Tab_WebSite
    Friend WithEvents lblDeclaratie_ID_TabDents As System.Windows.Controls.TextBlock
    ''' <summary>
    ''' Declared WithEvents, so assigning a TextBlock to this field detaches any Handles-clause
    ''' handlers from the previous instance and attaches them to the new one. Until a value is
    ''' assigned, the field is Nothing and those handlers get no events. Friend lets any code in the
    ''' same assembly read or replace it, not only this partial class.
    ''' </summary>
    Friend WithEvents lblDeclaratie_ID_TabDents_As_String As System.Windows.Controls.TextBlock

#End Region 'Events

End Class
