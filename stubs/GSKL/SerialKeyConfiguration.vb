' Stand-in for GSKL.SerialKeyConfiguration of the outside key library GSKL (used by 002_License).

''' <summary>The eight feature flags a new key carries.</summary>
Public Class SerialKeyConfiguration
    Public Property Features As Boolean() = New Boolean(7) {}
End Class
