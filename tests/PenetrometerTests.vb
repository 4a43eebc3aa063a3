Imports System.Collections.Concurrent
Imports ErrorEventArgs = Evtefen.Penetrometer.ErrorEventArgs
Imports Status = Evtefen.Penetrometer.ConnectionStatusEventArgs.enuConnectionStatus

''' <summary>
''' Each test gives its DeviceRig its own COM name, so the socat link files that one test leaves or
''' deletes never belong to another test's device.
''' </summary>
Public Class PenetrometerTests

    ''' <summary>Keeps what a Penetrometer raises, from whichever thread raises it.</summary>
    Private Class Recorder
        ''' <summary>
        ''' Queues keep the order in which events arrive, so a test can compare the whole status
        ''' history, such as Connecting then Connected, with one Assert.Equal.
        ''' </summary>
        Public ReadOnly Statuses As New ConcurrentQueue(Of Status)
        Public ReadOnly Raw As New ConcurrentQueue(Of Double)
        Public ReadOnly Results As New ConcurrentQueue(Of TestCompletedEventArgs)
        Public ReadOnly Metrics As New ConcurrentQueue(Of TestMetricsEventArgs)
        Public ReadOnly Errors As New ConcurrentQueue(Of ErrorEventArgs)

        ''' <summary>
        ''' Handlers are attached in the constructor, before any Open, so the statuses raised at the
        ''' very start of a connection are recorded too.
        ''' </summary>
        Public Sub New(penetrometer As Penetrometer)
            AddHandler penetrometer.OnConnectionStatusChanged, Sub(sender, e) Statuses.Enqueue(e.ConnectionStatus)
            AddHandler penetrometer.OnRawDataAvailable, Sub(sender, e) Raw.Enqueue(e.RawData)
            AddHandler penetrometer.OnTestCompleted, Sub(sender, e) Results.Enqueue(e)
            AddHandler penetrometer.OnTestMetrics, Sub(sender, e) Metrics.Enqueue(e)
            AddHandler penetrometer.OnError, Sub(sender, e) Errors.Enqueue(e)
        End Sub

        ''' <summary>
        ''' Counts every Connected status seen since the recorder was made, not only the latest one.
        ''' A second handshake on the same penetrometer therefore shows as 2, and the tests wait for
        ''' 2, 3 or 4 after actions that end in a reconnect.
        ''' </summary>
        Public Function Connections() As Integer
            Return Statuses.Where(Function(status) status = Status.Connected).Count()
        End Function
    End Class

    ''' <summary>
    ''' Waits up to WaitFor's default 10 seconds for the expected number of Connected statuses and
    ''' fails the test if they don't come. The returned recorder keeps collecting afterwards, so
    ''' later waits can count on from that number.
    ''' </summary>
    Private Shared Function Open(penetrometer As Penetrometer, port As String, Optional connections As Integer = 1) As Recorder
        Dim events As New Recorder(penetrometer)
        SerialEventRaiser.Start(penetrometer)
        penetrometer.Open(port)
        Assert.True(WaitFor(Function() events.Connections() = connections))
        Return events
    End Function

    ''' <summary>
    ''' Lists the ten settings in a fixed order so that one Assert.Equal checks them all.
    ''' TriggerThreshold and MeasurementDepth are compared as doubles, such as 50.0, and the rest as
    ''' strings, such as "2.60".
    ''' </summary>
    Private Shared Function Settings(penetrometer As Penetrometer) As Object()
        Return {penetrometer.VersionNumber, penetrometer.SerialNumber, penetrometer.CalibrationMultiplier, penetrometer.CalibrationDate,
                penetrometer.TriggerThreshold, penetrometer.MeasurementDepth, penetrometer.DownSpeed, penetrometer.UpSpeed,
                penetrometer.MeasuringSpeed, penetrometer.ReturnDistance}
    End Function

    <Fact>
    Public Sub OpenReadsTheDeviceSettingsAndRaisesConnected()
        Using device As New DeviceRig("COM11", "--serial", "2345"), penetrometer As New Penetrometer
            Dim events As Recorder = Open(penetrometer, device.Port)
            Assert.Equal({Status.Connecting, Status.Connected}, events.Statuses.ToArray())
            Assert.Equal({"2.60", "2345", "0.00400000", "15/03/24", 50.0, 100.0, "15", "20", "10", "100"}, Settings(penetrometer))
            Assert.True(penetrometer.IsOpen())
        End Using
    End Sub

    <Fact>
    Public Sub FirmwareUpTo252EndsTheHandshakeAtTheDownSpeedAndIsSentOnlyItsSettings()
        ' With firmware 2.50, UpSpeed and MeasuringSpeed stay "0" because the handshake stops
        ' after the down speed. After the apply, the test waits until the device has printed the
        ' "t" command before it checks for AD and the absence of AL.
        Using device As New DeviceRig("COM12", "--firmware", "2.50"), penetrometer As New Penetrometer
            Open(penetrometer, device.Port)
            Assert.Equal({"2.50", "15", "0", "0"}, {penetrometer.VersionNumber, penetrometer.DownSpeed, penetrometer.UpSpeed, penetrometer.MeasuringSpeed})

            penetrometer.DownSpeed = "18"
            penetrometer.ApplyChangesToDevice()
            Assert.True(WaitFor(Function() device.Output().Contains("Received: t" & vbLf)))
            Assert.Contains("Received: AD,18", device.Output())
            Assert.DoesNotContain("Received: AL", device.Output())
        End Using
    End Sub

    <Fact>
    Public Sub AnInvalidMultiplierOrDateReplyIsReplaced()
        ' 1.23456789 is not a valid multiplier reply, and 31/02/24 names a day February does not
        ' have. The penetrometer keeps "0" and "Invalid Date" in their place.
        Using device As New DeviceRig("COM13", "--multiplier", "1.23456789", "--date", "31/02/24"), penetrometer As New Penetrometer
            Open(penetrometer, device.Port)
            Assert.Equal({"0", "Invalid Date"}, {penetrometer.CalibrationMultiplier, penetrometer.CalibrationDate})
        End Using
    End Sub

    <Fact>
    Public Sub APortThatCannotOpenRaisesAnInvalidComportErrorAndTheNextPortOpens()
        ' The failed Open is checked straight away, with no WaitFor, so the error is raised before
        ' Open returns. Single() also proves it is raised only once. The same object then opens a
        ' real port, showing that the failure leaves it usable.
        Using device As New DeviceRig("COM24"), penetrometer As New Penetrometer
            Dim events As New Recorder(penetrometer)
            penetrometer.Open("COM_MISSING")
            Assert.False(penetrometer.IsOpen())
            Assert.Equal(ErrorEventArgs.PenetrometerErrors.InvalidComport, events.Errors.Single().Errors)
            Assert.StartsWith("Error opening comport: ", events.Errors.Single().ErrorMessage)

            SerialEventRaiser.Start(penetrometer)
            penetrometer.Open(device.Port)
            Assert.True(WaitFor(Function() events.Connections() = 1))
        End Using
    End Sub

    <Fact>
    Public Sub CloseRaisesDisconnectedAndReopeningGivesRawDataAgain()
        ' Disconnected is checked right after Close with no wait. After reopening, the count
        ' reaches 2 because the recorder keeps the first connection. The snapshot of Raw.Count
        ' means at least four new readings must arrive after the reconnect.
        Using device As New DeviceRig("COM14"), penetrometer As New Penetrometer
            Dim events As Recorder = Open(penetrometer, device.Port)
            penetrometer.Close()
            Assert.False(penetrometer.IsOpen())
            Assert.Equal(Status.Disconnected, events.Statuses.Last())

            penetrometer.Open(device.Port)
            Assert.True(WaitFor(Function() events.Connections() = 2))
            Dim before As Integer = events.Raw.Count
            Assert.True(WaitFor(Function() events.Raw.Count > before + 3))
        End Using
    End Sub

    <Fact>
    Public Sub IdleReadingsGiveRawDataAndTheOffset()
        Using device As New DeviceRig("COM15", "--zero", "4321"), penetrometer As New Penetrometer
            Dim events As Recorder = Open(penetrometer, device.Port)
            Assert.True(WaitFor(Function() events.Raw.Count >= 8))
            Assert.Equal(4321.0, events.Raw.Last())
            Assert.Equal(4321.0, penetrometer.PenetrometerOffset)
        End Using
    End Sub

    <Fact>
    Public Sub ATestThatFallsPastTheYieldPointGivesItsPeakAsYieldPressure()
        ' With dynamic offset on, the result reports the measured offset of 5000, a sample size of
        ' 100 and the device's depth of 100. Exactly one metrics event, TestComplete, is expected.
        Using device As New DeviceRig("COM16"), penetrometer As New Penetrometer
            Dim events As Recorder = Open(penetrometer, device.Port)
            penetrometer.YieldPoint = 0.6
            penetrometer.UseDynamicOffsetCalibration = True
            penetrometer.PerformTest()
            Assert.True(WaitFor(Function() events.Results.Count = 1))
            Dim result As TestCompletedEventArgs = events.Results.Single()
            Assert.Equal(TestCompletedEventArgs.enuTestType.YieldPressure, result.TestType)
            Assert.InRange(result.value, 4.9, 5.0)
            Assert.Equal({100, 5000, 0.6, 100.0}, {CObj(result.SampleSize), result.Offset, result.YieldPoint, result.MeasurementDepth})
            Assert.Equal(TestMetricsEventArgs.enuTestStatus.TestComplete, events.Metrics.Single().TestType)
        End Using
    End Sub

    <Fact>
    Public Sub ATestThatFallsLessThanTheYieldPointGivesMaxPressureFromTheStoredOffset()
        ' A firmness of 1 keeps the fall below the yield point. With dynamic offset off, the
        ' result carries the stored 4750 rather than the 5000 the dynamic test measured.
        Using device As New DeviceRig("COM17", "--firmness", "1"), penetrometer As New Penetrometer
            Dim events As Recorder = Open(penetrometer, device.Port)
            penetrometer.YieldPoint = 0.6
            penetrometer.UseDynamicOffsetCalibration = False
            penetrometer.CalibrationOffset = 4750
            penetrometer.PerformTest()
            Assert.True(WaitFor(Function() events.Results.Count = 1))
            Dim result As TestCompletedEventArgs = events.Results.Single()
            Assert.Equal(TestCompletedEventArgs.enuTestType.MaxPressure, result.TestType)
            Assert.Equal(4750, result.Offset)
            Assert.InRange(result.value, 1.9, 2.0)
        End Using
    End Sub

    <Fact>
    Public Sub JogCommandsMoveAndStopTheActuator()
        ' The test waits for the up sequence, which comes second, before checking the down one.
        ' The speeds printed, 15 and 20 mm/s, are the DownSpeed and UpSpeed read at open.
        Using device As New DeviceRig("COM18"), penetrometer As New Penetrometer
            Open(penetrometer, device.Port)
            penetrometer.MoveDown()
            penetrometer.StopMoving()
            penetrometer.MoveUp()
            penetrometer.StopMoving()
            Assert.True(WaitFor(Function() device.Output().Contains("Actuator moving up at 20 mm/s" & vbLf & "Received: xo" & vbLf & "Actuator stopped")))
            Assert.Contains("Actuator moving down at 15 mm/s" & vbLf & "Received: xo" & vbLf & "Actuator stopped", device.Output())
        End Using
    End Sub

    <Fact>
    Public Sub AppliedSettingsAreStoredByTheDeviceAndReadBack()
        ' Two penetrometers in turn share one device, so the second can only see the new values if
        ' the device stored them. Under de-DE, "22,5" is written with a comma and read back as
        ' "22.5". Finally restores the culture even if a setter throws, so later tests don't run
        ' under de-DE.
        Using device As New DeviceRig("COM19")
            Using penetrometer As New Penetrometer
                Dim events As Recorder = Open(penetrometer, device.Port)
                Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                Try
                    penetrometer.MeasurementDepth = 150
                    penetrometer.TriggerThreshold = 80
                    penetrometer.DownSpeed = "20"
                    penetrometer.UpSpeed = "22,5"
                    penetrometer.MeasuringSpeed = "12"
                    penetrometer.ReturnDistance = "200"
                    penetrometer.ApplyChangesToDevice()
                Finally
                    Threading.Thread.CurrentThread.CurrentCulture = culture
                End Try
                Assert.True(WaitFor(Function() events.Connections() = 2))
            End Using
            Using penetrometer As New Penetrometer
                Open(penetrometer, device.Port)
                Assert.Equal({"2.60", "2001", "0.00400000", "15/03/24", 80.0, 150.0, "20", "22.5", "12", "200"}, Settings(penetrometer))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CalibrationCommandsReachTheDeviceAndItsValuesComeBack()
        ' Each group of calls ends in a reconnect, so the test waits for the next Connected count
        ' before reading values. The device output must show CW once and "Remote control mode"
        ' after CX exactly twice.
        Using device As New DeviceRig("COM20"), penetrometer As New Penetrometer
            Dim events As Recorder = Open(penetrometer, device.Port)
            penetrometer.StartCalibration()
            penetrometer.Calibrate("0.00500000")
            Assert.True(WaitFor(Function() events.Connections() = 2))
            Assert.Equal("0.00500000", penetrometer.CalibrationMultiplier)

            penetrometer.TransmitMultiplier("0.00300000")
            penetrometer.TransmitDate("01/02/25")
            penetrometer.ReadMultiplier()
            Assert.True(WaitFor(Function() events.Connections() = 3))
            Assert.Equal({"0.00300000", "01/02/25"}, {penetrometer.CalibrationMultiplier, penetrometer.CalibrationDate})

            penetrometer.ReadSerialNumber()
            penetrometer.StopCalibration()
            Assert.True(WaitFor(Function() events.Connections() = 4))
            Assert.Contains("Received: CW" & vbLf & "Calibration mode", device.Output())
            Assert.Equal(2, Text.RegularExpressions.Regex.Matches(device.Output(), "Received: CX" & vbLf & "Remote control mode").Count)
        End Using
    End Sub

    <Fact>
    Public Sub FirmwareFrom261SendsTheMultiplierWithAPasswordField()
        Using device As New DeviceRig("COM21", "--firmware", "2.61"), penetrometer As New Penetrometer
            Dim events As Recorder = Open(penetrometer, device.Port)
            penetrometer.Calibrate("0.00500000")
            Assert.True(WaitFor(Function() events.Errors.Count = 1))
            Assert.Matches("^E,Write refused: M,[^,]+,0\.00500000", events.Errors.Single().ErrorMessage)
        End Using
    End Sub

    <Fact>
    Public Sub ADeviceErrorLineRaisesOnError()
        Using device As New DeviceRig("COM22"), penetrometer As New Penetrometer
            Dim events As Recorder = Open(penetrometer, device.Port)
            penetrometer.TransmitMessage("zz")
            Assert.True(WaitFor(Function() events.Errors.Count = 1))
            Assert.Equal(ErrorEventArgs.PenetrometerErrors.DeviceError, events.Errors.Single().Errors)
            Assert.StartsWith("E,Unknown command zz", events.Errors.Single().ErrorMessage)
        End Using
    End Sub

    <Fact>
    Public Sub NoLineWithinTheTimeoutRaisesDisconnected()
        ' The device is killed before Open, but its socat end stays, so the port opens and no line
        ' ever comes. Exactly Connecting then Disconnected is expected within 6 seconds, with no
        ' Connected in between.
        Using device As New DeviceRig("COM23"), penetrometer As New Penetrometer
            device.StopDevice()
            Dim events As New Recorder(penetrometer)
            SerialEventRaiser.Start(penetrometer)
            penetrometer.Open(device.Port)
            Assert.True(WaitFor(Function() events.Statuses.Contains(Status.Disconnected), 6))
            Assert.Equal({Status.Connecting, Status.Disconnected}, events.Statuses.ToArray())
        End Using
    End Sub

End Class
