' Stand-in for the Office core types, only the members that WordPlug calls.
Namespace Microsoft.Office.Core
  Public Enum MsoCTPDockPosition
    msoCTPDockPositionLeft = 0
    msoCTPDockPositionTop = 1
    msoCTPDockPositionRight = 2
    msoCTPDockPositionBottom = 3
    msoCTPDockPositionFloating = 4
  End Enum
  Public Class CustomTaskPane
    Public Property Title As String
    Public Property Visible As Boolean
    Public Property Width As Integer
    Public Property DockPosition As MsoCTPDockPosition
  End Class
End Namespace
