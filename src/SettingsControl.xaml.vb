' Code-behind for provider settings shown in a WebView2 control.
Imports Microsoft.Web.WebView2.Core
Imports System.Windows.Controls

Partial Public Class ProviderSettingsControl
    Inherits UserControl

    Private _ready As Boolean

End Class
