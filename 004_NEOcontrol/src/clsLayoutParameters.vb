''' <summary>
''' Public fields for one layout's settings, each starting at a default. The selection color
''' defaults to Main.defaultSelectionColor.
''' </summary>
<System.Reflection.Obfuscation(Exclude:=False, Feature:="-rename")>
Public Class clsLayoutParameters

    Public ip As Net.IPAddress = Nothing
    Public enableZoneGainControls As Boolean = False
    Public enableSourceGainControls As Boolean = False
    Public fullScreen As Boolean = False
    Public selectionColor As Color = Main.defaultSelectionColor
    Public appVersion As String = String.Empty

    Public tsZnMainVolPanel As tsZnMainVolPanelValues = tsZnMainVolPanelValues.top
    Public tsZnMainVolTop As Integer = 0
    Public tsZnMainVolLeft As Integer = 0
    ''' <summary>
    ''' Members carry explicit values 0 to 2, so stored numbers keep their meaning if members are
    ''' reordered.
    ''' </summary>
    Public Enum tsZnMainVolPanelValues
        top = 0
        left = 1
        right = 2
    End Enum

End Class
