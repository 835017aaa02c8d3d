Imports System.Reflection
Imports System.IO

''' <summary>
''' Extension class to automatically load required dependencies.
''' </summary>
''' <remarks>
''' Enable this functionality by adding the line:
''' MELDAREL.Device.{assembly name}.EmbeddedAssemblies.EnsureInitialized()
''' in the New() method of the class using this functionality.
'''
''' This supports the use of dependent assemblies (dll's) that are
''' included as embedded resources into the assembly.
''' </remarks>
Public Module EmbeddedAssemblies
    Private _initialized As Boolean

    Public Sub EnsureInitialized()
        ' Without this flag, repeated calls would attach the handler again.
        If Not _initialized Then
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolve
            _initialized = True
        End If
    End Sub

    Private Function AssemblyResolve(sender As Object, e As ResolveEventArgs) As Assembly
        Dim thisAssembly = Assembly.GetExecutingAssembly()
        ' Display names arrive as "Name, Version=..., Culture=..., PublicKeyToken=...". Only the
        ' simple name before the first comma is matched, so every version and culture maps to the
        ' same resource.
        Dim requestedAssembly = e.Name.Split(","c).First()
        Dim resourceName As String

        Select Case requestedAssembly
            Case "NEO240_DLL"
                ' For example, "EN5416" becomes resource "MELDAREL.Device.EN5416.dll".
                resourceName = String.Format("MELDAREL.Device.{0}.dll", requestedAssembly)

            Case "NEO240_DLL.resources"
                resourceName = String.Format("MELDAREL.Device.{0}.dll", requestedAssembly)

            Case "EN5416"
                resourceName = String.Format("MELDAREL.Device.{0}.dll", requestedAssembly)

            Case "EN5416.resources"
                resourceName = String.Format("MELDAREL.Device.{0}.dll", requestedAssembly)

            Case "Socket"
                resourceName = String.Format("MELDAREL.Device.{0}.dll", requestedAssembly)

            Case Else
                resourceName = String.Empty
        End Select

        If Not resourceName = String.Empty Then
            Using stream = thisAssembly.GetManifestResourceStream(resourceName)
                ' Returning Nothing lets other handlers or the normal load failure take over.
                Return If(stream Is Nothing, Nothing, Assembly.Load(ToBytes(stream)))
            End Using

        Else
            Return Nothing
        End If
    End Function

    Private Function ToBytes(instance As Stream) As Byte()
        ' Convert.ToInt32 throws OverflowException for streams over 2 GB. Non-seekable streams
        ' start at zero capacity and grow.
        Dim length = If(instance.CanSeek, Convert.ToInt32(instance.Length), 0)
        Using result = New MemoryStream(length)
            Dim bytesRead As Integer
            Dim buffer = New Byte(4096) {}
            Do
                bytesRead = instance.Read(buffer, 0, buffer.Length)
                result.Write(buffer, 0, bytesRead)
            Loop While bytesRead > 0
            Return result.ToArray()
        End Using
    End Function
End Module
