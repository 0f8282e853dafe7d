''' <summary>
''' Hilfsformular, das jedem HttpRequestWorker des Webservers mitgegeben wird.
''' </summary>
Public Class FRM_ParallelWorkerHilfsForm
    Inherits System.Windows.Forms.Form
End Class
