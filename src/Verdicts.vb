' Constant string codes for check outcomes; callers compare these strings, not an enum.
Friend NotInheritable Class Verdicts
    Friend Const Ok As String = "ok"
    Friend Const Bad As String = "bad"
    Friend Const Unknown As String = "unknown"
    Friend Const NotApply As String = "n/a"
End Class
