' Mutable result of one document operation: a success flag, a message and an optional payload.
''' <summary>
''' 文档操作执行结果。
''' </summary>
Public Class OperationResult
    Public Property Success As Boolean
    Public Property Message As String
    Public Property Data As Object
End Class
