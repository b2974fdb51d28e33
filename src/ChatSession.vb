' Holds one chat session: its id, timestamp, title and message list.
Public Class ChatSession
    Public Property Id As String
    Public Property Timestamp As DateTime
    Public Property Title As String
    Public Property Messages As List(Of ChatMessage)
End Class

' One message of a chat session.
Public Class ChatMessage
End Class
