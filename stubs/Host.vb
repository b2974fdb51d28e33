' Stand-in for Word as the add-in's host, not Word itself: it creates the Word application, shows
' its window, starts the add-in found beside this program and runs the message loop.
Module Host
  Sub Main()
    Dim app As New Microsoft.Office.Interop.Word.Application()
    Dim addIn As Object = Activator.CreateInstance(Type.GetType("WordPlug.ThisAddIn, WordPlug", True))
    AddHandler app.ActiveWindow.Shown, Sub() addIn.Startup(app)
    System.Windows.Forms.Application.Run(app.ActiveWindow)
    addIn.Shutdown()
  End Sub
End Module
