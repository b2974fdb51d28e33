' Caches one document snapshot behind a process-wide lock. DocumentCache is a static front over a
' single shared ModelCacheCore, and write tools call its Invalidate after they change the
' document. The core keeps the model, a dirty flag and counters under one lock. GetCurrent and
' EnsureFresh reuse the stored model only when it exists, is not dirty and is within the age
' limit. Otherwise they run the caller's capture factory outside the lock and then publish the
' result.
Imports System

''' <summary>
''' 文档模型缓存层（唯一真相源）。
''' 任何会改写文档物理坐标的写工具，事后必须调用 DocumentCache.Invalidate(reason)。
''' </summary>
Friend NotInheritable Class DocumentCache

  ''' <summary>
  ''' A single core is created with the class, and every caller of DocumentCache shares its state.
  ''' </summary>
  Private Shared ReadOnly _core As New ModelCacheCore()

  ''' <summary>缓存遥测串。</summary>
  Friend Shared ReadOnly Property Diagnostics As String
    Get
      Return _core.Diagnostics
    End Get
  End Property

  ''' <summary>标记整库过期（写工具改写物理坐标后的唯一失效口）。</summary>
  Friend Shared Sub Invalidate(reason As String)
    _core.Invalidate(reason)
  End Sub

End Class

''' <summary>
''' 模型缓存内核：自管状态，内部字段不外露；
''' 经 Invalidate / IsStale / GetCurrent / EnsureFresh 对外，捕获工厂由宿主提供。
''' </summary>
Friend NotInheritable Class ModelCacheCore

  ''' <summary>默认 TTL（秒）。</summary>
  Friend Const DefaultMaxAgeSeconds As Double = 20

  ''' <summary>
  ''' Guards every mutable field below. It is held only for short reads and writes, never while the
  ''' capture factory runs.
  ''' </summary>
  Private ReadOnly _lock As New Object()
  Private _model As DocumentModel
  ''' <summary>
  ''' Starts dirty so the first GetCurrent or EnsureFresh always captures.
  ''' </summary>
  Private _dirty As Boolean = True
  Private _dirtyReason As String = "init"
  Private _captures As Integer
  Private _hits As Integer
  Private _invalidations As Integer
  Private _preheats As Integer
  Private _gen As Long

  ''' <summary>当前是否陈旧（刚 Invalidate 过）。只读展示；判断请用 IsStale()。</summary>
  Friend ReadOnly Property IsDirty As Boolean
    Get
      Return _dirty
    End Get
  End Property

  Friend ReadOnly Property Captures As Integer
    Get
      Return _captures
    End Get
  End Property

  Friend ReadOnly Property Hits As Integer
    Get
      Return _hits
    End Get
  End Property

  Friend ReadOnly Property Invalidations As Integer
    Get
      Return _invalidations
    End Get
  End Property

  ''' <summary>库内遥测串（不外泄内部计数器集合，只给一串汇报）。</summary>
  Friend ReadOnly Property Diagnostics As String
    Get
      SyncLock _lock
        Return "捕获" & _captures.ToString() & " 服务 命中" & _hits.ToString() &
               " 失效" & _invalidations.ToString()
      End SyncLock
    End Get
  End Property

  ''' <summary>标记过期（写工具改写物理坐标后的唯一失效口）。</summary>
  Friend Sub Invalidate(reason As String)
    SyncLock _lock
      _dirty = True
      _dirtyReason = If(String.IsNullOrEmpty(reason), "?", reason)
      _invalidations += 1
      _gen += 1
    End SyncLock
  End Sub

  ''' <summary>当前是否陈旧（从未捕获或已被 Invalidate）。</summary>
  Friend Function IsStale() As Boolean
    SyncLock _lock
      Return _model Is Nothing OrElse _dirty
    End SyncLock
  End Function

  ''' <summary>
  ''' 取当前代的未陈旧且未超龄的模型，否则经捕获工厂捕获一份新的。
  ''' </summary>
  Friend Function GetCurrent(captureFactory As Func(Of DocumentModel),
                             Optional maxAgeSeconds As Double = DefaultMaxAgeSeconds) As DocumentModel
    ' Example: with the default 20 seconds, a model captured 12 s ago and not invalidated is
    ' returned and counted as a hit. At 25 s a new capture runs instead.
    Return Acquire(captureFactory, maxAgeSeconds, _hits)
  End Function

  ''' <summary>
  ''' 确保模型新鲜（缺失/陈旧/超龄才捕获），不计命中。
  ''' </summary>
  Friend Sub EnsureFresh(captureFactory As Func(Of DocumentModel),
                         Optional maxAgeSeconds As Double = DefaultMaxAgeSeconds)
    ' Passing Nothing as the counter argument keeps this path from counting a hit.
    Acquire(captureFactory, maxAgeSeconds, Nothing)
  End Sub

  ' ---- 私有：单点捕获，命中省 COM ----
  Private Function Acquire(captureFactory As Func(Of DocumentModel),
                           maxAgeSeconds As Double,
                           hitCounter As Object) As DocumentModel
    Dim cached As DocumentModel = Nothing
    Dim startGen As Long
    SyncLock _lock
      If _model IsNot Nothing AndAlso Not _dirty AndAlso _model.AgeSeconds <= maxAgeSeconds Then
        cached = _model
      End If
      startGen = _gen
    End SyncLock
    If cached IsNot Nothing Then
      ' Only the Nothing check matters here. GetCurrent passes the hit value just to mark the call
      ' as counted, and the increment goes to _hits itself.
      If hitCounter IsNot Nothing Then
        SyncLock _lock
          _hits += 1
        End SyncLock
      End If
      Return cached
    End If

    ' Runs without the lock, so a slow capture does not block Invalidate or readers. Two threads
    ' that miss at the same time may both capture.
    Dim built As DocumentModel = captureFactory()      ' 锁外捕获

    SyncLock _lock
      ' Checks again after the capture: if another thread stored a fresh model in the meantime,
      ' this snapshot is dropped and the stored one is returned. If Invalidate ran during the
      ' capture (the generation moved), the snapshot is stored but stays dirty.
      If _model Is Nothing OrElse _dirty OrElse _model.AgeSeconds > maxAgeSeconds Then
        _model = built
        _dirty = (_gen <> startGen)
        If Not _dirty Then _dirtyReason = ""
        _captures += 1
        _gen += 1
      End If
    End SyncLock

    Dim result As DocumentModel
    SyncLock _lock
      result = _model
    End SyncLock
    Return result
  End Function

End Class
