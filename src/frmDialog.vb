''' <summary>
''' Declares the dialog form class; this file adds no members to it.
''' </summary>
Public Class frmDialog

End Class
