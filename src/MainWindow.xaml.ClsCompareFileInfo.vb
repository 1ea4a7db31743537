' Orders FileInfo objects oldest-created first, for sorts that take a non-generic IComparer.
Imports System.IO.Compression
Imports System.ServiceModel
Imports Microsoft.Win32
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports System.Web
Imports Microsoft.Web.WebView2.Core
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Controls.Ribbon

Partial Public Class MainWindow
	Inherits Window

	Private Class ClsCompareFileInfo : Implements IComparer

		Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare

			' Both arguments must be FileInfo instances; anything else fails the implicit cast at
			' run time.
			Dim file1 As FileInfo = x
			Dim file2 As FileInfo = y

			Dim value1 = file1.CreationTime
			Dim value2 = file2.CreationTime

			' Returns negative when the first file was created earlier, giving ascending order;
			' equal times return zero.
			Return DateTime.Compare(value1, value2)

		End Function
	End Class
End Class
