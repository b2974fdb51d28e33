' Shared list of hosts held through weak references, so being listed does not stop an object being
' garbage-collected.
Imports System.Collections.Generic
Imports System.Windows.Threading
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.Wpf

Public Class WebViewManager
    Private Shared ReadOnly _hosts As System.Collections.Generic.List(Of WeakReference)
    Private Shared ReadOnly _syncRoot As Object
End Class
