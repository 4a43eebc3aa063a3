Option Strict On
''' <summary>
''' Event data carrying the penetrometer connection state, exposed to COM clients through the
''' ComClass attribute.
''' </summary>
<ComClass(ConnectionStatusEventArgs.ClassId, ConnectionStatusEventArgs.InterfaceId, _
ConnectionStatusEventArgs.EventsId)> _
Public Class ConnectionStatusEventArgs
    Inherits System.EventArgs

#Region "COM GUIDs"
    ' These GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "2b249043-2d2e-4d90-94da-612b5a07350c"
    Public Const InterfaceId As String = "d1eaa71a-5bd6-45d3-9c32-1e59b7dc718f"
    Public Const EventsId As String = "3702fd5a-1838-4c67-844f-79f642acb0f0"
#End Region

    ''' <summary>
    ''' The definition of the connection status. Used to describe the state of the connection with the penetrometer.
    ''' </summary>
    ''' <remarks>
    ''' This enumeration is designed to describe the state of the connection with the penetrometer
    ''' </remarks>
    Public Enum enuConnectionStatus As Integer
        ''' <summary>
        ''' Values are implicit: Connecting = 0, Connected = 1, Disconnected = 2. Inserting or
        ''' reordering members changes the numbers COM clients receive.
        ''' </summary>
        Connecting
        Connected
        Disconnected
    End Enum

    ''' <summary>
    ''' This public field and the ConnectionStatus property hold the same value.
    ''' </summary>
    Public _connectionStatus As enuConnectionStatus

    ''' <summary>
    ''' Leaves the status at its default of 0, which is Connecting.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' creates a new object with the private data members set 
    ''' </summary>
    ''' <param name="status">The enuConnectionStatus value</param>
    ''' <remarks>
    ''' </remarks>
    Public Sub New(ByVal status As enuConnectionStatus)
        _connectionStatus = status
    End Sub

    ''' <summary>
    ''' Gets or Sets the enumerated type. Used to determine if the connection is open or not.
    ''' </summary>
    ''' <value>enuConnectionStatus</value>
    ''' <returns>The current connection status</returns>
    ''' <remarks></remarks>
    Public Property ConnectionStatus() As enuConnectionStatus
        Get
            Return _connectionStatus
        End Get
        Set(ByVal value As enuConnectionStatus)
            _connectionStatus = value
        End Set
    End Property

End Class
