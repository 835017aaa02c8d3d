Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography

''' <summary>
''' Shared helpers of the License part: loads the key library GSKL from the copy embedded in this
''' assembly (resource "License.GSKL.dll") when it is not found beside it, and encrypts the licence file.
''' </summary>
Public Module Common
    Private _initialized As Boolean
    Private Const SaltLength As Integer = 16
    Private Const IVLength As Integer = 16

    Public Sub EnsureInitialized()
        ' Without this flag, repeated calls would attach the handler again.
        If Not _initialized Then
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolve
            _initialized = True
        End If
    End Sub

    Private Function AssemblyResolve(sender As Object, e As ResolveEventArgs) As Assembly
        If e.Name.Split(","c).First() <> "GSKL" Then Return Nothing
        Using stream = Assembly.GetExecutingAssembly().GetManifestResourceStream("License.GSKL.dll")
            ' Returning Nothing lets other handlers or the normal load failure take over.
            If stream Is Nothing Then Return Nothing
            Using buffer As New MemoryStream
                stream.CopyTo(buffer)
                Return Assembly.Load(buffer.ToArray())
            End Using
        End Using
    End Function

    ''' <summary>AES-256-CBC with a key derived from the key string (PBKDF2, random salt); the result
    ''' starts with the salt and the IV.</summary>
    Public Function Encrypt(data() As Byte, key As String) As Byte()
        Dim salt(SaltLength - 1) As Byte
        Using rng = RandomNumberGenerator.Create()
            rng.GetBytes(salt)
        End Using
        Using cipher = CreateAes(key, salt)
            cipher.GenerateIV()
            Using encryptor = cipher.CreateEncryptor()
                Return salt.Concat(cipher.IV).Concat(encryptor.TransformFinalBlock(data, 0, data.Length)).ToArray()
            End Using
        End Using
    End Function

    ''' <summary>Reverses Encrypt; throws CryptographicException for data not encrypted with this key.</summary>
    Public Function Decrypt(data() As Byte, key As String) As Byte()
        If data Is Nothing OrElse data.Length < SaltLength + IVLength Then Throw New CryptographicException("Encrypted data too short.")
        Using cipher = CreateAes(key, data.Take(SaltLength).ToArray())
            cipher.IV = data.Skip(SaltLength).Take(IVLength).ToArray()
            Using decryptor = cipher.CreateDecryptor()
                Return decryptor.TransformFinalBlock(data, SaltLength + IVLength, data.Length - SaltLength - IVLength)
            End Using
        End Using
    End Function

    Private Function CreateAes(key As String, salt() As Byte) As Aes
        Dim cipher As Aes = Aes.Create()
        Using kdf As New Rfc2898DeriveBytes(key, salt, 10000)
            cipher.Key = kdf.GetBytes(32)
        End Using
        Return cipher
    End Function
End Module
