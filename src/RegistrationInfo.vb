' Holds one machine's registration record: its codes, registered flag, registration and expiry
' dates, day count and permanent flag.
Public Class RegistrationInfo
    Public Property MachineCode As String
    Public Property RegisterCode As String
    Public Property IsRegistered As Boolean
    Public Property RegisterDate As DateTime
    Public Property ExpireDate As DateTime
    Public Property Days As Integer
    Public Property IsPermanent As Boolean
End Class
