' Event payload holding four integer token counts for one response. No relation between the counts
' is enforced here.
Imports System

''' <summary>
''' 模型返回的 token 用量。
''' </summary>
Public Class UsageEventArgs
  Inherits EventArgs
  Public Property PromptTokens As Integer
  Public Property CompletionTokens As Integer
  Public Property TotalTokens As Integer
  Public Property CacheHitTokens As Integer
End Class
