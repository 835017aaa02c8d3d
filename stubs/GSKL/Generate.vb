' Stand-in for GSKL.Generate of the outside key library GSKL (used by 002_License): own code.

''' <summary>Makes keys with the configuration's features, signed with secretPhase.</summary>
Public Class Generate
    Private ReadOnly _config As SerialKeyConfiguration
    Private _registryError As Boolean

    Public Sub New(config As SerialKeyConfiguration)
        _config = If(config, New SerialKeyConfiguration)
    End Sub

    Public Property secretPhase As String = String.Empty

    ''' <summary>True when the last read of MachineCode failed.</summary>
    Public ReadOnly Property RegistryError As Boolean
        Get
            Return _registryError
        End Get
    End Property

    ''' <summary>This machine's code as digits, or an empty string (and RegistryError) when it can't be read.</summary>
    Public ReadOnly Property MachineCode As String
        Get
            Try
                _registryError = False
                Return KeyCodec.ThisMachineCode().ToString()
            Catch ex As Exception
                _registryError = True
                Return String.Empty
            End Try
        End Get
    End Property

    ''' <summary>A key valid for timeLeft days from creationDate (0: no time limit) on the given machine.</summary>
    Public Function doKey(timeLeft As Integer, creationDate As Date, machineCode As Integer) As String
        Return KeyCodec.Write(_config.Features, creationDate, timeLeft, machineCode, secretPhase)
    End Function

    ''' <summary>A key created today.</summary>
    Public Function doKey(timeLeft As Integer, machineCode As Integer) As String
        Return doKey(timeLeft, Date.Today, machineCode)
    End Function
End Class
