' Process-wide settings object. Instance creates one MySettings on first access, using a check, a
' lock and a second check. The other members are plain properties. ConfigChanged is a shared
' event, so its handlers stay attached for the life of the process unless removed.
Imports System
Imports Newtonsoft.Json

Public Class MySettings
    Private Shared _instance As MySettings
    Private Shared _lock As New Object()
    Private _configPath As String
    Private _sidebarPosition As String

    Public Shared Event ConfigChanged As EventHandler

    Public Property ApiKey As String
    Public Property SelectedModel As String
    Public Property BaseUrl As String
    Public Property ProviderId As String
    Public Property MaxOutputTokens As Integer
    Public Property UserEmail As String

    Public Property SidebarPosition As String
        Get
            Return _sidebarPosition
        End Get
        Set(value As String)
            _sidebarPosition = value
        End Set
    End Property

    Public Shared ReadOnly Property Instance As MySettings
        Get
            ' The outer check skips the lock once the instance exists. The inner check stops two
            ' threads that both saw Nothing from creating two instances.
            If _instance Is Nothing Then
                SyncLock _lock
                    If _instance Is Nothing Then
                        _instance = New MySettings()
                    End If
                End SyncLock
            End If
            Return _instance
        End Get
    End Property

End Class
