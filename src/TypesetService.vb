' Sealed TypesetService groups plain format specifications for headings, body text and tables.
Friend NotInheritable Class TypesetService

    ''' <summary>
    ''' Format for one heading level; the fields are public and unchecked here, so callers keep
    ''' Size, Indent and SpaceAfter in range.
    ''' </summary>
    Friend Class TitleSpec
        Public Level As Integer
        Public Pattern As String
        Public Size As Double
        Public Font As String
        Public Bold As Boolean
        Public Italic As Boolean
        Public Underline As Boolean
        Public SpaceAfter As Double
        Public Indent As Double
        Public Align As String
    End Class

    Friend Class BodySpec
        Public Size As Double
        Public Font As String
        Public SpaceAfter As Double
        Public Indent As Double
    End Class

    Friend Class TableSpec
        Public Border As String
        Public HeaderBold As Boolean
        Public Alternating As Boolean
    End Class
End Class
