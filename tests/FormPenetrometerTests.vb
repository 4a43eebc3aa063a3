''' <summary>
''' Exercises the penetrometer configuration window against rigs on named ports, reading and setting
''' its controls and private members by name. Most tests build a Window, connect through
''' StartConnecting or Connect, and compare control texts, captured message boxes and the rig's
''' command log. Keys the window types into another program are read from the log named by
''' USER32_KEYS. Tests that change the shared ConfigManager.Instance call ResetSettings in Finally,
''' and those that save also call Save, so later tests and runs start from the same settings.
''' </summary>
Public Class FormPenetrometerTests

    ''' <summary>
    ''' The configuration window, whose penetrometer is closed when the test ends, after the window,
    ''' so that a test that fails while connecting leaves no message for a closed window.
    ''' </summary>
    Private Class Window
        Inherits FormPenetrometer

        ''' <summary>
        ''' The field stays Nothing for a window that never connected, hence the null-conditional
        ''' call.
        ''' </summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            MyBase.Dispose(disposing)
            CType(GetField(Me, "__penetrometer"), Penetrometer)?.Close()
        End Sub
    End Class

    ''' <summary>Shows the window, picks the port and presses Connect.</summary>
    Private Shared Sub StartConnecting(form As FormPenetrometer, port As String)
        form.Show()
        ' Registering the window lets the serial event raiser find the port it opens; without it
        ' no replies would arrive.
        SerialEventRaiser.Start(form)
        CType(ControlOf(form, "cboComPort"), ComboBox).SelectedItem = port
        Click(form, "btnOpenPenetrometer")
    End Sub

    Private Shared Sub Connect(form As FormPenetrometer, port As String, boxes As MessageBoxes)
        StartConnecting(form, port)
        ' Connection counts as finished once the window reports the device settings; by then the
        ' status must already read Connected.
        Assert.True(WaitFor(Function() boxes.Texts.Contains("Retrieved Penetrometer Settings.")))
        Assert.Equal("Connected", ControlOf(form, "txtConnectionStatus").Text)
    End Sub

    Private Shared Function Formats(form As Control) As String
        ' Joins the format list, for example "Same Position,Up,Down,Left,Right,ZigZag,Depth vs
        ' Pressure", so a change to the list compares as one string.
        Return String.Join(",", CType(ControlOf(form, "comboOutputFormat"), ComboBox).Items.Cast(Of Object))
    End Function

    ''' <summary>The keys pressed through user32's keybd_event since the last call.</summary>
    Private Shared Function Typed() As String
        ' Each log line holds a key code and a direction. Only the " down" lines are kept, turned
        ' into Keys names such as D4 or OemPeriod. Deleting the log means the next call sees only
        ' later keys.
        Dim log As String = Environment.GetEnvironmentVariable("USER32_KEYS")
        If Not File.Exists(log) Then Return ""
        Dim pressed = File.ReadAllLines(log).Where(Function(line) line.EndsWith(" down")).Select(Function(line) CType(CInt(line.Split(" "c)(0)), Keys).ToString())
        File.Delete(log)
        Return String.Join(" ", pressed)
    End Function

    <Fact>
    Public Sub OpensWithTheSavedSettingsAndConnectsWhenAutoConnectIsSet()
        Using device As New DeviceRig("COM7")
            Dim config As ConfigManager = ConfigManager.Instance
            config.Comport = "COM7"
            config.UseDynamicOffsetCalibration = False
            config.YieldPoint = 0.8
            config.AutoReconnectToPenetrometer = True
            config.Unit = "lbs"
            config.GroupSize = 3
            config.OutputFormat = "ZigZag"
            Try
                Using boxes As New MessageBoxes, form As New Window
                    ' Registered before Show, because the saved auto-connect setting makes the
                    ' window connect while it is being shown, with no click.
                    SerialEventRaiser.Start(form)
                    form.Show()
                    Assert.Contains("COM7", CType(ControlOf(form, "cboComPort"), ComboBox).Items.Cast(Of Object).Select(Function(port) port.ToString()))
                    ' Each saved value must reach its control: unit lbs checks the lbs button, and
                    ' yield point 0.8 shows as 0.8.
                    Assert.Equal({"COM7", "False", "0.8", "True", "True", "3", "ZigZag"},
                                 {ControlOf(form, "cboComPort").Text, CType(ControlOf(form, "cbxUseDynamicOffsetCalculation"), CheckBox).Checked.ToString(),
                                  ControlOf(form, "txtYieldPoint").Text, CType(ControlOf(form, "chkComportAutoConnect"), CheckBox).Checked.ToString(),
                                  CType(ControlOf(form, "lbsRadioButton"), RadioButton).Checked.ToString(), ControlOf(form, "NumericGroupSize").Text,
                                  ControlOf(form, "comboOutputFormat").Text})
                    Assert.True(WaitFor(Function() boxes.Texts.Contains("Retrieved Penetrometer Settings.")))
                    Assert.Equal("Connected", ControlOf(form, "txtConnectionStatus").Text)
                End Using
            Finally
                ResetSettings()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ConnectShowsTheDeviceAndDisconnectClearsIt()
        Using device As New DeviceRig("COM1"), boxes As New MessageBoxes, form As New Window
            form.Show()
            ' With no port chosen, the window must refuse with a single message.
            Click(form, "btnOpenPenetrometer")
            Assert.Equal("Please select a comport.", boxes.Texts.Single())

            CType(ControlOf(form, "cbxUseDynamicOffsetCalculation"), CheckBox).Checked = False
            ' With dynamic offset off, the offset box is read, so a non-number must stop the
            ' connection with the number message.
            ControlOf(form, "txtOffset").Text = "x"
            CType(ControlOf(form, "cboComPort"), ComboBox).SelectedItem = device.Port
            Click(form, "btnOpenPenetrometer")
            Assert.Equal("Please enter an number.", boxes.Texts.Last())
            ControlOf(form, "txtOffset").Text = "75"
            Connect(form, device.Port, boxes)
            ' These are the rig's default device values, for example serial 2001, firmware 2.60
            ' and multiplier 0.00400000. Depth and return distance show one decimal.
            Assert.Equal({"Disconnect", "2001", "2.60", "0.00400000", "15/03/24", "10.0", "50", "15", "10", "20", "10.0"},
                         Values(form, "btnOpenPenetrometer", "txtSerialNumber", "txtFirmwareVersion", "txtCalibrationMultiplier", "txtCalibrationDate",
                                "txtMeasurementDepth", "txtTriggerThreshold", "txtDownSpeed", "txtMeasuringSpeed", "txtUpSpeed", "txtReturnDistance"))
            Assert.True(ControlOf(form, "txtReturnDistance").Enabled)

            Click(form, "btnOpenPenetrometer")
            ' Disconnecting must clear the device fields and disable the editing boxes again.
            Assert.Equal({"Connect", "Disconnected", "", ""}, Values(form, "btnOpenPenetrometer", "txtConnectionStatus", "txtSerialNumber", "txtCalibrationMultiplier"))
            Assert.False(ControlOf(form, "txtTriggerThreshold").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub FirmwareBelow26LosesDepthVsPressureUntilDisconnected()
        ' Firmware 2.50 is below the 2.60 the default rig reports. It must drop Depth vs Pressure
        ' from the formats and disable the measuring speed, while leaving the down speed editable;
        ' disconnecting restores the full list.
        Using device As New DeviceRig("COM2", "--firmware", "2.50"), boxes As New MessageBoxes, form As New Window
            Dim all As String = "Same Position,Up,Down,Left,Right,ZigZag,Depth vs Pressure"
            form.Show()
            Assert.Equal(all, Formats(form))
            Connect(form, device.Port, boxes)
            Assert.Equal("Same Position,Up,Down,Left,Right,ZigZag", Formats(form))
            Assert.False(ControlOf(form, "txtMeasuringSpeed").Enabled)
            Assert.True(ControlOf(form, "txtDownSpeed").Enabled)

            Click(form, "btnOpenPenetrometer")
            Assert.Equal(all, Formats(form))
        End Using
    End Sub

    <Fact>
    Public Sub AnInvalidMultiplierAndDateOpenTheMultiplierEntry()
        ' An out-of-range multiplier and an all-zero date must open the multiplier entry dialog
        ' instead of a box. OnDialog records its label and closes it.
        Using device As New DeviceRig("COM3", "--multiplier", "1.23456789", "--date", "00/00/00"), boxes As New MessageBoxes, form As New Window
            Dim message As String = Nothing
            boxes.OnDialog = Sub(dialog)
                                 message = ControlOf(dialog, "messageLabel").Text
                                 dialog.Close()
                             End Sub
            StartConnecting(form, device.Port)
            Assert.True(WaitFor(Function() message IsNot Nothing))
            Assert.Equal("Multiplier and date is invalid.", message)
            Assert.Empty(boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub APortWithNoDeviceAnsweringCannotBeLocated()
        Using device As New DeviceRig("COM4"), boxes As New MessageBoxes, form As New Window
            ' With the rig's device stopped, nothing answers. After the longer wait there must be
            ' exactly one message, and the window must keep no penetrometer.
            device.StopDevice()
            StartConnecting(form, device.Port)
            Assert.True(WaitFor(Function() boxes.Texts.Count = 1, 8))
            Assert.Equal("Cannot locate penetrometer.", boxes.Texts.Single())
            Assert.Null(GetField(form, "__penetrometer"))
        End Using
    End Sub

    <Fact>
    Public Sub ApplySendsTheFieldsToTheDeviceAndReadsThemBack()
        Using device As New DeviceRig("COM5"), boxes As New MessageBoxes, form As New Window
            Connect(form, device.Port, boxes)
            ' Worked example: depth 12.5 mm goes out as F,125, in tenths, followed by T,80, AD,20,
            ' AL,12 and AU,22. The log must end with j and contain J,50, and the depth must read
            ' back as 12.5.
            ControlOf(form, "txtMeasurementDepth").Text = "12.5"
            ControlOf(form, "txtTriggerThreshold").Text = "80"
            ControlOf(form, "txtDownSpeed").Text = "20"
            ControlOf(form, "txtMeasuringSpeed").Text = "12"
            ControlOf(form, "txtUpSpeed").Text = "22"
            ControlOf(form, "txtReturnDistance").Text = "5.0"
            Click(form, "btnApplyConfigToDevice")
            Assert.Contains("Applied Penetrometer Configuration.", boxes.Texts)
            Assert.True(WaitFor(Function() device.Output().EndsWith("Received: j" & vbLf) AndAlso device.Output().Contains("Received: J,50")))
            Assert.Contains("Received: F,125" & vbLf & "Received: T,80" & vbLf & "Received: AD,20" & vbLf & "Received: AL,12" & vbLf & "Received: AU,22", device.Output())
            Assert.True(WaitFor(Function() ControlOf(form, "txtMeasurementDepth").Text = "12.5"))

            ' A blanked up speed and return distance must still apply. Splitting the log on "AU,22
            ' then J,50" must give three pieces, so that pair was sent twice and 22 went out
            ' again.
            ControlOf(form, "txtUpSpeed").Text = ""
            ControlOf(form, "txtReturnDistance").Text = ""
            Click(form, "btnApplyConfigToDevice")
            Assert.Equal(2, boxes.Texts.Where(Function(text) text = "Applied Penetrometer Configuration.").Count())
            Assert.True(WaitFor(Function() device.Output().Split({"Received: AU,22" & vbLf & "Received: J,50"}, StringSplitOptions.None).Length = 3))

            ' A blank yield point must block the apply with the number message.
            ControlOf(form, "txtYieldPoint").Text = ""
            Click(form, "btnApplyConfigToDevice")
            Assert.Equal("Please enter an number.", boxes.Texts.Last())
        End Using
    End Sub

    <Fact>
    Public Sub EachFieldChecksItsBounds()
        Using boxes As New MessageBoxes, form As New Window
            form.Show()
            ' Sets a field, calls its private Validating handler with a fresh CancelEventArgs, and
            ' returns "Cancel text message". Each case shows whether the value was refused, how
            ' the box was rewritten and what the single box said (empty when there was none).
            Dim check = Function(handler As String, field As String, text As String) As String
                            boxes.Texts.Clear()
                            ControlOf(form, field).Text = text
                            Dim e As New ComponentModel.CancelEventArgs
                            CallPrivate(form, handler, form, e)
                            Return $"{e.Cancel} {ControlOf(form, field).Text} {boxes.Texts.SingleOrDefault()}"
                        End Function
            Dim depth As String = "Measurement Depth must be between 1mm and 25mm."
            ' Depth accepts 1 to 25 mm and rewrites an accepted value with one decimal, so 25
            ' becomes 25.0. A refused value stays as typed.
            Assert.Equal("False 25.0 ", check("txtMeasurementDepth_Validating", "txtMeasurementDepth", "25"))
            Assert.Equal("True 25.1 " & depth, check("txtMeasurementDepth_Validating", "txtMeasurementDepth", "25.1"))
            Assert.Equal("True 0.9 " & depth, check("txtMeasurementDepth_Validating", "txtMeasurementDepth", "0.9"))
            Assert.Equal("True x " & depth, check("txtMeasurementDepth_Validating", "txtMeasurementDepth", "x"))
            Dim trigger As String = "Trigger threshold must be between 30g and 250g."
            ' The trigger threshold takes whole grams from 30 to 250, so 50.5 is refused.
            Assert.Equal("False 30 ", check("txtTriggerThreshold_Validating", "txtTriggerThreshold", "30"))
            Assert.Equal("True 251 " & trigger, check("txtTriggerThreshold_Validating", "txtTriggerThreshold", "251"))
            Assert.Equal("True 50.5 " & trigger, check("txtTriggerThreshold_Validating", "txtTriggerThreshold", "50.5"))
            Dim down As String = "Down Speed must be between 8mm/sec and 25mm/sec."
            ControlOf(form, "txtMeasuringSpeed").Text = ""
            Assert.Equal("False 25 ", check("txtAcutatorTestSpeed_Validating", "txtDownSpeed", "25"))
            Assert.Equal("True 7 " & down, check("txtAcutatorTestSpeed_Validating", "txtDownSpeed", "7"))
            Assert.Equal("True x " & down, check("txtAcutatorTestSpeed_Validating", "txtDownSpeed", "x"))
            ControlOf(form, "txtDownSpeed").Text = "15"
            ' With down speed 15, the measuring speed is clamped rather than refused: 20 becomes
            ' 15, 5 becomes 8, and a blank takes 15. Only a non-integer such as 10.5 is refused.
            Assert.Equal("False 15 ", check("txtMeasuringSpeed_Validating", "txtMeasuringSpeed", "20"))
            Assert.Equal("False 8 ", check("txtMeasuringSpeed_Validating", "txtMeasuringSpeed", "5"))
            Assert.Equal("False 15 ", check("txtMeasuringSpeed_Validating", "txtMeasuringSpeed", ""))
            Assert.Equal("True 10.5 Please enter an number.", check("txtMeasuringSpeed_Validating", "txtMeasuringSpeed", "10.5"))
            Dim up As String = "Up Speed must be between 8 and 25 mm/sec."
            Assert.Equal("False 8 ", check("txtUpSpeed_Validating", "txtUpSpeed", "8"))
            Assert.Equal("True 25.5 " & up, check("txtUpSpeed_Validating", "txtUpSpeed", "25.5"))
            ' A blank up speed is accepted and left blank.
            Assert.Equal("False  ", check("txtUpSpeed_Validating", "txtUpSpeed", ""))
            Dim distance As String = "Return distance must be between 3.0 and 50.0 mm."
            ' Return distance runs from 3.0 to 50.0 mm and is written with one decimal, so 3
            ' becomes 3.0.
            Assert.Equal("False 3.0 ", check("txtReturnDistance_Validating", "txtReturnDistance", "3"))
            Assert.Equal("True 50.5 " & distance, check("txtReturnDistance_Validating", "txtReturnDistance", "50.5"))
            Assert.Equal("True x " & distance, check("txtReturnDistance_Validating", "txtReturnDistance", "x"))
        End Using
    End Sub

    <Fact>
    Public Sub EachDeviceActionWithoutADeviceSaysSo()
        Using boxes As New MessageBoxes, form As New Window
            ' Password 1419 makes Loop and Setup reachable; later tests check their visibility
            ' after the same call.
            form.setPassword(1419)
            form.Show()
            Click(form, "btnApplyConfigToDevice")
            Mouse(form, "btnDown", True)
            Click(form, "btnCheckCalibration")
            Click(form, "btnLinkEnable")
            Click(form, "LoopButton")
            Click(form, "SetupButton")
            Dim connect As String = "Please connect to the penetromter before performing this operation"
            ' One message per action, in click order. The wordings differ by action, so each text
            ' is matched exactly.
            Assert.Equal({"Please connect to the penetrometer.", connect, "Please connect to the penetrometer before performing this operation",
                          "Connect to the Penetrometer before using this feature.", connect, connect}, boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub PerformTestShowsTheResultAndChartsIt()
        Using device As New DeviceRig("COM6"), boxes As New MessageBoxes, form As New Window
            Connect(form, device.Port, boxes)
            Click(form, "btnPerformTest")
            Assert.True(WaitFor(Function() ControlOf(form, "txtTestType").Text <> ""))
            ' With dynamic offset on, the offset is the idle raw value 5000, the yield point is
            ' the default 0.6, and 99 samples are counted.
            Assert.Equal({"Yield Pressure", "5000", "0.6", "99"}, Values(form, "txtTestType", "txtCalibrationOffset", "txtYieldPoint", "txtSampleCount"))
            ' The reading has two integer digits and three decimals, here just under 5.
            Assert.Matches("^04\.9[0-9]{2}$", ControlOf(form, "lblReading").Text)
            ' The chart must be given one point per counted sample.
            Assert.Equal(99, CType(CType(ControlOf(form, "UltraChart1"), Infragistics.Win.UltraWinChart.UltraChart).DataSource, Double()).Length)
        End Using
    End Sub

    <Fact>
    Public Sub PoundsScaleTheTestReadingAndItsSamples()
        Using boxes As New MessageBoxes, form As New Window
            form.Show()
            CType(ControlOf(form, "lbsRadioButton"), RadioButton).Checked = True
            ' Choosing lbs must relabel both the reading and the calibrated data at once.
            Assert.Equal({"lbs", "Calibrated Data (lbs):"}, Values(form, "lblReadingUnit", "lblCalibratedData"))
            Dim data As Double() = {0, 1, 2, 0}
            CallPrivate(form, "TestCompleted", form, New TestCompletedEventArgs(2, 75, TestCompletedEventArgs.enuTestType.MaxPressure, data, 4, 0.6, 100))
            ' Worked example: a result of 2 shows as 04.409, which is 2 × 2.20462. Four samples
            ' give a count of 3, and the chart gets the samples after the first, scaled: 1, 2 and
            ' 0 become 2.20462, 4.40924 and 0.
            Assert.Equal({"04.409", "Max Pressure", "3"}, Values(form, "lblReading", "txtTestType", "txtSampleCount"))
            Assert.Equal(New Double() {2.20462, 4.40924, 0}, CType(CType(ControlOf(form, "UltraChart1"), Infragistics.Win.UltraWinChart.UltraChart).DataSource, Double()))
            ' Set back to kg, since a unit change is saved as it is made.
            CType(ControlOf(form, "kgRadioButton"), RadioButton).Checked = True
        End Using
    End Sub

    <Fact>
    Public Sub HoldingUpOrDownJogsTheActuator()
        Using device As New DeviceRig("COM8"), boxes As New MessageBoxes, form As New Window
            Connect(form, device.Port, boxes)
            ' Down is pressed and released first. Only the Up stop line is awaited; after that,
            ' the log must still hold xd, the move at 15 mm/s and xo.
            Mouse(form, "btnDown", True)
            Mouse(form, "btnDown", False)
            Mouse(form, "btnUp", True)
            Assert.True(WaitFor(Function() device.Output().EndsWith("Actuator moving up at 20 mm/s" & vbLf)))
            Mouse(form, "btnUp", False)
            Assert.True(WaitFor(Function() device.Output().EndsWith(" mm" & vbLf)))
            Assert.Contains("Received: xd" & vbLf & "Actuator moving down at 15 mm/s" & vbLf & "Received: xo", device.Output())
        End Using
    End Sub

    <Fact>
    Public Sub RawAndCalibratedDataFollowTheDeviceFromTheChosenOffset()
        Using device As New DeviceRig("COM9"), boxes As New MessageBoxes, form As New Window
            form.Show()
            ' Dynamic offset is turned off before connecting, so the offset box's 75 is used
            ' instead of the idle reading.
            CType(ControlOf(form, "cbxUseDynamicOffsetCalculation"), CheckBox).Checked = False
            Connect(form, device.Port, boxes)
            ' Worked example: raw 5000 minus offset 75 is 4925, and 4925 × 0.004 is 19.700.
            Assert.True(WaitFor(Function() ControlOf(form, "txtCalibratedValue").Text = "19.700"))
            Assert.Equal("5000", ControlOf(form, "txtRawData").Text)
            CType(ControlOf(form, "lbsRadioButton"), RadioButton).Checked = True
            ' In pounds, 19.7 × 2.20462 is 43.431014.
            Assert.True(WaitFor(Function() ControlOf(form, "txtCalibratedValue").Text.StartsWith("43.431014")))
            CType(ControlOf(form, "kgRadioButton"), RadioButton).Checked = True
        End Using
    End Sub

    <Fact>
    Public Sub DynamicOffsetLeavesTheIdleReadingAtZero()
        Using device As New DeviceRig("COM10", "--zero", "6000"), boxes As New MessageBoxes, form As New Window
            Connect(form, device.Port, boxes)
            ' The rig's zero of 6000 must become the offset, leaving the calibrated idle reading
            ' at 0.000.
            Assert.True(WaitFor(Function() CDbl(GetField(form, "_penetrometerOffset")) = 6000))
            Assert.True(WaitFor(Function() ControlOf(form, "txtCalibratedValue").Text = "0.000"))
        End Using
    End Sub

    ''' <summary>Check Calibration, ZERO, the test weight hung; returns the form's gram reading.</summary>
    Private Shared Function CheckCalibration(form As FormPenetrometer, grams As Integer) As Label
        ' The prompt appears, ZERO turns the button into End Calibration, the private state must
        ' reach MeasureTestWeight, and the reading must settle at 0 before the weight file loads
        ' the rig.
        Click(form, "btnCheckCalibration")
        Assert.Equal("Remove tip and fit test weight hook, then press ZERO", ControlOf(form, "lblCalibrationText").Text)
        Click(form, "ZeroButton")
        Assert.Equal("End Calibration", ControlOf(form, "btnCheckCalibration").Text)
        Dim reading As Label = CType(ControlOf(form, "lblPenReading"), Label)
        Assert.True(WaitFor(Function() GetField(form, "_checkCalibrationState").ToString() = "MeasureTestWeight"))
        Assert.True(WaitFor(Function() reading.Text = "0"))
        File.WriteAllText("weight", grams.ToString())
        Assert.True(WaitFor(Function() reading.Text = grams.ToString()))
        Return reading
    End Function

    <Fact>
    Public Sub CheckCalibrationShowsTheTestWeightInGrams()
        Using device As New DeviceRig("COM1"), boxes As New MessageBoxes, form As New Window
            Connect(form, device.Port, boxes)
            CheckCalibration(form, 2000)
            ' Recalibrate becomes available once a weight has been measured.
            Assert.True(ControlOf(form, "btnRecalibrate").Visible)
            Click(form, "btnCheckCalibration")
            Assert.Equal({"Check Calibration", ""}, Values(form, "btnCheckCalibration", "lblCalibrationText"))
            Assert.False(ControlOf(form, "lblPenReading").Visible)
            ' Ending must reset the button and prompt and hide the reading. Splitting the log on
            ' CX must give three pieces, so the rig received CX twice.
            Assert.True(WaitFor(Function() device.Output().Split({"Received: CX"}, StringSplitOptions.None).Length = 3))
        End Using
    End Sub

    <Fact>
    Public Sub RecalibrateSendsTheMultiplierForTheHungWeight()
        Using device As New DeviceRig("COM2"), boxes As New MessageBoxes, form As New Window
            Connect(form, device.Port, boxes)
            CheckCalibration(form, 2000)
            ' The first click asks for the weight; the second click uses it.
            Click(form, "btnRecalibrate")
            Assert.Equal("Enter calibration weight. The weight must be over 1500g.", ControlOf(form, "lblCalibrationText").Text)
            ControlOf(form, "txtCalibrationValue").Text = "2400"
            Click(form, "btnRecalibrate")
            ' Worked example: 2000 g hung reads 2000 at multiplier 0.004, so a stated 2400 g gives
            ' 0.004 × 2400 / 2000 = 0.0048. That is sent as M,0.00480000 and read back.
            Assert.True(WaitFor(Function() ControlOf(form, "txtCalibrationMultiplier").Text = "0.00480000"))
            Assert.Contains("Received: M,0.00480000", device.Output())
            Assert.Equal("Recalibrate", ControlOf(form, "btnRecalibrate").Text)
        End Using
    End Sub

    <Fact>
    Public Sub RecalibrateChecksTheWeight()
        Using boxes As New MessageBoxes, form As New Window
            form.Show()
            ' Sets the entered weight and the raw reading, then returns calibratePenetrometer's
            ' result with the single message it raised.
            Dim calibrate = Function(weight As String, raw As String) As String
                                boxes.Texts.Clear()
                                ControlOf(form, "txtCalibrationValue").Text = weight
                                ControlOf(form, "txtRawData").Text = raw
                                Return $"{CallPrivate(form, "calibratePenetrometer")} {boxes.Texts.Single()}"
                            End Function
            ' Offset 5000 is forced so each raw value stands for a known count: 4500 is 500 below
            ' it.
            GetType(FormPenetrometer).GetField("_checkCalibrationOffset", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, 5000.0)
            Assert.Equal("False Enter a weight", calibrate("", "4500"))
            Assert.Equal("False Enter a valid weight between 1.5kg and 9kg with at least 3 decimal places eg: 2.000", calibrate("2kg", "4500"))
            ' The value 1500 itself is refused.
            Assert.Equal("False Enter a valid weight of at least 1500g eg: 2000", calibrate("1500", "4500"))
            ' A valid 2000 g with raw 4700 or 4300 (300 or 700 counts below the offset) must be
            ' refused with the zeroing warning.
            Assert.StartsWith("False *Make sure to zero stand with no weight attached.", calibrate("2000", "4700"))
            Assert.StartsWith("False *Make sure to zero stand with no weight attached.", calibrate("2000", "4300"))
        End Using
    End Sub

    <Fact>
    Public Sub TheOutputLinkTypesTheResultIntoTheFocusedProgram()
        ' Another form is made active so the window is sending keys to a different program.
        Using device As New DeviceRig("COM3"), boxes As New MessageBoxes, form As New Window, focused As New Form
            Connect(form, device.Port, boxes)
            focused.Show()
            focused.Activate()
            Click(form, "btnLinkEnable")
            Assert.Equal("Disable", ControlOf(form, "btnLinkEnable").Text)
            ' Enabling the link must also keep the window on top.
            Assert.True(form.TopMost)
            CType(ControlOf(form, "comboOutputFormat"), ComboBox).Text = "Down"
            ' Discards any keys logged before the test.
            Typed()
            Click(form, "btnPerformTest")
            Assert.True(WaitFor(Function() ControlOf(form, "txtTestType").Text <> ""))
            ' A result of about 4.9 is typed digit by digit with a period, and the Down format
            ' ends it with Enter.
            Assert.Matches("^D4 OemPeriod D9 D[0-9] D[0-9] Enter$", Typed())

            Click(form, "btnLinkEnable")
            Assert.Equal("Enable", ControlOf(form, "btnLinkEnable").Text)
            ControlOf(form, "txtTestType").Text = ""
            Click(form, "btnPerformTest")
            Assert.True(WaitFor(Function() ControlOf(form, "txtTestType").Text <> ""))
            ' With the link disabled, no keys may be typed.
            Assert.Equal("", Typed())
        End Using
    End Sub

    <Fact>
    Public Sub EachOutputFormatTypesItsKeys()
        Using boxes As New MessageBoxes, form As New Window, focused As New Form
            form.Show()
            focused.Show()
            focused.Activate()
            ' With no device connected, giving the button its enabled wording is enough here for
            ' results to be typed.
            ControlOf(form, "btnLinkEnable").Text = "Disable"
            Dim data As Double() = {9, 1, 2.5, 9}
            Dim typeResult = Function(format As String) As String
                                 ConfigManager.Instance.OutputFormat = format
                                 Typed()
                                 ' Each call passes a fresh copy of the samples, so every format
                                 ' starts from the same data, with result 1.25.
                                 CallPrivate(form, "TestCompleted", form, New TestCompletedEventArgs(1.25, 0, TestCompletedEventArgs.enuTestType.YieldPressure, data.ToArray(), 4, 0.6, 20))
                                 Return Typed()
                             End Function
            ' 1.25 is typed as 1.250.
            Dim value As String = "D1 OemPeriod D2 D5 D0"
            Try
                ' Same Position moves Up and presses Delete before typing the value and Enter.
                Assert.Equal("Up Delete " & value & " Enter", typeResult("Same Position"))
                Assert.Equal(value & " Up", typeResult("Up"))
                Assert.Equal(value & " Enter", typeResult("Down"))
                Assert.Equal(value & " Left", typeResult("Left"))
                Assert.Equal(value & " Right", typeResult("Right"))
                ' Depth vs Pressure types one row per sample after the first: a depth counting
                ' from 0, Tab, the sample, Enter. Samples 1, 2.5 and 9 give rows 0/1, 1/2.5 and
                ' 2/9, all with three decimals.
                Assert.Equal("D0 OemPeriod D0 D0 D0 Tab D1 OemPeriod D0 D0 D0 Enter D1 OemPeriod D0 D0 D0 Tab D2 OemPeriod D5 D0 D0 Enter " &
                             "D2 OemPeriod D0 D0 D0 Tab D9 OemPeriod D0 D0 D0 Enter", typeResult("Depth vs Pressure"))

                Click(form, "zigZagResetButton")
                ConfigManager.Instance.GroupSize = 3
                ' With group size 3, every third ZigZag result ends with Enter and the others with
                ' Tab; the reset restarts that count.
                Assert.Equal({value & " Tab", value & " Tab", value & " Enter", value & " Tab"}, {typeResult("ZigZag"), typeResult("ZigZag"), typeResult("ZigZag"), typeResult("ZigZag")})
                Click(form, "zigZagResetButton")
                Assert.Equal({value & " Tab", value & " Tab"}, {typeResult("ZigZag"), typeResult("ZigZag")})
                ConfigManager.Instance.GroupSize = 2
                ' After the group size becomes 2, with two results already typed since the reset,
                ' the next result still ends with Tab.
                Assert.Equal(value & " Tab", typeResult("ZigZag"))
            Finally
                ResetSettings()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OutputFormatGroupSizeAndUnitAreSavedWhenChanged()
        Using boxes As New MessageBoxes, form As New Window
            form.Show()
            Try
                ' The group size box shows only on the second tab, with the link panel visible and
                ' ZigZag chosen, which is index 5 in the format list.
                CType(ControlOf(form, "TabControl1"), TabControl).SelectedIndex = 1
                ControlOf(form, "linkPanel").Visible = True
                CType(ControlOf(form, "comboOutputFormat"), ComboBox).SelectedIndex = 5
                Assert.True(ControlOf(form, "NumericGroupSize").Visible)
                CType(ControlOf(form, "NumericGroupSize"), NumericUpDown).Value = 4
                CType(ControlOf(form, "lbsRadioButton"), RadioButton).Checked = True
                ' A fresh load must already see the changes, so each one is saved when it is made.
                Dim saved As ConfigManager = SettingsInANewRun()
                Assert.Equal({"ZigZag", "4", "lbs"}, {saved.OutputFormat, saved.GroupSize.ToString(), saved.Unit})
            Finally
                ResetSettings()
                ' Save writes the reset values back to the file this test changed through the
                ' controls.
                ConfigManager.Instance.Save()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheDynamicOffsetBoxTurnsTheOffsetFieldOffAndRestores75()
        Using form As New Window
            form.Show()
            Dim dynamicOffset As CheckBox = CType(ControlOf(form, "cbxUseDynamicOffsetCalculation"), CheckBox)
            dynamicOffset.Checked = False
            ControlOf(form, "txtOffset").Text = "120"
            dynamicOffset.Checked = True
            Assert.False(ControlOf(form, "txtOffset").Enabled)
            dynamicOffset.Checked = False
            Assert.True(ControlOf(form, "txtOffset").Enabled)
            ' Turning dynamic offset off again discards the earlier 120 and puts back 75.
            Assert.Equal("75", ControlOf(form, "txtOffset").Text)
        End Using
    End Sub

    <Fact>
    Public Sub AnyCloseClosesTheDeviceAndOnlySaveAndCloseSavesAndStopsTheCommandThread()
        Using device As New DeviceRig("COM4")
            Try
                ' The first pass closes with the window's own Close; the second goes through
                ' btnCancel, which saves and closes.
                For Each saveAndClose As Boolean In {False, True}
                    Using boxes As New MessageBoxes, form As New Window
                        Connect(form, device.Port, boxes)
                        Dim penetrometer As Penetrometer = CType(GetField(form, "__penetrometer"), Penetrometer)
                        Dim closed As Boolean
                        AddHandler form.OnPenetrometerClosed, Sub() closed = True
                        ControlOf(form, "txtYieldPoint").Text = "1.2"
                        ' Loaded before closing, so the plain close can be shown to leave the
                        ' stored port and yield point as they were.
                        Dim before As ConfigManager = SettingsInANewRun()
                        If saveAndClose Then
                            ControlOf(form, "txtYieldPoint").Text = ""
                            ' A blank yield point must stop save-and-close with the number message
                            ' and leave the window open.
                            Click(form, "btnCancel")
                            Assert.Equal({False, "Please enter an number."}, {form.IsDisposed, boxes.Texts.Last()})
                            ControlOf(form, "txtYieldPoint").Text = "1.2"
                            Click(form, "btnCancel")
                        Else
                            form.Close()
                        End If
                        ' An error delivered after the window has closed must not break the checks
                        ' that follow.
                        CallPrivate(form, "OnErrorDelegate", New Evtefen.Penetrometer.ErrorEventArgs(Evtefen.Penetrometer.ErrorEventArgs.PenetrometerErrors.DeviceError, "E,late"))
                        Assert.True(closed)
                        Assert.True(form.IsDisposed)
                        Assert.False(penetrometer.IsOpen())
                        ' Only the save-and-close path must end the command processing thread.
                        If saveAndClose Then Assert.True(WaitFor(Function() Not CType(GetField(form, "_msgProcessorThread"), Threading.Thread).IsAlive))
                        Dim saved As ConfigManager = SettingsInANewRun()
                        ' Save-and-close stores yield 1.2 and port COM4; a plain close leaves the
                        ' values loaded beforehand.
                        Assert.Equal(If(saveAndClose, {"1.2", "COM4"}, {before.YieldPoint.ToString(), before.Comport}), {saved.YieldPoint.ToString(), saved.Comport})
                    End Using
                Next
            Finally
                ResetSettings()
                ConfigManager.Instance.Save()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ChangingThePortWhileConnectedDisconnects()
        Using device As New DeviceRig("COM5"), other As New DeviceRig("COM6"), boxes As New MessageBoxes, form As New Window
            Connect(form, device.Port, boxes)
            ' Choosing another port while connected must disconnect at once and drop the
            ' penetrometer.
            CType(ControlOf(form, "cboComPort"), ComboBox).SelectedItem = other.Port
            Assert.Equal({"Connect", "Disconnected"}, Values(form, "btnOpenPenetrometer", "txtConnectionStatus"))
            Assert.Null(GetField(form, "__penetrometer"))
        End Using
    End Sub

    <Fact>
    Public Sub LoopRunsATestEveryThreeSecondsUntilPressedAgain()
        Using device As New DeviceRig("COM8"), boxes As New MessageBoxes, form As New Window
            form.setPassword(1419)
            Connect(form, device.Port, boxes)
            CType(ControlOf(form, "TabControl1"), TabControl).SelectedIndex = 1
            Assert.True(ControlOf(form, "LoopButton").Visible)
            Click(form, "LoopButton")
            ' Two finished tests within the limit show that the loop repeats.
            Assert.True(WaitFor(Function() Text.RegularExpressions.Regex.Matches(device.Output(), "Test finished").Count = 2, 10))
            Click(form, "LoopButton")
            ' Waiting 3.5 s, longer than one 3-second interval, and still finding exactly two go
            ' commands shows that the second press stopped the loop.
            Threading.Thread.Sleep(3500)
            Assert.Equal(2, Text.RegularExpressions.Regex.Matches(device.Output(), "Received: go").Count)
        End Using
    End Sub

    <Fact>
    Public Sub SetupOpensTheMultiplierEntryForTheConnectedDevice()
        Using device As New DeviceRig("COM9"), boxes As New MessageBoxes, form As New Window
            form.setPassword(1419)
            Connect(form, device.Port, boxes)
            Dim shown As Form = Nothing
            boxes.OnDialog = Sub(dialog)
                                 shown = dialog
                                 dialog.Close()
                             End Sub
            Assert.True(ControlOf(form, "SetupButton").Visible)
            Click(form, "SetupButton")
            Assert.IsType(Of EnterMultiplier)(shown)
            ' The dialog must be given the window's own penetrometer, not a new one.
            Assert.Same(GetField(form, "__penetrometer"), GetField(shown, "__penetrometer"))
        End Using
    End Sub

    <Fact>
    Public Sub InvertLoadCellFlipsTheCalibrationCheckReading()
        Using device As New DeviceRig("COM10"), boxes As New MessageBoxes, form As New Window
            form.setPassword(1419)
            Connect(form, device.Port, boxes)
            Dim reading As Label = CheckCalibration(form, 2000)
            Dim invert As CheckBox = CType(ControlOf(form, "InvertLoadCellCheckBox"), CheckBox)
            Assert.True(invert.Visible)
            ' Unchecking the inversion turns the 2000 g reading into -2000 at once, and checking
            ' it again restores 2000.
            invert.Checked = False
            Assert.Equal("-2000", reading.Text)
            invert.Checked = True
            Assert.Equal("2000", reading.Text)
        End Using
    End Sub

End Class
