''' <summary>
''' A command queued to the configuration window's command processor thread.
''' </summary>
Public Class CommandMessage

    ''' <summary>
    ''' The form queues CannotLocatePenetrometer when Disconnected arrives mid-connect, and
    ''' PenetrometerSettingsRetreived when Connected arrives from any other state.
    ''' </summary>
    Public Enum enuCommands
        CannotLocatePenetrometer
        PenetrometerCalibrationMultiplierInvalid
        PenetrometerCalibrationDateInvalid
        PenetrometerSettingsRetreived
    End Enum

    ''' <summary>
    ''' Set only by the constructor, so a queued message keeps its command.
    ''' </summary>
    Private _command As enuCommands

    Public Sub New(ByVal command As enuCommands)
        _command = command
    End Sub

    Public ReadOnly Property Command As enuCommands
        Get
            Return _command
        End Get
    End Property

End Class

Public Delegate Sub DelegateProcessCommandMessages(ByVal msg As CommandMessage)
