' Supplies bold fonts at any size from a font file embedded as a resource. The first GetInstance
' call loads the bytes into a private font collection, and every call builds its Font through
' CustomFont.NewFont, whose by-name fallback flag is kept separately in this module's _byName.
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Reflection
Imports System.Runtime.InteropServices

Module CustomFontBold

    Friend fontResource() As Byte = My.Resources.Century_Gothic_Bold
    Friend _pfc As PrivateFontCollection = Nothing
    Private _byName As Boolean = False

    Public ReadOnly Property GetInstance(ByVal Size As Single, Optional ByVal Style As FontStyle = FontStyle.Regular) As Font

        Get
            ' _pfc is assigned before the copy, so the load runs at most once even if it fails
            ' partway.
            If _pfc Is Nothing Then LoadFont()
            Return NewFont(_pfc, Size, Style, _byName)
        End Get

    End Property

    Private Sub LoadFont()
        Try
            _pfc = New PrivateFontCollection
            Dim fntData As IntPtr = Marshal.AllocCoTaskMem(fontResource.Length)
            Marshal.Copy(fontResource, 0, fntData, fontResource.Length)
            _pfc.AddMemoryFont(fntData, fontResource.Length)
            Marshal.FreeCoTaskMem(fntData)
        Catch ex As Exception
        End Try
    End Sub

End Module
