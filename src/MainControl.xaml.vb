' Code-behind for the chat pane that hosts a WebView2 page. Its fields hold the AI connection
' settings, chat history and sessions, streaming buffers, timers, undo and report flags, and a
' cancellation source.
Imports System.Windows.Controls
Imports Microsoft.Web.WebView2.Core


Partial Public Class UserControl1_Web
    Inherits UserControl

    Private _deepSeekService As DeepSeekService    ' LLM 服务
    Private _wordService As WordService            ' Word 文档操作服务
    Private _chatHistory As List(Of ChatMessage)
    Private _isProcessing As Boolean
    Private _apiKey As String
    Private _model As String
    Private _baseUrl As String
    Private _providerId As String
    Private _maxOutputTokens As Integer
    Private _streamFullText As String
    Private _toolAcc As ToolCallAccumulator
    Private _isInitialized As Boolean
    Private _webViewReady As Boolean
    Private _webViewEnv As CoreWebView2Environment
    Private _sessions As List(Of ChatSession)
    Private _currentSession As ChatSession
    Private Const MaxChatMessages As Integer = 24

    ' 防止内存泄漏和渲染崩溃的字段
    Private _disposed As Boolean

    Private _initTimer As Windows.Threading.DispatcherTimer

    ' 批处理优化相关字段
    Private _pendingStreamText As System.Text.StringBuilder
    ''' <summary>
    ''' Unlike the DispatcherTimers, whose ticks run on the UI thread, this timer's callbacks run on
    ''' thread-pool threads.
    ''' </summary>
    Private _uiBatchTimer As System.Threading.Timer
    Private ReadOnly _uiBatchLock As New Object()

    Private _hasUnsavedChanges As Boolean
    Private _autoSaveTimer As Windows.Threading.DispatcherTimer

    ''' <summary>
    ''' Shared by every pane instance; the log path is read from Logger once, when the class is
    ''' first used.
    ''' </summary>
    Private Shared ReadOnly _logLock As New Object()
    Private Shared ReadOnly _logFile As String = Logger.GetLogPath()

    ''' <summary>
    ''' Supplies the token used to cancel work in progress.
    ''' </summary>
    Private _cts As Threading.CancellationTokenSource
    Private _undoAvailable As Boolean
    Private _isReporting As Boolean
    Private _reportFallback As String
    Private _reportAllSucceeded As Boolean
    Private _reportHadError As Boolean
    Private _lastUsage As UsageEventArgs
    Private Const MaxContextChars As Integer = 4000

End Class
