' Stand-in for Microsoft.VisualBasic.PowerPacks.OvalShape (Visual Basic Power Packs, not to be had here):
' an ellipse filling the shape's bounds.
Imports System.Drawing.Drawing2D

Public Class OvalShape
    Inherits Shape

    Protected Overrides Function GetPath(r As Rectangle) As GraphicsPath
        Dim path As New GraphicsPath()
        path.AddEllipse(r)
        Return path
    End Function

End Class
