' Code half of a WinForms UserControl; the designer partial supplies Dispose.
Public Class WpfCtpBaseForm

End Class
