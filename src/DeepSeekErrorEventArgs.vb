' Event payload carrying a single exception for error notifications.
Imports System

Public Class DeepSeekErrorEventArgs
    Inherits EventArgs
    Public Property Exception As Exception
End Class
