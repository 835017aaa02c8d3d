#Region " Imports "

Imports System.Drawing.Text
Imports System.Drawing.Font
Imports System.Runtime.InteropServices

#End Region

Friend Module CustomFontBold

    ' ** Contains methods to load and get instance of custom fonts.

#Region " Windings "

    Friend fontResource As Byte() = My.Resources.Century_Gothic_Bold
    Friend _pfc As PrivateFontCollection = Nothing
    Private _byName As Boolean = False

    ''' <summary>
    ''' Get instance of selected font.
    ''' </summary>
    ''' <returns>A System.Drawing.Font object using the custom font.</returns>
    Public ReadOnly Property GetInstance(ByVal Size As Single, ByVal Style As FontStyle) As Drawing.Font
        Get
            ' Loaded on first use; later calls reuse the same collection.
            If _pfc Is Nothing Then LoadFont()
            ' Only the first family is used; each call returns a new Font the caller owns.
            Return NewFont(_pfc, Size, Style, _byName)
        End Get
    End Property

    ''' <summary>
    ''' Load custom font.
    ''' </summary>
    Private Sub LoadFont()
        Try
            ' Assigned first, so the load is never retried once started.
            _pfc = New PrivateFontCollection
            Dim ptr = Marshal.AllocCoTaskMem(fontResource.Length)
            Marshal.Copy(fontResource, 0, ptr, fontResource.Length)
            _pfc.AddMemoryFont(ptr, fontResource.Length)
            Marshal.FreeCoTaskMem(ptr)
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Module
