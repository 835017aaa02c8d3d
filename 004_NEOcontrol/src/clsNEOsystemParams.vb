' Plain data holders for the system settings and zone map layouts, with no behaviour of their own;
' a zone map holds an array of zone placements.
Option Strict On
Imports System.Drawing
Imports ZoneWidget2

<System.Reflection.Obfuscation(Exclude:=False, Feature:="-rename")>
Public Class clsNEOsystemParams
    ''' <summary>
    ''' Defaults to a fixed IPv4 address built from four bytes.
    ''' </summary>
    Public ip As Net.IPAddress = New Net.IPAddress(New Byte() {192, 168, 0, 3})
    ''' <summary>
    ''' Has no initializer, so it stays Nothing until assigned.
    ''' </summary>
    Public zoneMaps As Dictionary(Of String, frmZoneMap)
    Public selectedTab As Integer
    Public showVolumeControls As Boolean

End Class

<System.Reflection.Obfuscation(Exclude:=False, Feature:="-rename")>
Public Class clsNEOsystemZoneMapParams
    Public Name As String = "Zone Map"
    ''' <summary>
    ''' Starts as an empty array rather than Nothing, so it can be looped over without a null check.
    ''' </summary>
    Public Zones() As clsNEOsystemZoneMapItemParams = New clsNEOsystemZoneMapItemParams() {}
    Public ImgBack As Image
End Class

<System.Reflection.Obfuscation(Exclude:=False, Feature:="-rename")>
Public Class clsNEOsystemZoneMapItemParams
    Public id As UInt16
    Public x As Integer
    Public y As Integer
    Public mode As ZoneWidget2.ZoneWidget2.eZoneWidgetMode
End Class
