' Keeps process-wide membership state in shared fields and exposes it through read-only properties
' plus an AuthStateChanged event. The state includes a cached membership answer with its
' timestamp, a session state of unknown, member or non-member, and a version number and reason.
Imports System.Threading
Imports Newtonsoft.Json.Linq

Public Class OnlineAuthHelper

    Private Shared _cachedVip As Boolean? = Nothing
    Private Shared _cachedVipAt As DateTime = DateTime.MinValue
    Private Const CacheSeconds As Integer = 180

    Private Const StateUnknown As Integer = 0
    Private Const StateVip As Integer = 1
    Private Const StateNotVip As Integer = 2

    Private Shared _sessionState As Integer = StateUnknown
    Private Shared _sessionVersion As Integer = 0
    Private Shared _sessionReason As String = Nothing
    Private Shared _lastError As String

    ''' <summary>
    ''' These readers use Volatile.Read, so a value written on another thread is seen without a
    ''' lock; LastError reads its field plainly.
    ''' </summary>
    Public Shared ReadOnly Property SessionVersion As Integer
        Get
            Return Volatile.Read(_sessionVersion)
        End Get
    End Property

    Public Shared ReadOnly Property SessionReason As String
        Get
            Return Volatile.Read(_sessionReason)
        End Get
    End Property

    Public Shared ReadOnly Property SessionStateIsUnknown As Boolean
        Get
            Return Volatile.Read(_sessionState) = StateUnknown
        End Get
    End Property

    Public Shared Event AuthStateChanged As EventHandler

    Public Shared ReadOnly Property LastError As String
        Get
            Return _lastError
        End Get
    End Property
End Class
