Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.ServiceModel

Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Graphics
Imports System.Drawing.PointF
Imports System.Drawing.Font
Imports System.Drawing.Color
Imports System.Drawing.Imaging
Imports System.Drawing.Bitmap
Imports System.Drawing.RectangleF
Imports System.Drawing.Size
Imports System.Drawing.SystemIcons

Imports System.Windows.Controls


Imports System.Security.Permissions
Imports System.Security.Cryptography

Imports System.Xml.Xsl
Imports System.Xml.XPath
Imports System.Net.WebRequestMethods
Imports System.Web
Imports System.Windows.Media.Effects
Imports System.Windows.Documents.FixedPage

Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Net.Mail
Imports System.Windows.Threading
Imports Microsoft.Web.WebView2.Core
Imports System.Drawing.Printing.PrinterSettings

Partial Public Class MainWindow
    Inherits System.Windows.Window

#Region "Properties"

#End Region

End Class
