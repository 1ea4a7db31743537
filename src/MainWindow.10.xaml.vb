Imports System.Xml.Serialization
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Ribbon
Imports Microsoft.Web.WebView2.Core

Partial Public Class MainWindow
    Inherits Window

#Region "Properties"

#End Region

End Class
