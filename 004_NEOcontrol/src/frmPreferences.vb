''' <summary>
''' The usual define dialog for user based settings.
''' </summary>
''' <remarks></remarks>
Public Class frmPreferences

End Class
