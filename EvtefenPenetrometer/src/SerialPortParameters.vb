''' <summary>
''' Declares the contract for a penetrometer device driver, along with the settings and timing
''' objects that travel with its connection and test events. A client opens the connection and then
''' issues commands such as PerformTest, motor moves, and calibration reads and writes. It receives
''' outcomes through the five events, because every command is a Sub and only IsOpen returns a
''' value. SerialPortParameters carries serial line settings as plain stored values, and
''' TestMetricsEventArgs carries the start, message-processing and end timestamps of a test. Both
''' classes are exposed to COM through fixed GUID constants, and the interface inherits IDisposable.
''' </summary>
Public Interface IPenetrometer
  Inherits IDisposable

#Region "Events"
  Event OnConnectionStatusChanged(sender As Object, e As ConnectionStatusEventArgs)
  Event OnTestCompleted(sender As Object, e As TestCompletedEventArgs)
  Event OnRawDataAvailable(sender As Object, e As DataArgs)
  Event OnError(sender As Object, e As ErrorEventArgs)
  Event OnTestMetrics(sender As Object, e As TestMetricsEventArgs)
#End Region

#Region "Penetrometer Methods"
  ''' <summary>
  '''   Perform Tests
  ''' </summary>
  Sub PerformTest()
#End Region

#Region "Common Methods"
  ''' <summary>
  '''   Close Device Connection
  ''' </summary>
  Sub Close()

  ''' <summary>
  '''   Open Device Connection
  ''' </summary>
  ''' <param name="comPort"></param>
  Sub Open(Optional comPort As String = "")


  Function IsOpen() As Boolean
#End Region

#Region "Drill Rig/Test Rig Methods"
  ''' <summary>
  '''   Move motor up
  ''' </summary>
  Sub MoveUp()

  ''' <summary>
  '''   Move motor down
  ''' </summary>
  Sub MoveDown()

  ''' <summary>
  '''   Stop motor
  ''' </summary>
  Sub StopMoving()
#End Region

#Region "Calibration Methods"
  ''' <summary>
  '''   Calibrate Machine
  ''' </summary>
  ''' <param name="calibrationMultiplier"></param>
  Sub Calibrate(calibrationMultiplier As String)

  ''' <summary>
  '''   Start Calibration
  ''' </summary>
  Sub StartCalibration()

  ''' <summary>
  '''   Stop Calibration
  ''' </summary>
  Sub StopCalibration()

  ''' <summary>
  '''   Transmit Date to Machine
  ''' </summary>
  ''' <param name="calibrationDate"></param>
  Sub TransmitDate(calibrationDate As String)

  ''' <summary>
  '''   Transmit Force Multiplier to Machine
  ''' </summary>
  ''' <param name="calibrationMultiplier"></param>
  Sub TransmitMultiplier(calibrationMultiplier As String)

  ''' <summary>
  '''   Read Muiltiplier from Machine
  ''' </summary>
  Sub ReadMultiplier()

  ''' <summary>
  '''   Read Serial Number from Machine
  ''' </summary>
  Sub ReadSerialNumber()

  ''' <summary>
  '''   Zero Machine
  ''' </summary>
  Sub PerformAutoZero()
#End Region

#Region "Device Parameters Methods"
  ''' <summary>
  '''   Load calibration data, include serial number, calibration ID, max extension and standard calibration data.
  ''' </summary>
  Sub ApplyChangesToDevice()
#End Region

End Interface

''' <summary>
''' Holds serial line settings with no validation and no defaults of its own. Until they are set,
''' PortName is Nothing, BaudRate is 0, and each enum property is its first member (Seven, None,
''' None, None). It inherits ConnectionArgs, so an instance can be passed wherever that type is
''' expected.
''' </summary>
<ComClass(SerialPortParameters.ClassId, SerialPortParameters.InterfaceId, SerialPortParameters.EventsId)>
Public Class SerialPortParameters
  Inherits ConnectionArgs

#Region "COM GUIDs"
  ''' <summary>
  ''' ComClass takes the class, interface and events GUIDs from these constants. Changing any of
  ''' them gives the class a new COM identity, so clients registered against the old values will no
  ''' longer find it.
  ''' </summary>
  Public Const ClassId As String = "6f1737fb-fada-4654-8b8d-cba59aed9fcc"
  Public Const InterfaceId As String = "63ddc7ed-f7cb-46ac-8992-a3800edea3c1"
  Public Const EventsId As String = "8d7e1f67-583b-46cd-89c3-27af0246b231"
#End Region

  ''' <summary>
  ''' Members are numbered by position, so Seven is 0 and Eight is 1, not the bit counts. The same
  ''' holds in the other enumerations: for example, OnePointFive is 2 and Two is 3. Converting to
  ''' another settings type therefore needs an explicit mapping rather than a numeric cast.
  ''' </summary>
  Public Enum enuDataBits
    Seven
    Eight
  End Enum

  Public Enum enuStopBits
    None
    One
    OnePointFive
    Two
  End Enum

  Public Enum enuHandshaking
    None
    Rts
    RtsXonOff
    XonXoff
  End Enum

  Public Enum enuParity
    None
    Odd
    Even
    Mark
    Space
  End Enum

  Dim _port As String
  Dim _baudRate As Integer
  Dim _dataBits As enuDataBits
  Dim _stopBits As enuStopBits
  Dim _handshaking As enuHandshaking
  Dim _parity As enuParity

  ''' <summary>
  ''' ComClass requires a public parameterless constructor so that COM clients can create the
  ''' object.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  Public Property PortName As String
    Get
      Return _port
    End Get

    Set(value As String)
      _port = value
    End Set
  End Property

  Public Property BaudRate As Integer
    Get
      Return _baudRate
    End Get

    Set(value As Integer)
      _baudRate = value
    End Set
  End Property

  Public Property DataBits As enuDataBits
    Get
      Return _dataBits
    End Get

    Set(value As enuDataBits)
      _dataBits = value
    End Set
  End Property

  Public Property StopBits As enuStopBits
    Get
      Return _stopBits
    End Get

    Set(value As enuStopBits)
      _stopBits = value
    End Set
  End Property

  Public Property HandShaking As enuHandshaking
    Get
      Return _handshaking
    End Get

    Set(value As enuHandshaking)
      _handshaking = value
    End Set
  End Property

  Public Property Parity As enuParity
    Get
      Return _parity
    End Get

    Set(value As enuParity)
      _parity = value
    End Set
  End Property

End Class

''' <summary>
''' Carries the timestamps of one test phase, or of a whole test, as raised through the
''' OnTestMetrics event.
''' </summary>
<ComClass(TestMetricsEventArgs.ClassId, TestMetricsEventArgs.InterfaceId, TestMetricsEventArgs.EventsId)>
Public Class TestMetricsEventArgs
  Inherits EventArgs

#Region "COM GUIDs"
  Public Const ClassId As String = "f4e28442-2ff8-4bbd-9284-8b009a174e64"
  Public Const InterfaceId As String = "78f1983c-237d-4fde-96cd-b76680d271c2"
  Public Const EventsId As String = "9d7a5bc7-c079-4027-b94e-9bb64a2f8820"
#End Region

  Public Enum enuTestStatus
    TestStart
    TestEnd
    TestMessageProcessing
    TestComplete
  End Enum

  Dim _messageProcessing As DateTime
  Dim _testType As enuTestStatus
  Dim _startTime As DateTime
  Dim _endTime As DateTime

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Builds a complete record. The type is fixed to TestComplete and all three times come from the
  ''' caller, so their order is not checked here.
  ''' </summary>
  Public Sub New(testStart As DateTime, processStart As DateTime, testEnd As DateTime)
    _testType = enuTestStatus.TestComplete
    _startTime = testStart
    _messageProcessing = processStart
    _endTime = testEnd
  End Sub

  ''' <summary>
  ''' Stamps only the field that matches the status, using the local Now; the other fields stay at
  ''' DateTime.MinValue, and TestComplete stamps nothing. For example, TestEnd sets EndTime and
  ''' leaves StartTime and MessageProcessingDateTime at MinValue.
  ''' </summary>
  Public Sub New(testType As enuTestStatus)
    _testType = testType
    If testType = enuTestStatus.TestStart Then _startTime = Now
    If testType = enuTestStatus.TestEnd Then _endTime = Now
    If testType = enuTestStatus.TestMessageProcessing Then _messageProcessing = Now
  End Sub

  Public Property MessageProcessingDateTime As DateTime
    Get
      Return _messageProcessing
    End Get
    Set(value As DateTime)
      _messageProcessing = value
    End Set
  End Property

  Public Property TestType As enuTestStatus
    Get
      Return _testType
    End Get
    Set(value As enuTestStatus)
    End Set
  End Property

  Public Property StartTime As DateTime
    Get
      Return _startTime
    End Get
    Set(value As DateTime)
      _startTime = value
    End Set
  End Property

  Public Property EndTime As DateTime
    Get
      Return _endTime
    End Get
    Set(value As DateTime)
      _endTime = value
    End Set
  End Property
End Class
