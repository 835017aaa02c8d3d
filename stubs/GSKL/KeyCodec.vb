' Stand-in for the key format of the outside key library GSKL (used by 002_License): own code.
' A key holds 8 feature flags, its creation date, its day count and a machine code, signed with
' HMAC-SHA256 keyed by the secret phrase, written as hex in dash-separated groups.
Imports System.Security.Cryptography
Imports System.Text

Friend Module KeyCodec
    Private ReadOnly Epoch As New Date(1900, 1, 1)
    Private Const PayloadLength As Integer = 13
    Private Const TagLength As Integer = 8

    Friend Function Write(features() As Boolean, creationDate As Date, setTime As Integer, machineCode As Integer, secretPhase As String) As String
        Dim flags As Byte = 0
        For i As Integer = 0 To 7
            If features IsNot Nothing AndAlso i < features.Length AndAlso features(i) Then flags = flags Or CByte(1 << i)
        Next
        Dim data As New List(Of Byte) From {flags}
        data.AddRange(BitConverter.GetBytes(CInt((creationDate.Date - Epoch).TotalDays)))
        data.AddRange(BitConverter.GetBytes(setTime))
        data.AddRange(BitConverter.GetBytes(machineCode))
        data.AddRange(Sign(data.ToArray(), secretPhase))

        Dim hex As String = BitConverter.ToString(data.ToArray()).Replace("-", "")
        Dim groups As New List(Of String)
        For i As Integer = 0 To hex.Length - 1 Step 6
            groups.Add(hex.Substring(i, Math.Min(6, hex.Length - i)))
        Next
        Return String.Join("-", groups)
    End Function

    ''' <summary>False when the key is malformed or was not signed with this secret phrase.</summary>
    Friend Function Read(key As String, secretPhase As String, ByRef features() As Boolean, ByRef creationDate As Date, ByRef setTime As Integer, ByRef machineCode As Integer) As Boolean
        Dim hex As String = If(key, String.Empty).Replace("-", "").Replace(" ", "").Trim().ToUpperInvariant()
        If hex.Length <> 2 * (PayloadLength + TagLength) Then Return False
        Dim data(PayloadLength + TagLength - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            If Not Byte.TryParse(hex.Substring(2 * i, 2), Globalization.NumberStyles.HexNumber, Nothing, data(i)) Then Return False
        Next
        Dim payload() As Byte = data.Take(PayloadLength).ToArray()
        If Not Sign(payload, secretPhase).SequenceEqual(data.Skip(PayloadLength)) Then Return False

        features = New Boolean(7) {}
        For i As Integer = 0 To 7
            features(i) = (payload(0) And (1 << i)) <> 0
        Next
        creationDate = Epoch.AddDays(BitConverter.ToInt32(payload, 1))
        setTime = BitConverter.ToInt32(payload, 5)
        machineCode = BitConverter.ToInt32(payload, 9)
        Return True
    End Function

    ''' <summary>This machine's code: five digits taken from a hash of the machine's name and platform.</summary>
    Friend Function ThisMachineCode() As Integer
        Dim identity As String = Environment.MachineName & "|" & Environment.OSVersion.Platform.ToString()
        Using sha As SHA256 = SHA256.Create()
            Dim hash() As Byte = sha.ComputeHash(Encoding.UTF8.GetBytes(identity))
            Return CInt(BitConverter.ToUInt32(hash, 0) Mod 90000UI) + 10000
        End Using
    End Function

    Private Function Sign(payload() As Byte, secretPhase As String) As Byte()
        Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(If(secretPhase, String.Empty)))
            Return hmac.ComputeHash(payload).Take(TagLength).ToArray()
        End Using
    End Function
End Module
