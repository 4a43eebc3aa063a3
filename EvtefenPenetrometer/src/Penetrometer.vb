' Drives a penetrometer over a serial line and turns its replies into events. Open starts a
' background thread that drains a raw-data ring buffer to OnRawDataAvailable, then Initialise
' opens the SerialPort and arms a watchdog timer. Each received line goes through DataReceived to
' ProcessRxQueue, which dispatches on its first character. Idle readings feed the offset average,
' and test readings are offset, scaled and buffered until idle readings resume, when
' ProcessTestResults raises the firmness result. The first line after connecting starts a chain of
' read commands in which each reply requests the next, ending with a Connected status; the
' watchdog raises Disconnected if no line arrives in time.
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports System.Globalization
Imports Evtefen.Utilities

''' <summary>
''' ComClass exposes the public members and events to COM clients under the three identifiers below;
''' changing them breaks existing COM registrations.
''' </summary>
<ComClass(Penetrometer.ClassId, Penetrometer.InterfaceId, Penetrometer.EventsId)> _
Public Class Penetrometer

    Implements IPenetrometer

#Region "COM GUIDs"
    Public Const ClassId As String = "53605f60-3be2-4040-98c0-9f9e6195d9e4"
    Public Const InterfaceId As String = "2c458322-b42d-4602-a1ef-12a6414e91b6"
    Public Const EventsId As String = "946141aa-6297-45c7-b299-dcd820c4007d"
#End Region

    ''' <summary>
    ''' WithEvents is what lets _serialPort_DataReceived handle this port; assigning a new
    ''' SerialPort here moves the handler onto it.
    ''' </summary>
    Private WithEvents _serialPort As SerialPort
    Private _rxThread As Thread
    ''' <summary>
    ''' Set by Close, and by Open when no port name is available; rxThread exits only after it sees
    ''' this and the raw buffer is drained.
    ''' </summary>
    Private _stopThreads As Boolean = False
    ''' <summary>
    ''' rxThread resets this when it starts and sets it when it exits, so Close can wait for the
    ''' thread to finish.
    ''' </summary>
    Protected _receiveThreadResetEvent As ManualResetEvent


    Private Const TxBufferSize As Integer = 64
    Private Const RxBufferSize As Integer = 4096
    Private Const RxTxMutexTimeout As Integer = 5
    ''' <summary>
    ''' Milliseconds rxThread sleeps when the raw buffer is empty.
    ''' </summary>
    Private Const ThreadSleepTimeout As Integer = 1
    Private Const RxPacketSize As Integer = 64
    Private Const TestResultBufferSize As Integer = 4096
    ''' <summary>
    ''' Minimum line length for a reading to be parsed, i.e. longer than the command letter and
    ''' separator.
    ''' </summary>
    Private Const MessageDataLength As Integer = 2
    ''' <summary>
    ''' Replies are framed as a command letter, a comma, then data, so data begins at index 2.
    ''' </summary>
    Private Const DataStartInMessageFrame As Integer = 2
    ''' <summary>
    ''' VB array bounds are upper bounds, so the offset array has seven slots; only indexes 0 to 5
    ''' are filled and averaged.
    ''' </summary>
    Private Const OffsetBufferSize As Short = 6

    ''' <summary>
    ''' Compared against the parsed firmware version to decide which settings and commands the
    ''' device supports.
    ''' </summary>
    Public Const FIRMWARE_WITH_MEASUREMENT_SPEED As Double = 2.52
    Public Const FIRMWARE_WITH_DEPTH_VS_PRESSURE As Double = 2.6
    Public Const FIRMWARE_WITH_CALIBRATION_PASSWORD As Double = 2.61


    ''' <summary>
    ''' False until the first line after opening or after a watchdog timeout; ProcessRxQueue uses
    ''' the false state to start the read chain.
    ''' </summary>
    Private _connectedToPenetrometer As Boolean = False
    Private _connectionTimer As System.Threading.Timer
    ''' <summary>
    ''' Guards the write of _connectedToPenetrometer made on the timer thread.
    ''' </summary>
    Private _connectionMonitorReadWriterLock As ReaderWriterLock = New ReaderWriterLock
    ''' <summary>
    ''' Period the watchdog is re-armed with on every received line; it grows once the device
    ''' reports its version.
    ''' </summary>
    Private _connectionTimeoutValue As Integer


    ''' <summary>
    ''' ProcessRxQueue matches the first character of each reply against these values to pick its
    ''' branch.
    ''' </summary>
    Private Class ProtocolCommands
        Public Const BeginTest As String = "go"
        Public Const StopAction As String = "xo"
        Public Const DownAction As String = "xd"
        Public Const UpAction As String = "xu"
        Public Const CalibrationDateRead As String = "d"
        Public Const CalibrationMultiplierRead As String = "m"
        Public Const CalibrationMultiplierWrite As String = "M"
        Public Const DownSpeedRead As String = "ad"
        Public Const DownSpeedWrite As String = "AD"
        Public Const UpSpeedRead As String = "au"
        Public Const UpSpeedWrite As String = "AU"
        Public Const MeasuringSpeedRead As String = "al"
        Public Const MeasuringSpeedWrite As String = "AL"
        Public Const ReturnDistanceRead As String = "j"
        Public Const ReturnDistanceWrite As String = "J"
        Public Const VersionNumber As String = "v"
        Public Const CommandSeparator As String = ","
        Public Const SerialNumberRead As String = "s"
        Public Const NoTest As String = "0"
        Public Const Test As String = "1"
        Public Const MeasurementDepthWrite As String = "F"
        Public Const MeasurementDepthRead As String = "f"
        Public Const TriggerThresholdWrite As String = "T"
        Public Const TriggerThresholdRead As String = "t"
        Public Const StartCalibration As String = "CW"
        Public Const StopCalibration As String = "CX"
        Public Const Errormessage As String = "E"
    End Class

    Private Class ProtocolConstants
        ''' <summary>
        ''' Milliseconds allowed before the device first answers; ConnectionTestTimeout applies
        ''' after the version reply.
        ''' </summary>
        Public Const ConnectionTimeout As Integer = 4000
        Public Const ConnectionTestTimeout As Integer = 10000
    End Class

    ''' <summary>
    ''' Circular store of the last six idle readings, averaged by PenetrometerOffset.
    ''' </summary>
    Private _offsetBuffer() As Double = New Double(OffsetBufferSize) {}
    Private _offsetBufferIndex As Integer
    Private _currentOffset As Integer
    ''' <summary>
    ''' One slot longer than the limit enforced in ProcessRxQueue, so the look-ahead in
    ''' ProcessTestResults can read the slot just past the last reading, which is zero after each
    ''' clear.
    ''' </summary>
    Private _testResultBuffer() As Double = New Double(TestResultBufferSize) {}
    Private _testResultBufferIndex As Integer
    Private _testStart As Date
    Private _processStart As Date
    Private _testEnd As Date
    ''' <summary>
    ''' Counts idle lines since the last test reading; results are processed only on the second
    ''' consecutive idle line.
    ''' </summary>
    Private _idlePollCount As Short

    ' These parameters are stored locally for
    ' Implementations that do not support changing the
    ' firmware

    ''' <summary>
    ''' Determines if a dynamic (as opposed to a stored calibration) offset if used
    ''' </summary>
    Private _useDynamicOffsetCalibration As Boolean

    ''' <summary>
    ''' The measurement depth
    ''' </summary>
    Private _measurementDepth As Double

    ''' <summary>
    ''' The trigger threshold
    ''' </summary>
    Private _triggerThreshold As Double

    Private _minimumFirmness As Double

    ''' <summary>
    ''' Offset subtracted from test readings when dynamic offset calibration is off.
    ''' </summary>
    Private _calibrationOffset As Integer


    '------ EXTENDED PARAMETERS ------'
    Private _downSpeed As Double
    ''' <summary>
    ''' These settings are kept as doubles, filled from device replies, and exposed as strings
    ''' through the properties below.
    ''' </summary>
    Private _upSpeed As Double
    Private _measuringSpeed As Double
    Private _returnDistance As Double
    Private _calibrationDate As String
    Private _calibrationMultiplier As String
    Private _serialNumber As String
    Private _versionNumber As String


    Private _yieldPoint As Double


    ''' <summary>
    ''' Both values come from the configuration singleton; all other settings stay at their defaults
    ''' until the device replies.
    ''' </summary>
    Public Sub New()
        YieldPoint = ConfigManager.Instance.YieldPoint
        UseDynamicOffsetCalibration = ConfigManager.Instance.UseDynamicOffsetCalibration
    End Sub

#Region "Extended Device Information"

    Public ReadOnly Property Comport As String
        Get
            ' Reads the configured port, which can differ from a port name passed explicitly to
            ' Open.
            Return ConfigManager.Instance.Comport
        End Get
    End Property

    Public Property UseDynamicOffsetCalibration As Boolean
        Set(value As Boolean)
            _useDynamicOffsetCalibration = value
        End Set
        Get
            Return _useDynamicOffsetCalibration
        End Get
    End Property


    ''' <summary>
    ''' Averages the six stored idle readings; e.g. 10, 12, 11, 13, 12 and 14 sum to 72 and give 12.
    ''' Slots not yet filled count as zero, pulling the average down after a fresh start.
    ''' </summary>
    Public ReadOnly Property PenetrometerOffset As Double
        Get
            Dim offset As Double

            For i As Integer = 0 To OffsetBufferSize - 1
                offset += _offsetBuffer(i)
            Next

            Return offset / OffsetBufferSize
        End Get
    End Property


    Public Property MeasurementDepth As Double
        Set(value As Double)
            _measurementDepth = value
        End Set
        Get
            Return _measurementDepth
        End Get
    End Property

    Public Property TriggerThreshold As Double
        Set(value As Double)
            _triggerThreshold = value
        End Set
        Get
            Return _triggerThreshold
        End Get
    End Property

    Public Property MinimumFirmness As Double
        Set(value As Double)
            _minimumFirmness = value
        End Set
        Get
            Return _minimumFirmness
        End Get
    End Property

    Public Property CalibrationOffset As Integer
        Set(value As Integer)
            _calibrationOffset = value
        End Set
        Get
            Return _calibrationOffset
        End Get
    End Property

    Public Property DownSpeed As String
        Set(value As String)
            ' CDbl parses with the current culture, so in a comma-decimal culture "1,5" is read as
            ' 1.5; the same holds for the other string setters.
            _downSpeed = CDbl(value)
        End Set
        Get
            Return CStr(_downSpeed)
        End Get
    End Property

    Public Property UpSpeed As String
        Set(value As String)
            _upSpeed = CDbl(value)
        End Set
        Get
            Return CStr(_upSpeed)
        End Get
    End Property

    Public Property MeasuringSpeed As String
        Set(value As String)
            _measuringSpeed = CDbl(value)
        End Set
        Get
            Return CStr(_measuringSpeed)
        End Get
    End Property

    Public Property ReturnDistance As String
        Set(value As String)
            _returnDistance = CDbl(value)
        End Set
        Get
            Return CStr(_returnDistance)
        End Get
    End Property

    Public ReadOnly Property CalibrationDate As String
        Get
            Return _calibrationDate
        End Get
    End Property

    ''' <summary>
    ''' Held as text and converted to a number each time a test reading is scaled; ProcessRxQueue
    ''' sets it to "0" when a device reply fails its checks.
    ''' </summary>
    Public Property CalibrationMultiplier As String
        Set(value As String)
            _calibrationMultiplier = value
        End Set
        Get
            Return _calibrationMultiplier
        End Get
    End Property

#End Region

#Region "Lifetime Management (Dispose, Close, Open)"


    Public Sub PerformAutoZero() Implements IPenetrometer.PerformAutoZero
    End Sub

    ''' <summary>
    ''' Dispose has no separate cleanup; it runs the same shutdown as Close.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub
    ''' <summary>
    ''' Shuts down the connection with the Penetrometer
    ''' </summary>
    Public Sub Close() Implements IPenetrometer.Close
        ' Any exception in the steps below ends the shutdown silently, so later steps are skipped.
        Try
            If Not IsNothing(_serialPort) Then
                If _serialPort.IsOpen = True Then
                    ' Buffer positions are reset only when the port was open, so a reopen starts
                    ' with empty offset and test buffers.
                    _offsetBufferIndex = 0
                    _testResultBufferIndex = 0

                    _serialPort.Close()
                    _serialPort.Dispose()
                End If
                _serialPort = Nothing
            End If

            RaiseEvent OnConnectionStatusChanged(Me, New ConnectionStatusEventArgs(ConnectionStatusEventArgs.enuConnectionStatus.Disconnected))

            ' The receive thread keeps draining queued raw values and exits once the ring buffer
            ' is empty.
            _stopThreads = True

            If _receiveThreadResetEvent.SafeWaitHandle.IsClosed = False Then
                ' Waits up to one second for rxThread to signal that it has finished.
                _receiveThreadResetEvent.WaitOne(1000, False)
                _receiveThreadResetEvent.Close()
                _receiveThreadResetEvent = Nothing
            End If

            ' A thread still running after the wait is aborted.
            If _rxThread.ThreadState = System.Threading.ThreadState.Running Then
                _rxThread.Abort()
            End If

            ' Timeout.Infinite for both values stops the watchdog before it is disposed, so a
            ' later Initialise creates a new one.
            _connectionTimer.Change(-1, -1)
            _connectionTimer.Dispose()
            _connectionTimer = Nothing

        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Determines if the connection to the penetrometer is open
    ''' </summary>
    ''' <returns>True if the connection is open</returns>
    Public Function IsOpen() As Boolean Implements IPenetrometer.IsOpen
        ' Short-circuit AndAlso avoids touching a port that Close has already cleared.
        Return Not IsNothing(_serialPort) AndAlso _serialPort.IsOpen
    End Function

    Private Sub Initialise(ByVal connection As ConnectionArgs)
        Try
            ' A port object is built only when none exists, so the settings in connection are
            ' ignored if a port is already held.
            If IsNothing(_serialPort) Then
                _connectionTimeoutValue = ProtocolConstants.ConnectionTimeout
                Dim parameters As SerialPortParameters = connection

                _serialPort = New SerialPort
                _serialPort.PortName = parameters.PortName
                _serialPort.BaudRate = parameters.BaudRate
                _serialPort.Parity = parameters.Parity
                _serialPort.StopBits = parameters.StopBits
                _serialPort.Handshake = parameters.HandShaking
            End If


            ' The watchdog fires ConnectionTimeout if no line arrives within the period;
            ' DataReceived pushes it back on every line.
            If IsNothing(_connectionTimer) Then
                _connectionTimer = New System.Threading.Timer(AddressOf ConnectionTimeout, Nothing, ProtocolConstants.ConnectionTimeout, ProtocolConstants.ConnectionTimeout)
            Else
                _connectionTimer.Change(_connectionTimeoutValue, _connectionTimeoutValue)
            End If


            _serialPort.Open()

            ' Discards input already waiting so the handshake starts on a fresh line.
            _serialPort.ReadExisting()
            _connectedToPenetrometer = False


        Catch e As Exception
            ' Open failures are reported through OnError rather than thrown, and the connection is
            ' closed so that the next Open starts afresh on the port it is given.
            FireErrorEvent(New ErrorEventArgs(ErrorEventArgs.PenetrometerErrors.InvalidComport, "Error opening comport: " + e.Message))
            Close()
        End Try
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' These events are raised on different threads: the serial receive thread, the watchdog timer
    ''' thread, rxThread for raw data, or the caller of Open and Close.
    ''' </summary>
    Public Event OnConnectionStatusChanged(ByVal sender As Object, ByVal e As ConnectionStatusEventArgs) Implements IPenetrometer.OnConnectionStatusChanged
    Public Event OnTestCompleted(ByVal sender As Object, ByVal e As TestCompletedEventArgs) Implements IPenetrometer.OnTestCompleted
    Public Event OnRawDataAvailable(ByVal sender As Object, ByVal e As DataArgs) Implements IPenetrometer.OnRawDataAvailable
    Public Event OnError(ByVal sender As Object, ByVal e As ErrorEventArgs) Implements IPenetrometer.OnError
    Public Event OnTestMetrics(ByVal sender As Object, ByVal e As TestMetricsEventArgs) Implements IPenetrometer.OnTestMetrics

    Public Delegate Sub PenetrometerEventArgsDelegate(ByVal sender As Object, ByVal e As EventArgs)

    Public Delegate Sub PenetrometerTestMetricsEventArgsDelegate(ByVal sender As Object, ByVal e As TestMetricsEventArgs)

#Region "Fire Events"

    ''' <summary>
    ''' The helpers take a plain Object so they fit callback signatures; the object is passed
    ''' straight through as the event arguments.
    ''' </summary>
    Private Sub FireTestMetrics(ByVal state As Object)
        RaiseEvent OnTestMetrics(Me, state)
    End Sub

    Private Sub FireErrorEvent(ByVal state As Object)
        RaiseEvent OnError(Me, state)
    End Sub

    Private Sub FireDeviceDisconnectedEvent(ByVal state As Object)
        RaiseEvent OnConnectionStatusChanged(Me, New ConnectionStatusEventArgs(ConnectionStatusEventArgs.enuConnectionStatus.Disconnected))
    End Sub

    Private Sub FireDeviceConnectedEvent(ByVal state As Object)
        RaiseEvent OnConnectionStatusChanged(Me, New ConnectionStatusEventArgs(ConnectionStatusEventArgs.enuConnectionStatus.Connected))
    End Sub

    Private Sub FireTestCompletedEvent(ByVal state As Object)
        RaiseEvent OnTestCompleted(Me, state)
    End Sub

    Private Sub FireRawDataAvailable(ByVal state As Object)
        RaiseEvent OnRawDataAvailable(Me, state)
    End Sub

#End Region

#End Region

#Region "Penetrometer Firmness Methods"

    ''' <summary>
    ''' Processes the test result buffers and raises an
    ''' event indicating firmness
    ''' </summary>
    Private Sub ProcessTestResults()
        Dim yieldIndex As Integer
        Dim maxPressure As Double
        Dim firmness As Double
        Dim testType As TestCompletedEventArgs.enuTestType
        Dim yieldPressure As Double

        _processStart = DateTime.Now

        ' Scans the readings for a yield, where the pressure peaks and then falls by more than
        ' YieldPoint; yieldIndex 0 means no candidate peak.
        For i As Integer = 0 To _testResultBufferIndex - 1
            If _testResultBuffer(i) > maxPressure Then
                maxPressure = _testResultBuffer(i)
            End If

            ' The first point whose next reading is lower becomes the candidate peak.
            If _testResultBuffer(i + 1) < _testResultBuffer(i) AndAlso yieldIndex = 0 Then
                yieldIndex = i
            End If

            ' A reading above the candidate peak means the pressure recovered, so the candidate is
            ' dropped.
            If _testResultBuffer(yieldIndex) < _testResultBuffer(i) Then
                yieldIndex = 0
            Else
                ' A yield is confirmed only while the pressure is still falling and the drop from
                ' the peak exceeds YieldPoint. E.g. readings 1, 3, 5, 4, 2, 6 with YieldPoint 0.5:
                ' the peak 5 at index 2 is confirmed at index 3 (5 - 4 = 1), giving yield 5. With
                ' YieldPoint 2 the next reading rises after 2, the 6 drops the candidate, and
                ' firmness falls back to the maximum, 6.
                If _testResultBuffer(i + 1) < _testResultBuffer(i) AndAlso _testResultBuffer(yieldIndex) - _testResultBuffer(i) > YieldPoint Then
                    testType = TestCompletedEventArgs.enuTestType.YieldPressure
                    yieldPressure = _testResultBuffer(yieldIndex)
                    Exit For
                End If
            End If
        Next

        ' A yield pressure of zero or below is treated as no yield, and the maximum pressure is
        ' reported.
        If yieldPressure > 0 Then
            firmness = yieldPressure
        Else
            firmness = maxPressure
            testType = TestCompletedEventArgs.enuTestType.MaxPressure
        End If

        _testEnd = DateTime.Now
        FireTestMetrics(New TestMetricsEventArgs(_testStart, _processStart, _testEnd))

        ' The buffer and its count go out with the result; ProcessRxQueue clears the buffer as
        ' soon as this method returns.
        FireTestCompletedEvent(New TestCompletedEventArgs(firmness, _currentOffset, testType, _testResultBuffer, _testResultBufferIndex, YieldPoint, MeasurementDepth))
    End Sub
#End Region

#Region "Tx/Rx Methods"

    ''' <summary>
    ''' Transmits the specified message to the Penetrometer
    ''' </summary>
    ''' <param name="message">The message to transmit</param>
    Public Sub TransmitMessage(ByVal message As String)
        Try
            ' WriteLine also appends the port's NewLine, which defaults to a line feed, after this
            ' CR LF.
            message += vbCrLf
            ' A write that stalls past 100 ms throws, and the exception is swallowed below, as is
            ' any call made while no port is open.
            _serialPort.WriteTimeout = 100
            _serialPort.WriteLine(message)
            System.Console.WriteLine("Sent: " & message)

        Catch e As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the timer thread when no line has arrived within the current period.
    ''' </summary>
    Private Sub ConnectionTimeout(ByVal state As Object)
        _connectionMonitorReadWriterLock.AcquireWriterLock(Timeout.Infinite)
        Try
            _connectedToPenetrometer = False
            Exit Try
        Catch e As Exception

        Finally
            _connectionMonitorReadWriterLock.ReleaseWriterLock()
        End Try

        ' Stopping the timer makes Disconnected fire once; the next received line re-arms the
        ' watchdog, and the cleared flag restarts the read chain.
        _connectionTimer.Change(-1, -1)
        FireDeviceDisconnectedEvent(Nothing)
    End Sub

    ''' <summary>
    ''' Ring buffer of values waiting for rxThread; only indexes 0 to 1999 are used. The writer does
    ''' not check the reader's position, so a slow reader loses older values.
    ''' </summary>
    Private _rawDataBuffer() As Double = New Double(RawDataBuferSize) {}
    Private _rawHeadIndex As Integer = 0
    Private _rawTailIndex As Integer = 0
    Private Const RawDataBuferSize As Integer = 2000

    Private Sub AddRawData(ByVal data As Double)
        SyncLock _rawDataBuffer
            ' The head wraps to zero before writing, so a value is never stored at index 2000.
            If _rawHeadIndex = RawDataBuferSize Then
                _rawHeadIndex = 0
            End If

            _rawDataBuffer(_rawHeadIndex) = data
            _rawHeadIndex += 1
        End SyncLock
    End Sub

    Private Sub rxThread()
        ' Until this thread ends, Close's wait on the event blocks for up to its timeout.
        _receiveThreadResetEvent.Reset()

        Do
            ' Head and tail equal means nothing is queued.
            If _rawTailIndex <> _rawHeadIndex Then
                If _rawTailIndex = RawDataBuferSize Then
                    _rawTailIndex = 0
                End If

                Dim value As Integer
                ' Assigning the Double to an Integer rounds to the nearest whole number, so 12.6
                ' is delivered as 13.
                value = _rawDataBuffer(_rawTailIndex)
                FireRawDataAvailable(New DataArgs(value))
                _rawTailIndex += 1
            ElseIf _stopThreads Then
                Exit Do
            Else
                Thread.Sleep(ThreadSleepTimeout)
            End If
        Loop

        If Not IsNothing(_receiveThreadResetEvent) Then
            _receiveThreadResetEvent.Set()
        End If
    End Sub

    Private Sub ProcessRxQueue(ByVal data As String)
        Dim idx As Integer
        Dim parsedDataPosition As Integer
        Dim parsedData As Double
        Dim value As Double

        ' The first line after opening or after a timeout starts the read chain: the
        ' stop-calibration command goes first, then the version request whose reply begins the
        ' chain.
        If Not _connectedToPenetrometer Then
            _connectedToPenetrometer = True

            ' Attempt To Read The Version Number
            ' This also puts the device into "remote control mode"
            TransmitMessage(ProtocolCommands.StopCalibration)
            ' Runs on the serial receive thread, so no further lines are handled during this
            ' pause.
            System.Threading.Thread.Sleep(100)
            TransmitMessage(ProtocolCommands.VersionNumber)
        End If

        If data <> String.Empty Then
            Select Case data(0)
                Case ProtocolCommands.NoTest
                    Try
                        _idlePollCount += 1

                        ' Results are processed on the second consecutive idle line after test
                        ' readings, e.g. a test followed by one idle line waits and the next idle
                        ' line triggers processing.
                        If _testResultBufferIndex > 0 And _idlePollCount > 1 Then
                            ProcessTestResults()
                            _testResultBufferIndex = 0
                            _currentOffset = 0
                            System.Array.Clear(_testResultBuffer, 0, _testResultBuffer.Length)
                        End If

                        ' With no separator IndexOf gives -1, so idx becomes 0 and the whole line
                        ' is parsed; for "0,123.5" idx is 2 and 123.5 is parsed.
                        idx = data.IndexOf(ProtocolCommands.CommandSeparator) + 1
                        If data.Length > MessageDataLength And idx > -1 Then
                            parsedData = Double.Parse(data.Substring(idx, (data.Length - idx)), CultureInfo.InvariantCulture)
                            AddRawData(parsedData)

                            ' Idle readings are stored raw in both buffers, without offset or
                            ' scaling, and the offset buffer index wraps after six entries.
                            _offsetBuffer(_offsetBufferIndex) = parsedData
                            _offsetBufferIndex += 1
                            _offsetBufferIndex = _offsetBufferIndex Mod OffsetBufferSize

                        Else
                            Console.WriteLine(data)
                        End If
                    Catch e As OverflowException
                        ' An overflow, such as the Short counter passing 32767 during a long idle
                        ' stretch, resets the idle count to zero.
                        _idlePollCount = 0
                    Catch e As Exception
                        Console.WriteLine(e.Message + data)
                    End Try
                Case ProtocolCommands.Test
                    Try

                        _idlePollCount = 0
                        ' Any test reading resets the idle count, so processing waits for two
                        ' fresh idle lines.
                        parsedDataPosition = data.IndexOf(ProtocolCommands.CommandSeparator) + 1

                        If data.Length > MessageDataLength And parsedDataPosition > -1 Then
                            ' Readings beyond the buffer limit are dropped without error.
                            If _testResultBufferIndex < TestResultBufferSize Then

                                parsedData = Double.Parse(data.Substring(parsedDataPosition, (data.Length - parsedDataPosition)), CultureInfo.InvariantCulture)
                                ' An empty result buffer marks the first reading of a test. With
                                ' dynamic offset the first raw reading becomes zero and later
                                ' readings are relative to it.
                                If _testResultBufferIndex = 0 Then
                                    If UseDynamicOffsetCalibration Then
                                        _currentOffset = parsedData
                                    Else
                                        _currentOffset = CalibrationOffset
                                    End If
                                    _testStart = DateTime.Now
                                End If

                                ' The string multiplier is converted with the current culture.
                                ' E.g. with dynamic offset, readings 105 and 110 and multiplier
                                ' 0.02 store 0 and then (110 - 105) × 0.02 = 0.1.
                                value = (parsedData - _currentOffset) * CalibrationMultiplier
                                _testResultBuffer(_testResultBufferIndex) = value
                                _testResultBufferIndex += 1
                                AddRawData(value)
                            End If
                        End If
                    Catch e As Exception
                        Console.WriteLine(data)
                    End Try

                Case ProtocolCommands.VersionNumber
                    _versionNumber = ExtractData(data)
                    ' A version reply shows the device is answering, so the watchdog period is
                    ' lengthened.
                    _connectionTimeoutValue = ProtocolConstants.ConnectionTestTimeout
                    _connectionTimer.Change(_connectionTimeoutValue, _connectionTimeoutValue)

                    TransmitMessage(ProtocolCommands.SerialNumberRead)
                Case ProtocolCommands.SerialNumberRead

                    _serialNumber = ExtractData(data)

                    TransmitMessage(ProtocolCommands.CalibrationMultiplierRead)

                Case ProtocolCommands.CalibrationMultiplierRead
                    ' Only a 13-character reply is checked: letter, comma, ten data characters and
                    ' one final character. Other lengths leave the multiplier unchanged, but the
                    ' chain still moves on.
                    If data.Length = 13 Then
                        Dim val As String = data.Substring(DataStartInMessageFrame, 10)
                        Dim bufferVal As Double

                        ' Values not starting with "0.00" are rejected and the multiplier set to
                        ' "0".
                        If val.Substring(0, 4).Equals("0.00") Then
                            If Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "," Then
                                val = val.Replace(".", ",")
                            End If
                            ' TryParse uses the current culture, which is why the decimal point
                            ' was swapped above.
                            If (Double.TryParse(val, bufferVal)) Then
                                CalibrationMultiplier = ExtractData(data)
                            Else
                                CalibrationMultiplier = "0"
                            End If
                        Else
                            CalibrationMultiplier = "0"
                        End If
                    End If
                    ' The date request is sent whatever the multiplier outcome, so the chain
                    ' always continues.
                    TransmitMessage(ProtocolCommands.CalibrationDateRead)

                Case ProtocolCommands.CalibrationDateRead


                    ' An 11-character reply holds eight date characters at index 2; other lengths
                    ' leave the stored date unchanged.
                    If data.Length = 11 Then
                        Dim val As String = data.Substring(DataStartInMessageFrame, 8)
                        Dim minDate As Date = New DateTime(1990, 5, 31, 0, 0, 0)
                        Dim maxDate As Date = New DateTime(2050, 1, 1, 0, 0, 0)
                        Dim provider As CultureInfo = New CultureInfo("en-NZ")
                        Dim calibrationDate As DateTime

                        ' Parsed with a fixed culture whose date separator is "/", so the result
                        ' does not depend on the machine's settings; the date must fall strictly
                        ' inside the range set by minDate and maxDate.
                        If DateTime.TryParseExact(val, "dd/MM/yy", provider, DateTimeStyles.None, calibrationDate) Then
                            If calibrationDate.CompareTo(minDate) > 0 And calibrationDate.CompareTo(maxDate) < 0 Then
                                _calibrationDate = ExtractData(data)

                                ' The stored text keeps the device's day/month/year order, with
                                ' the separator swapped to "." only for cultures that use it.
                                If System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "." Then
                                    _calibrationDate = _calibrationDate.Replace("/", ".")
                                End If

                            Else
                                _calibrationDate = "Invalid Date"
                            End If
                        Else
                            _calibrationDate = "Invalid Date"
                        End If

                    End If
                    TransmitMessage(ProtocolCommands.TriggerThresholdRead)
                Case ProtocolCommands.TriggerThresholdRead
                    ' ExtractData has already adapted the decimal separator, so CDbl parses it
                    ' correctly in the current culture.
                    _triggerThreshold = CDbl(ExtractData(data))
                    TransmitMessage(ProtocolCommands.MeasurementDepthRead)
                Case ProtocolCommands.MeasurementDepthRead
                    _measurementDepth = CDbl(ExtractData(data))
                    TransmitMessage(ProtocolCommands.DownSpeedRead)
                Case ProtocolCommands.DownSpeedRead
                    ' Inside this branch the first two characters tell which of the three speed
                    ' replies arrived.
                    If String.Compare(ProtocolCommands.DownSpeedRead, 0, data, 0, 2) = 0 Then
                        _downSpeed = CDbl(ExtractData(data))

                        ' Firmware at or below the measurement-speed threshold has no up,
                        ' measuring or return settings, so the chain ends here with Connected;
                        ' newer firmware continues with the up speed.
                        If Double.Parse(_versionNumber) <= FIRMWARE_WITH_MEASUREMENT_SPEED Then
                            RaiseEvent OnConnectionStatusChanged(Me, New ConnectionStatusEventArgs(ConnectionStatusEventArgs.enuConnectionStatus.Connected))
                        Else
                            TransmitMessage(ProtocolCommands.UpSpeedRead)
                        End If


                    End If
                    ' Each speed reply requests the next: up speed, then measuring speed, then
                    ' return distance.
                    If String.Compare(ProtocolCommands.UpSpeedRead, 0, data, 0, 2) = 0 Then
                        _upSpeed = CDbl(ExtractData(data))
                        TransmitMessage(ProtocolCommands.MeasuringSpeedRead)
                    End If
                    If String.Compare(ProtocolCommands.MeasuringSpeedRead, 0, data, 0, 2) = 0 Then
                        _measuringSpeed = CDbl(ExtractData(data))
                        TransmitMessage(ProtocolCommands.ReturnDistanceRead)
                    End If

                Case ProtocolCommands.ReturnDistanceRead
                    _returnDistance = CDbl(ExtractData(data))
                    ' The return distance reply ends the full chain and reports the device as
                    ' connected.
                    RaiseEvent OnConnectionStatusChanged(Me, New ConnectionStatusEventArgs(ConnectionStatusEventArgs.enuConnectionStatus.Connected))
                Case ProtocolCommands.Errormessage
                    ' Device error lines are passed to OnError unchanged.
                    RaiseEvent OnError(Me, New ErrorEventArgs(ErrorEventArgs.PenetrometerErrors.DeviceError, data))
                Case Else
                    Console.WriteLine(data)

            End Select

        End If
    End Sub

    Private Sub _serialPort_DataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs) Handles _serialPort.DataReceived
        Try
            ' ReadLine blocks on this receive thread until a full line arrives.
            Dim message As String = _serialPort.ReadLine
            ProcessRxQueue(message)
            ' Skipped if processing throws, so an exception in ProcessRxQueue lets the watchdog
            ' keep counting.
            _connectionTimer.Change(_connectionTimeoutValue, _connectionTimeoutValue)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    Private Function ExtractData(ByVal data As String) As String
        ' Data starts after the first comma; with no comma it starts at index 0.
        Dim index As Int16 = data.IndexOf(ProtocolCommands.CommandSeparator) + 1
        ' The final character of the line is dropped; e.g. "v,2.61" followed by one more character
        ' gives "2.61".
        Dim val As String = data.Substring(index, data.Length - index - 1)

        ' Swapping the point for a comma in comma-decimal cultures lets later CDbl and
        ' Double.Parse calls read the value with the current culture.
        If Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "," Then
            val = val.Replace(".", ",")
        End If

        Return val
    End Function

    Public Sub ApplyChangesToDevice() Implements IPenetrometer.ApplyChangesToDevice
        ' Settings are written with invariant formatting and 100 ms gaps between commands.
        TransmitMessage(ProtocolCommands.MeasurementDepthWrite + ProtocolCommands.CommandSeparator + _measurementDepth.ToString(CultureInfo.InvariantCulture))
        Thread.Sleep(100)

        TransmitMessage(ProtocolCommands.TriggerThresholdWrite + ProtocolCommands.CommandSeparator + _triggerThreshold.ToString(CultureInfo.InvariantCulture))
        Thread.Sleep(100)

        TransmitMessage(ProtocolCommands.DownSpeedWrite + ProtocolCommands.CommandSeparator + _downSpeed.ToString(CultureInfo.InvariantCulture))
        Thread.Sleep(100)

        ' Firmware at or below the measurement-speed threshold gets only depth, threshold and down
        ' speed.
        If Double.Parse(_versionNumber) <= FIRMWARE_WITH_MEASUREMENT_SPEED Then
        Else
            TransmitMessage(ProtocolCommands.MeasuringSpeedWrite + ProtocolCommands.CommandSeparator + _measuringSpeed.ToString(CultureInfo.InvariantCulture))
            Thread.Sleep(100)

            TransmitMessage(ProtocolCommands.UpSpeedWrite + ProtocolCommands.CommandSeparator + _upSpeed.ToString(CultureInfo.InvariantCulture))
            Thread.Sleep(100)

            TransmitMessage(ProtocolCommands.ReturnDistanceWrite + ProtocolCommands.CommandSeparator + _returnDistance.ToString(CultureInfo.InvariantCulture))
            Thread.Sleep(100)

        End If

        ' Requesting the threshold re-enters the read chain, so depth, speeds and distance are
        ' read back and Connected is raised again.
        TransmitMessage(ProtocolCommands.TriggerThresholdRead)
    End Sub

    ''' <summary>
    ''' The rx thread starts before the port opens. Line settings are fixed at 57600 baud, no
    ''' parity, one stop bit and no handshaking. It throws only when no port is given and none is
    ''' configured, after stopping the rx thread.
    ''' </summary>
    Public Sub Open(Optional comPort As String = "") Implements IPenetrometer.Open
        RaiseEvent OnConnectionStatusChanged(Me, New ConnectionStatusEventArgs(ConnectionStatusEventArgs.enuConnectionStatus.Connecting))

        ' Created signalled, and reset by rxThread once it starts.
        _receiveThreadResetEvent = New ManualResetEvent(True)

        _stopThreads = False
        ' The thread is running before the port name is checked, so the throw below must set
        ' _stopThreads for it to end.
        _rxThread = New Thread(AddressOf rxThread)
        _rxThread.SetApartmentState(ApartmentState.MTA)
        _rxThread.IsBackground = True
        _rxThread.Priority = ThreadPriority.AboveNormal
        _rxThread.Start()

        Dim connectionArgs As New SerialPortParameters
        connectionArgs.Parity = SerialPortParameters.enuParity.None
        connectionArgs.DataBits = SerialPortParameters.enuDataBits.Eight
        connectionArgs.BaudRate = 57600
        connectionArgs.StopBits = SerialPortParameters.enuStopBits.One
        connectionArgs.HandShaking = SerialPortParameters.enuHandshaking.None

        ' An explicit port name takes precedence over the configured one.
        If comPort <> String.Empty Then
            connectionArgs.PortName = comPort
        Else
            If ConfigManager.Instance.Comport <> String.Empty Then
                connectionArgs.PortName = ConfigManager.Instance.Comport
            Else
                _stopThreads = True
                Throw (New Exception("No comport specified."))
            End If
        End If

        Initialise(connectionArgs)

    End Sub

    Public Sub StartCalibration() Implements IPenetrometer.StartCalibration
        TransmitMessage(ProtocolCommands.StartCalibration)
    End Sub

    Public Sub StopCalibration() Implements IPenetrometer.StopCalibration
        TransmitMessage(ProtocolCommands.StopCalibration)
    End Sub

    Public Sub ReadMultiplier() Implements IPenetrometer.ReadMultiplier
        TransmitMessage(ProtocolCommands.CalibrationMultiplierRead)
    End Sub

    Public Sub ReadSerialNumber() Implements IPenetrometer.ReadSerialNumber
        TransmitMessage(ProtocolCommands.SerialNumberRead)
    End Sub

    Public Sub Calibrate(ByVal calibrationMultiplier As String) Implements IPenetrometer.Calibrate
        Dim firmware As Double
        firmware = Double.Parse(_versionNumber)

        ' Firmware at or above the password threshold expects a password field between the command
        ' and the multiplier.
        If firmware >= FIRMWARE_WITH_CALIBRATION_PASSWORD Then
            TransmitMessage(ProtocolCommands.CalibrationMultiplierWrite + ProtocolCommands.CommandSeparator + "CALIBRATION_PASSWORD_PLACEHOLDER" + ProtocolCommands.CommandSeparator + calibrationMultiplier)
        Else
            TransmitMessage(ProtocolCommands.CalibrationMultiplierWrite + ProtocolCommands.CommandSeparator + calibrationMultiplier)
        End If
        Thread.Sleep(100)
        ' Reading the multiplier back sends the reply through the validation in ProcessRxQueue and
        ' from there through the rest of the read chain.
        TransmitMessage(ProtocolCommands.CalibrationMultiplierRead)

    End Sub
#End Region

#Region "Protected Methods to be implemented based on Firmware version"

    Public Sub PerformTest() Implements IPenetrometer.PerformTest
        TransmitMessage(ProtocolCommands.BeginTest)
    End Sub

    Public Sub MoveDown() Implements IPenetrometer.MoveDown
        TransmitMessage(ProtocolCommands.DownAction)
    End Sub

    Public Sub MoveUp() Implements IPenetrometer.MoveUp
        TransmitMessage(ProtocolCommands.UpAction)
    End Sub

    Public Sub StopMoving() Implements IPenetrometer.StopMoving
        TransmitMessage(ProtocolCommands.StopAction)
    End Sub

#End Region


    Public ReadOnly Property SerialNumber As String
        Get
            Return _serialNumber
        End Get
    End Property

    Public ReadOnly Property VersionNumber As String
        Get
            Return _versionNumber
        End Get
    End Property


    Public Sub TransmitDate(calibrationDate As String) Implements IPenetrometer.TransmitDate
        ' Sends the date text as given, with no format check.
        TransmitMessage("D" + ProtocolCommands.CommandSeparator + calibrationDate)
    End Sub

    Public Sub TransmitMultiplier(calibrationMultiplier As String) Implements IPenetrometer.TransmitMultiplier
        ' Unlike Calibrate, this sends no password field and requests no read-back.
        TransmitMessage(ProtocolCommands.CalibrationMultiplierWrite + ProtocolCommands.CommandSeparator + calibrationMultiplier)
    End Sub


    ''' <summary>
    ''' Minimum drop from a peak that ProcessTestResults counts as a yield; it is loaded from
    ''' configuration in the constructor.
    ''' </summary>
    Public Property YieldPoint As Double
        Set(value As Double)
            _yieldPoint = value
        End Set
        Get
            Return _yieldPoint
        End Get
    End Property
End Class
