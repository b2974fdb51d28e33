' Settings window for the service address, API key and model, showing a balance with a refresh
' button; public properties expose the three values.
Imports System.Net.Http
Imports System.Windows.Controls
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports System.Windows
Imports System.Windows.Forms


Partial Public Class SettingsWindow
    Inherits Window

    Private _httpClient As HttpClient


    Public Property ApiKey As String
    Public Property SelectedModel As String
    Public Property BaseUrl As String
End Class
