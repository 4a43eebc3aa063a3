Imports DemoApplication

Public Class DemoApplicationTests

    ''' <summary>The demo's main window, whose penetrometer is closed when the test ends.</summary>
    Private Class Demo
        Inherits DemoApplicationForm

        ''' <summary>
        ''' The field is used with no null check, so this relies on the demo form holding a
        ''' penetrometer even when no connection was made, as in MainWindowOpens.
        ''' </summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            CType(GetField(Me, "__penetrometer"), Penetrometer).Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Private Shared Sub Connect(form As DemoApplicationForm, port As String)
        form.Show()
        ' Registering the form lets the event raiser find the serial port in its fields. Without
        ' it DataReceived never fires under Mono, and the status would never reach Connected.
        SerialEventRaiser.Start(form)
        ControlOf(form, "COMPortTextBox").Text = port
        Click(form, "OpenPenetrometerButton")
        Assert.True(WaitFor(Function() ControlOf(form, "StatusTextBox").Text = "Connected"))
    End Sub

    <Fact>
    Public Sub MainWindowOpens()
        Using form As New Demo
            form.Show()
            Assert.True(WaitFor(Function() form.Visible))
            Assert.Equal("Open Penetrometer", ControlOf(form, "OpenPenetrometerButton").Text)
        End Using
    End Sub

    <Fact>
    Public Sub OpenAndCloseToggleTheButtonAndAPortThatCannotOpenIsReported()
        ' A port name with no device behind it must raise two boxes in order, the open error and
        ' then the initialisation warning, and must leave the button unchanged.
        Using device As New DeviceRig("COM31"), boxes As New MessageBoxes, form As New Demo
            form.Show()
            ControlOf(form, "COMPortTextBox").Text = "COM_MISSING"
            Click(form, "OpenPenetrometerButton")
            Assert.StartsWith("Error opening comport: ", boxes.Texts(0))
            Assert.Equal("Penetrometer did not initialise, please check comport is valid.", boxes.Texts(1))
            Assert.Equal("Open Penetrometer", ControlOf(form, "OpenPenetrometerButton").Text)

            Connect(form, device.Port)
            Assert.Equal("Close Penetrometer", ControlOf(form, "OpenPenetrometerButton").Text)
            Click(form, "OpenPenetrometerButton")
            Assert.Equal({"Open Penetrometer", "Disconnected"}, Values(form, "OpenPenetrometerButton", "StatusTextBox"))
        End Using
    End Sub

    <Fact>
    Public Sub ConnectedShowsTheDeviceValuesAndALostDeviceShowsDisconnected()
        Using device As New DeviceRig("COM32", "--date", "02/03/24"), form As New Demo
            Connect(form, device.Port)
            Assert.Equal({"15", "02/03/24", "0.00400000", "50"}, Values(form, "ActuatorSpeedTextBox", "CalibrationDateTextBox", "CalibrationMultiplierTextBox", "TriggerThresholdTextBox"))
            ' Stopping the rig's device must drop the status to Disconnected and reset the button.
            ' This wait has a longer limit than the others.
            device.StopDevice()
            Assert.True(WaitFor(Function() ControlOf(form, "StatusTextBox").Text = "Disconnected", 12))
            Assert.Equal("Open Penetrometer", ControlOf(form, "OpenPenetrometerButton").Text)
        End Using
    End Sub

    <Fact>
    Public Sub RawDataFollowsTheDevice()
        Using device As New DeviceRig("COM33"), form As New Demo
            Connect(form, device.Port)
            Assert.True(WaitFor(Function() ControlOf(form, "RawDataTextBox").Text = "5000"))
            ' Worked example: the idle raw value 5000 falls to 4500 with 2000 written as the
            ' weight. That is 500 counts, which at the multiplier 0.00400000 shown above is 2.0
            ' kg.
            File.WriteAllText("weight", "2000")
            Assert.True(WaitFor(Function() ControlOf(form, "RawDataTextBox").Text = "4500"))
        End Using
    End Sub

    <Fact>
    Public Sub TestShowsTheResult()
        ' This is set on the shared settings before the form is built, so the offset box shows the
        ' idle raw value 5000.
        ConfigManager.Instance.UseDynamicOffsetCalibration = True
        Using device As New DeviceRig("COM34"), form As New Demo
            Connect(form, device.Port)
            Click(form, "TestButton")
            Assert.True(WaitFor(Function() ControlOf(form, "TestTypeTextBox").Text <> ""))
            Assert.Equal({"Yield Pressure", "100", "5000"}, Values(form, "TestTypeTextBox", "SampleCountTextBox", "OffsetTextBox"))
            Assert.InRange(Double.Parse(ControlOf(form, "ResultTextBox").Text), 4.9, 5.0)
            Assert.Equal(CType(GetField(form, "__penetrometer"), Penetrometer).YieldPoint.ToString(), ControlOf(form, "YieldPointTextBox").Text)
        End Using
    End Sub

    <Fact>
    Public Sub HoldingUpOrDownMovesTheActuatorAndReleasingStopsIt()
        Using device As New DeviceRig("COM35"), form As New Demo
            Connect(form, device.Port)
            Mouse(form, "UpButton", True)
            ' The rig logs each command it receives and each actuator move. Holding Up must move
            ' up at 20 mm/s, and holding Down must move down at 15 mm/s.
            Assert.True(WaitFor(Function() device.Output().EndsWith("Actuator moving up at 20 mm/s" & vbLf)))
            Mouse(form, "UpButton", False)
            Mouse(form, "DownButton", True)
            ' Releasing Up leaves a stop line whose position varies, so only its " mm" tail is
            ' matched, followed by the down command xd.
            Assert.True(WaitFor(Function() device.Output().EndsWith(" mm" & vbLf & "Received: xd" & vbLf & "Actuator moving down at 15 mm/s" & vbLf)))
            Mouse(form, "DownButton", False)
            ' Releasing Down must send xo and log a stop at any position.
            Assert.True(WaitFor(Function() Text.RegularExpressions.Regex.IsMatch(device.Output(), "Received: xo\nActuator stopped at [0-9.]+ mm\n$")))
        End Using
    End Sub

    <Fact>
    Public Sub ShowConfigurationOpensTheConfigurationWindowAgainAfterItWasClosed()
        Using boxes As New MessageBoxes, form As New Demo
            form.Show()
            Click(form, "ShowConfigButton")
            ' The window is read from the private field. After the first one is closed and
            ' disposed, the next click must create a new window rather than show the disposed one,
            ' and neither opening may raise a box.
            Dim first As FormPenetrometer = CType(GetField(form, "_penConfig"), FormPenetrometer)
            Assert.True(WaitFor(Function() first.Visible))
            first.Close()
            Assert.True(WaitFor(Function() first.IsDisposed))

            Click(form, "ShowConfigButton")
            Dim second As FormPenetrometer = CType(GetField(form, "_penConfig"), FormPenetrometer)
            Assert.True(WaitFor(Function() second.Visible))
            second.Dispose()
            Assert.Empty(boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub ADeviceErrorShowsItsMessage()
        Using device As New DeviceRig("COM36"), boxes As New MessageBoxes, form As New Demo
            Connect(form, device.Port)
            ' Writing the error file makes the rig report a device error. The form must show
            ' exactly one box, starting with the raw E, reply.
            File.WriteAllText("error", "Motor stalled")
            Assert.True(WaitFor(Function() boxes.Texts.Count = 1))
            Assert.StartsWith("E,Motor stalled", boxes.Texts.Single())
        End Using
    End Sub

End Class
