''' <summary>
''' Asks for a fixed map size. The caller reads tbxWidth and tbxHeight after an OK and checks the
''' numbers itself.
''' </summary>
Public Class frmMapSize

End Class
