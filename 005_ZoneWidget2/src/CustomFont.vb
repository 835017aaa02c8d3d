#Region " Imports "

Imports System.Drawing.Text
Imports System.Drawing.Font
Imports System.Runtime.InteropServices
Imports ZoneWidget2.My.Resources

#End Region

Friend Module CustomFont

    ' ** Contains methods to load and get instance of custom fonts.

#Region " Windings "

    Friend fontResource As Byte() = Resources.Century_Gothic
    Friend _pfc As PrivateFontCollection = Nothing
    Private _byName As Boolean = False

    ''' <summary>
    ''' Get instance of selected font.
    ''' </summary>
    ''' <returns>A System.Drawing.Font object using the custom font.</returns>
    Public ReadOnly Property GetInstance(ByVal Size As Single, ByVal Style As FontStyle) As Drawing.Font
        Get
            ' Built on first use, then kept for the module's lifetime.
            If _pfc Is Nothing Then LoadFont()
            ' Each call returns a new Font that the caller owns.
            Return NewFont(_pfc, Size, Style, _byName)
        End Get
    End Property

    ''' <summary>
    ''' A new Font of the collection's first family, for this module and CustomFontBold. libgdiplus built
    ''' with pango can't measure a font of a private collection (FontFamilyNotFound); the same family by
    ''' name, installed on the system, serves there, and byName keeps that for the module's next call.
    ''' </summary>
    Friend Function NewFont(pfc As PrivateFontCollection, Size As Single, Style As FontStyle, ByRef byName As Boolean) As Drawing.Font
        If byName Then Return New Drawing.Font(pfc.Families(0).Name, Size, Style)
        Dim fnt As New Drawing.Font(pfc.Families(0), Size, Style)
        Try
            Dim h As Integer = fnt.Height
        Catch ex As ArgumentException
            byName = True
            fnt = New Drawing.Font(pfc.Families(0).Name, Size, Style)
        End Try
        Return fnt
    End Function

    ''' <summary>
    ''' Load custom font.
    ''' </summary>
    Private Sub LoadFont()
        Try
            _pfc = New PrivateFontCollection
            ' AddMemoryFont takes an unmanaged pointer, so the bytes are copied into a block of
            ' equal length.
            Dim ptr = Marshal.AllocCoTaskMem(fontResource.Length)
            Marshal.Copy(fontResource, 0, ptr, fontResource.Length)
            _pfc.AddMemoryFont(ptr, fontResource.Length)
            Marshal.FreeCoTaskMem(ptr)
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Module
