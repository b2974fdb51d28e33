' Stand-in for Word's object model, not Word itself: only the members that WordPlug and its start
' call. The window is a plain WinForms form.
Namespace Microsoft.Office.Interop.Word
  Public Class Application
    Public ReadOnly Property ActiveWindow As Window = New Window()
  End Class

  Public Class Document
  End Class

  Public Class Window
    Inherits System.Windows.Forms.Form

    Public Sub New()
      Text = "Word"
      StartPosition = System.Windows.Forms.FormStartPosition.Manual
      SetBounds(320, 120, 640, 600)
    End Sub
  End Class
End Namespace
