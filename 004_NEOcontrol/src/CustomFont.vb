Imports System.Drawing
Imports System.Drawing.Text
Imports System.Reflection
Imports System.Runtime.InteropServices

Module CustomFont

    Friend fontResource() As Byte = My.Resources.Century_Gothic
    Friend _pfc As PrivateFontCollection = Nothing
    Private _byName As Boolean = False

    ''' <summary>
    ''' Each call builds a new Font over the shared family, and the caller owns and disposes it.
    ''' </summary>
    Public ReadOnly Property GetInstance(ByVal Size As Single, Optional ByVal Style As FontStyle = FontStyle.Regular) As Font

        Get
            If _pfc Is Nothing Then LoadFont()
            Return NewFont(_pfc, Size, Style, _byName)
        End Get

    End Property

    ''' <summary>
    ''' A new Font of the collection's first family, for this module and CustomFontBold. libgdiplus built
    ''' with pango can't measure a font of a private collection (FontFamilyNotFound); the same family by
    ''' name, installed on the system, serves there, and byName keeps that for the module's next call.
    ''' </summary>
    Friend Function NewFont(pfc As PrivateFontCollection, Size As Single, Style As FontStyle, ByRef byName As Boolean) As Font
        If byName Then Return New Font(pfc.Families(0).Name, Size, Style)
        Dim fnt As New Font(pfc.Families(0), Size, Style)
        Try
            Dim h As Integer = fnt.Height
        Catch ex As ArgumentException
            byName = True
            fnt = New Font(pfc.Families(0).Name, Size, Style)
        End Try
        Return fnt
    End Function

    Private Sub LoadFont()
        Try
            _pfc = New PrivateFontCollection
            ' AddMemoryFont takes an unmanaged pointer, so the resource bytes are copied out
            ' first.
            Dim fntData As IntPtr = Marshal.AllocCoTaskMem(fontResource.Length)
            Marshal.Copy(fontResource, 0, fntData, fontResource.Length)
            _pfc.AddMemoryFont(fntData, fontResource.Length)
            Marshal.FreeCoTaskMem(fntData)
        Catch ex As Exception
        End Try
    End Sub

End Module
