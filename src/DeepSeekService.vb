' The LLM service that the chat pane talks to.
Public Class DeepSeekService
End Class
