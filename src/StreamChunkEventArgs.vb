' Mutable event payload carrying one raw streamed data string and a flag that marks the final
' chunk.
Imports System

''' <summary>
''' 流式响应的增量数据事件——模型返回 Chunk 时触发
''' </summary>
Public Class StreamChunkEventArgs
  Inherits EventArgs
  Public Property Data As String       ' SSE 原始数据
  Public Property IsDone As Boolean    ' 是否为最后一个 Chunk（DONE）
End Class
