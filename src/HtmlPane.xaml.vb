' Code-behind for a WebView2 pane tied to a page name and a focus category. It tracks whether
' WebView2 is ready, whether initialisation has started and whether the page has loaded.
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports Microsoft.Web.WebView2.Core
Imports Newtonsoft.Json

Partial Public Class HtmlPane
    Inherits UserControl

    ''' <summary>
    ''' Both fields are ReadOnly, so they can only be set in a constructor.
    ''' </summary>
    Private ReadOnly _pageName As String
    Private ReadOnly _focus As String
    Private _webViewReady As Boolean
    Private _initStarted As Boolean
    Private _pageReady As Boolean
    Private ReadOnly _pending As New List(Of String)()

    Public Sub New(pageName As String, focus As String)
        InitializeComponent()
        _pageName = pageName
        _focus = focus
    End Sub

    Public ReadOnly Property PageName As String
        Get
            Return _pageName
        End Get
    End Property

    Public ReadOnly Property FocusCategory As String
        Get
            Return _focus
        End Get
    End Property

End Class
