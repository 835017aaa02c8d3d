' Stand-in for GSKL.Validate of the outside key library GSKL (used by 002_License): own code.

''' <summary>Reads a key signed with secretPhase. Every other member holds its default while IsValid is False.</summary>
Public Class Validate
    Public Property secretPhase As String = String.Empty
    Public Property Key As String = String.Empty

    Private _features() As Boolean = New Boolean(7) {}
    Private _creationDate As Date
    Private _setTime As Integer
    Private _machineCode As Integer

    ''' <summary>The key is well formed and signed with secretPhase (its dates are not checked here).</summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            Return Decode()
        End Get
    End Property

    Public ReadOnly Property Features As Boolean()
        Get
            Decode()
            Return _features
        End Get
    End Property

    ''' <summary>The key's day count; 0 for a key without a time limit.</summary>
    Public ReadOnly Property SetTime As Integer
        Get
            Decode()
            Return _setTime
        End Get
    End Property

    Public ReadOnly Property CreationDate As Date
        Get
            Decode()
            Return _creationDate
        End Get
    End Property

    ''' <summary>CreationDate plus SetTime days (equal to CreationDate for a key without a time limit).</summary>
    Public ReadOnly Property ExpireDate As Date
        Get
            Decode()
            Return _creationDate.AddDays(_setTime)
        End Get
    End Property

    ''' <summary>Whole days from today to ExpireDate, never below 0.</summary>
    Public ReadOnly Property DaysLeft As Integer
        Get
            Return Math.Max(0, (ExpireDate.Date - Date.Today).Days)
        End Get
    End Property

    Public ReadOnly Property IsOnRightMachine As Boolean
        Get
            Try
                Return Decode() AndAlso _machineCode = KeyCodec.ThisMachineCode()
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>The machine code the key was made for.</summary>
    Public Function GetSerialKeyMachineCode() As Integer
        Decode()
        Return _machineCode
    End Function

    Private Function Decode() As Boolean
        Dim features() As Boolean = Nothing
        Dim creationDate As Date, setTime As Integer, machineCode As Integer
        If KeyCodec.Read(Key, secretPhase, features, creationDate, setTime, machineCode) Then
            _features = features : _creationDate = creationDate : _setTime = setTime : _machineCode = machineCode
            Return True
        End If
        _features = New Boolean(7) {} : _creationDate = Nothing : _setTime = 0 : _machineCode = 0
        Return False
    End Function
End Class
