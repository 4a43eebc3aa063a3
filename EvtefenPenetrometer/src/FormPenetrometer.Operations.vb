' Runs the penetrometer form's user actions: connecting over a chosen serial port, sending
' configuration, manual jogging, a weight-based calibration check and recalibration, and showing
' raw and calibrated readings. Each raw reading goes through RawDataAvailable, which also advances
' the calibration-check state that ZeroButton_Click and btnCheckCalibration_Click set;
' UpdateLoadCellInvert and calibratePenetrometer then use the zero offset captured there. Device
' notifications are queued by QueueCommandMessage, taken off by the CommandProcessor loop on
' another thread, and run on the UI thread through Invoke. Validating handlers keep configuration
' boxes in range, and output format, group size and unit choices are saved at once through
' ConfigManager.
Imports System.Threading
Imports Infragistics.Win.UltraWinChart
Imports System.ComponentModel

Partial Public Class FormPenetrometer
    Inherits System.Windows.Forms.Form

#Region "Open/Close Penetrometer"

    ''' <summary>
    ''' The connect button's caption serves as the connection state, with "Disconnect" meaning a
    ''' connection is open. Otherwise a Penetrometer is created and opened only when none is held,
    ''' so a press while an instance already exists and the caption is not "Disconnect" changes
    ''' nothing.
    ''' </summary>
    Private Sub CloseAndOpenPenetrometer()
        Try
            ' The Finally block restores the cursor on every path, including the early Return
            ' after disconnecting and a caught FormatException.
            Me.Cursor = Cursors.WaitCursor

            If btnOpenPenetrometer.Text = "Disconnect" Then
                ' The controls are reset only after ClosePenetrometer returns, so an exception
                ' from it leaves the caption at "Disconnect".
                ClosePenetrometer()
                txtConnectionStatus.Text = "Disconnected"
                btnOpenPenetrometer.Text = "Connect"
                btnOpenPenetrometer.Appearance.BackColor = Color.White

                Return

            End If

            ' Typed text that matches no row counts as no selection.
            If Not IsNothing(cboComPort.SelectedRow) Then

                If IsNothing(_penetrometer) Then
                    ' Double.Parse throws on a non-numeric offset before an instance is kept.
                    Dim calibrationOffset As Double = Double.Parse(txtOffset.Text)
                    ' The offset is set on the new instance before Open, so the device starts with
                    ' the value typed into the box.
                    _penetrometer = New Penetrometer
                    _penetrometer.CalibrationOffset = calibrationOffset

                    txtConnectionStatus.Text = "Connecting"
                    btnOpenPenetrometer.Text = "Connecting"

                    ' The port name is taken from the combo's text rather than from the selected
                    ' row object.
                    _penetrometer.Open(cboComPort.Text)
                End If

            Else
                MessageBox.Show("Please select a comport.")
            End If

        Catch ex As FormatException
            ' Only the offset parse is handled here; exceptions of other types from Open are not
            ' caught by this block.
            MessageBox.Show("Please enter an number.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub btnOpenPenetrometer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenPenetrometer.Click
        CloseAndOpenPenetrometer()
    End Sub

    ''' <summary>
    ''' With an instance held and a connection open, this disconnects and returns; the user must
    ''' press Connect again to open the newly chosen port.
    ''' </summary>
    Private Sub cboComPort_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboComPort.ValueChanged

        If Not IsNothing(_penetrometer) Then
            CloseAndOpenPenetrometer()


        End If

    End Sub

#End Region

#Region "Apply Configuration to Device"

    Private Sub btnApplyConfigToDevice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApplyConfigToDevice.Click


        If Not IsNothing(_penetrometer) Then

            Try
                _penetrometer.YieldPoint = Double.Parse(txtYieldPoint.Text)
                ' The depth is typed in millimetres and multiplied by ten before it is stored, so
                ' 12.5 in the box becomes 125.
                _penetrometer.MeasurementDepth = Double.Parse(txtMeasurementDepth.Text) * 10.0
                _penetrometer.TriggerThreshold = Double.Parse(txtTriggerThreshold.Text)
                _penetrometer.UseDynamicOffsetCalibration = cbxUseDynamicOffsetCalculation.Checked
                ' The offset is read from the box's Value property, while the connect path reads
                ' its Text.
                _penetrometer.CalibrationOffset = Double.Parse(txtOffset.Value)
                _penetrometer.DownSpeed = Double.Parse(txtDownSpeed.Text)
                ' An empty up speed or return distance, which their checks let pass, keeps the
                ' device's value.
                If txtUpSpeed.Text <> "" Then _penetrometer.UpSpeed = Double.Parse(txtUpSpeed.Text)
                _penetrometer.MeasuringSpeed = Double.Parse(txtMeasuringSpeed.Text)
                ' The return distance is scaled the same way as the depth, so 3.0 becomes 30.
                If txtReturnDistance.Text <> "" Then _penetrometer.ReturnDistance = Double.Parse(txtReturnDistance.Text) * 10.0
                ' The properties above only change the object; this call is what sends them all to
                ' the device in one step.
                _penetrometer.ApplyChangesToDevice()

                MessageBox.Show("Applied Penetrometer Configuration.")
            Catch ex As FormatException
                ' A yield point or offset that is not a number stops the apply before anything is sent.
                MessageBox.Show("Please enter an number.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        Else
            MessageBox.Show("Please connect to the penetrometer.", "Error", MessageBoxButtons.OK)
        End If

    End Sub

#End Region

#Region "Manual Control"

    ''' <summary>
    ''' Holding the button jogs the probe, and the matching MouseUp stops it, so movement lasts only
    ''' while the mouse is pressed.
    ''' </summary>
    Private Sub btnDown_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDown.MouseDown

        If IsNothing(_penetrometer) Then
            MessageBox.Show("Please connect to the penetromter before performing this operation", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            _penetrometer.MoveDown()
        End If
    End Sub

    Private Sub btnDown_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDown.MouseUp
        If IsNothing(_penetrometer) Then
            MessageBox.Show("Please connect to the penetromter before performing this operation", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' Both the up and down buttons stop through the same StopMoving call on release.
            _penetrometer.StopMoving()
        End If
    End Sub

    Private Sub btnUp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUp.MouseDown
        If IsNothing(_penetrometer) Then
            MessageBox.Show("Please connect to the penetromter before performing this operation", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            _penetrometer.MoveUp()
        End If
    End Sub

    Private Sub btnUp_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUp.MouseUp
        If IsNothing(_penetrometer) Then
            MessageBox.Show("Please connect to the penetromter before performing this operation", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            _penetrometer.StopMoving()
        End If
    End Sub

    ''' <summary>
    ''' Starts a test every three seconds until pressed again.
    ''' </summary>
    Private Sub LoopButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LoopButton.Click
        If IsNothing(_penetrometer) Then
            MessageBox.Show("Please connect to the penetromter before performing this operation", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' Each press flips the timer, so one button both starts and stops the loop.
            loopTimer.Enabled = Not loopTimer.Enabled
        End If
    End Sub

#End Region

#Region "Check Calibration"

    ''' <summary>
    ''' Opens the multiplier and calibration date entry for the connected penetrometer.
    ''' </summary>
    Private Sub SetupButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SetupButton.Click
        If IsNothing(_penetrometer) Then
            MessageBox.Show("Please connect to the penetromter before performing this operation", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' The dialog is shown modally and disposed afterwards, because ShowDialog does not
            ' dispose the form when it closes.
            Dim frmConfirm As New EnterMultiplier
            frmConfirm.setPenetrometer(_penetrometer)
            frmConfirm.Center_Form()
            frmConfirm.ShowDialog()
            frmConfirm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' A hidden check button means the check was begun and is waiting for ZERO. The first press
    ''' arms CalibrateOffset, so the next raw reading is taken as zero, and turns the check button
    ''' into "End Calibration". Later presses only re-arm the zeroing, which captures a new zero
    ''' from the following reading.
    ''' </summary>
    Private Sub ZeroButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ZeroButton.Click
        If btnCheckCalibration.Visible = False Then
            lblPenReading.Visible = True
            lblReadingKgs.Visible = True

            _checkCalibrationState = enuCheckCalibration.CalibrateOffset

            btnCheckCalibration.Text = "End Calibration"
            btnCheckCalibration.Visible = True
            lblCalibrationText.Text = "Hang test weight from hook. Displayed value should be within +/- 10 grams of test weight."
            ' Recalibration is offered only for a password of 1419 or for the serial numbers
            ' listed; any other device can check its calibration but not change it.
            If getPassword() = 1419 Or _
                _penetrometer.SerialNumber >= 2000 Or _
                    _penetrometer.SerialNumber = 1208 Or _
                        _penetrometer.SerialNumber = 1209 Or _
                             _penetrometer.SerialNumber = 1245 Then
                btnRecalibrate.Visible = True
                ZeroButton.Visible = True
            End If

        Else
            _checkCalibrationState = enuCheckCalibration.CalibrateOffset
        End If
    End Sub
    ''' <summary>
    ''' The first press shows the setup instructions, hides itself and shows ZERO. After ZERO has
    ''' renamed it "End Calibration", the second press hides the calibration controls, stops
    ''' calibration on the device and returns the state to Idle.
    ''' </summary>
    Private Sub btnCheckCalibration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCheckCalibration.Click
        If IsNothing(_penetrometer) Then
            MessageBox.Show("Please connect to the penetrometer before performing this operation", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            If btnCheckCalibration.Text = "End Calibration" Then
                txtCalibrationValue.Visible = False
                lblCalibrationKgs.Visible = False
                btnRecalibrate.Text = "Recalibrate"
                btnRecalibrate.Visible = False
                lblCalibrationText.Text = ""
                _checkCalibrationState = enuCheckCalibration.Idle
                _penetrometer.StopCalibration()
                btnCheckCalibration.Text = "Check Calibration"
                ' After the check ends, the stored zero falls back to the device's own calibration
                ' offset.
                _checkCalibrationOffset = _penetrometer.CalibrationOffset
                lblPenReading.Visible = False
                lblReadingKgs.Visible = False
                ZeroButton.Visible = False
            Else
                lblCalibrationText.Text = "Remove tip and fit test weight hook, then press ZERO"
                btnCheckCalibration.Visible = False
                ZeroButton.Visible = True
                ' Checking the box raises CheckedChanged only if the value changes, so the
                ' explicit call below covers the case where it was already checked; both return at
                ' once unless a check is measuring.
                InvertLoadCellCheckBox.Checked = True
                UpdateLoadCellInvert()

            End If

        End If

    End Sub

#End Region

#Region "Raw Data"

    ''' <summary>
    ''' Runs for each raw reading. It updates the raw display, moves the calibration check forward,
    ''' fixes the display offset on the tenth reading, and shows the calibrated value in the chosen
    ''' unit.
    ''' </summary>
    Private Sub RawDataAvailable(ByVal sender As Object, ByVal args As EventArgs)
        Dim rawArgs As DataArgs = CType(args, DataArgs)
        _rawDataCount += 1

        ' Formatting to three decimals and parsing back rounds the value and drops trailing zeros,
        ' so 1.2304 shows as "1.23".
        txtRawData.Text = Double.Parse(Format(rawArgs.RawData, "0.000")).ToString

        Select Case _checkCalibrationState

            Case enuCheckCalibration.CalibrateOffset

                ' Zeroing takes exactly one sample: the first reading after ZERO becomes the
                ' offset, and the state moves straight on to measuring.
                _checkCalibrationOffset = rawArgs.RawData
                _checkCalibrationState = enuCheckCalibration.MeasureTestWeight
                _penReadingAverageIndex = 0

            Case enuCheckCalibration.MeasureTestWeight
                ' Each later reading refreshes the gram display from the new raw value.
                UpdateLoadCellInvert()

                _penReadingAverageIndex += 1

            Case enuCheckCalibration.Idle

        End Select

        ' Because the test is for exactly 10, the offset is chosen once from the checkbox, and
        ' later readings keep using that value.
        If (_rawDataCount = 10) Then ' Wait a couple seconds before showing the offset.

            If cbxUseDynamicOffsetCalculation.Checked Then
                _penetrometerOffset = _penetrometer.PenetrometerOffset
            Else
                _penetrometerOffset = _penetrometer.CalibrationOffset
            End If
        End If


        If txtRawData.Text <> String.Empty And txtCalibrationMultiplier.Text <> String.Empty Then

            ' The calibrated value is (raw − offset) × multiplier to three decimals; for example,
            ' raw 520, offset 500 and multiplier 0.004 give "0.080".
            Dim calibratedValue As String = Format$((Double.Parse(txtRawData.Text) - _penetrometerOffset) * _
                                                        Double.Parse(txtCalibrationMultiplier.Text), "0.000")

            ' Fixs glitch where values less than 4 bars sometimes shows a large value.
            If Double.Parse(calibratedValue) < -0.1 Then
                txtCalibratedValue.Text = Format$(0, "0.000")
            Else
                If kgRadioButton.Checked Then
                    txtCalibratedValue.Text = calibratedValue
                Else
                    ' The kilogram value is scaled by poundInKg, and the Double is turned into
                    ' text with default formatting rather than the three-decimal pattern.
                    txtCalibratedValue.Text = Double.Parse(calibratedValue) * poundInKg
                End If

            End If
        End If

        If Not IsNothing(rawArgs) Then
            rawArgs = Nothing
        End If

    End Sub


    ''' <summary>
    ''' Shows the calibration check's reading in grams from the latest raw value, in the direction
    ''' the Invert Load Cell box gives. It changes nothing unless a check is measuring.
    ''' </summary>
    Private Sub UpdateLoadCellInvert() Handles InvertLoadCellCheckBox.CheckedChanged
        ' Outside a measuring check there is no valid zero to compare against, so the display is
        ' left alone.
        If _checkCalibrationState <> enuCheckCalibration.MeasureTestWeight Then Return

        Dim displayValue As Double

        If InvertLoadCellCheckBox.Checked = True Then
            ' The inverted reading is zero minus raw; for example, offset 1000, raw 500 and
            ' multiplier 0.004 give 2 kg, shown as "2000".
            displayValue = (_checkCalibrationOffset - Double.Parse(txtRawData.Text)) * Double.Parse(txtCalibrationMultiplier.Text)
        Else
            displayValue = (Double.Parse(txtRawData.Text) - _checkCalibrationOffset) * Double.Parse(txtCalibrationMultiplier.Text)
        End If

        ' Kilograms are multiplied by 1000 and rounded to whole grams for the label.
        lblPenReading.Text = Format$(displayValue * 1000, "0")
    End Sub

#End Region

#Region "Validate User Input"

    ''' <summary>
    ''' The measuring speed is lowered to match the down speed when it is higher, for example 20
    ''' against 15 becomes 15. The function returns False only when a parse throws, so an empty box
    ''' on either side passes, and decimals such as "10.5" fail because the speeds are parsed as
    ''' integers.
    ''' </summary>
    Private Function txtMeasuringSpeed_Validate_Input() As Boolean

        Try
            ' Make sure that the Measuring Speed is less than the Down speed

            If txtMeasuringSpeed.Text <> "" And txtDownSpeed.Text <> "" Then

                If Int32.Parse(txtMeasuringSpeed.Text) > Int32.Parse(txtDownSpeed.Text) Then
                    txtMeasuringSpeed.Text = txtDownSpeed.Text
                End If
            End If

            Return True ' Everything executed correctly

        Catch ex As Exception
            MessageBox.Show("Please enter an number.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

        Return False

    End Function


    ''' <summary>
    ''' After the clamp, speeds below 8 are raised to 8, and an empty box takes the down speed; if
    ''' the down speed is also empty, the box stays empty.
    ''' </summary>
    Private Sub txtMeasuringSpeed_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMeasuringSpeed.Validating

        If txtMeasuringSpeed_Validate_Input() Then

            If txtMeasuringSpeed.Text <> "" Then
                If Int32.Parse(txtMeasuringSpeed.Text) < 8 Then
                    txtMeasuringSpeed.Text = 8
                End If
            Else
                txtMeasuringSpeed.Text = txtDownSpeed.Text
            End If


        Else
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Serves both the actuator test speed and the down speed boxes, but only the down speed's text
    ''' is checked, as a whole number from 8 to 25 inclusive. An empty box fails the parse and
    ''' cancels.
    ''' </summary>
    Private Sub txtAcutatorTestSpeed_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAcutatorTestSpeed.Validating, txtDownSpeed.Validating

        ' A parse failure in the shared check shows the number message and cancels before the
        ' range message can appear.
        If txtMeasuringSpeed_Validate_Input() Then
            ' Validate Down Speed 
            Try
                If Int32.Parse(txtDownSpeed.Text) > 25 OrElse _
                    Int32.Parse(txtDownSpeed.Text) < 8 Then
                    MessageBox.Show("Down Speed must be between 8mm/sec and 25mm/sec.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    e.Cancel = True
                End If
            Catch ex As Exception
                MessageBox.Show("Down Speed must be between 8mm/sec and 25mm/sec.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
            End Try

        Else
            e.Cancel = True
        End If

    End Sub


    ''' <summary>
    ''' Decimals are allowed from 1 to 25 inclusive, and a valid entry is rewritten to one decimal,
    ''' so "7" becomes "7.0" and "7.26" becomes "7.3".
    ''' </summary>
    Private Sub txtMeasurementDepth_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMeasurementDepth.Validating
        Dim controlValue As Double
        If Double.TryParse(txtMeasurementDepth.Text, controlValue) = True Then
            If controlValue > 25 Or controlValue < 1 Then
                MessageBox.Show("Measurement Depth must be between 1mm and 25mm.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
            Else
                txtMeasurementDepth.Text = Format$(controlValue, "0.0")
            End If
        Else
            MessageBox.Show("Measurement Depth must be between 1mm and 25mm.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
        End If
    End Sub

    Private Sub txtTriggerThreshold_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTriggerThreshold.Validating

        Try
            ' The threshold must be a whole number from 30 to 250 inclusive, so "50.5" is rejected
            ' along with non-numbers.
            If Int32.Parse(txtTriggerThreshold.Text) > 250 OrElse Int32.Parse(txtTriggerThreshold.Text) < 30 Then
                MessageBox.Show("Trigger threshold must be between 30g and 250g.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
            End If
        Catch ex As Exception
            MessageBox.Show("Trigger threshold must be between 30g and 250g.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
        End Try


    End Sub

    Private Sub txtReturnDistance_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtReturnDistance.Validating

        ' Unlike the other boxes, an empty return distance passes validation.
        If txtReturnDistance.Text <> "" Then

            Dim controlValue As Double

            If Double.TryParse(txtReturnDistance.Text, controlValue) = True Then

                ' From 3 to 50 inclusive is accepted and reformatted to one decimal; outside that
                ' range focus stays in the box.
                If controlValue < 3 Or controlValue > 50 Then
                    MessageBox.Show("Return distance must be between 3.0 and 50.0 mm.")
                    e.Cancel = True
                Else
                    txtReturnDistance.Text = Format$(controlValue, "0.0")
                End If

            Else
                MessageBox.Show("Return distance must be between 3.0 and 50.0 mm.")
                e.Cancel = True
            End If

        End If


    End Sub

    Private Sub txtUpSpeed_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtUpSpeed.Validating

        If txtUpSpeed.Text <> "" Then

            Dim controlValue As Double

            ' The up speed accepts decimals in 8–25, unlike the integer-only down speed, and is
            ' not reformatted.
            If Double.TryParse(txtUpSpeed.Text, controlValue) = True Then

                If controlValue < 8 Or controlValue > 25 Then
                    MessageBox.Show("Up Speed must be between 8 and 25 mm/sec.")
                    e.Cancel = True
                End If

            Else
                MessageBox.Show("Up Speed must be between 8 and 25 mm/sec.")
                e.Cancel = True
            End If

        End If


    End Sub

#End Region

#Region "Queue System for Packet Processing"

    Private Sub QueueCommandMessage(ByVal msg As CommandMessage)
        ' The lock is needed because CommandProcessor dequeues from this queue on another thread.
        SyncLock _commandMsgQueue.SyncRoot
            _commandMsgQueue.Enqueue(msg)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Polls the queue every 10 ms until _stopThreads is set and handles at most one message per
    ''' pass. Invoke is called outside the lock, so UI work such as a modal dialog does not block
    ''' producers from enqueuing.
    ''' </summary>
    Private Sub CommandProcessor()

        Dim msg As CommandMessage = Nothing

        While _stopThreads = False

            SyncLock _commandMsgQueue.SyncRoot
                If _commandMsgQueue.Count > 0 Then
                    msg = CType(_commandMsgQueue.Dequeue(), CommandMessage)
                End If

            End SyncLock

            If IsNothing(msg) = False Then

                ' Invoke waits until the UI thread has finished handling the message, so messages
                ' are processed one at a time in queue order.
                Me.Invoke(New DelegateProcessCommandMessages(AddressOf ProcessCommandMessages), New Object() {msg})
                ' Clearing the variable stops the next pass from running the same message again
                ' when the queue is empty.
                msg = Nothing

            End If

            ' CPU occasionly locks up
            Thread.Sleep(10)

        End While

    End Sub

    ''' <summary>
    ''' Only lost-device and settings-retrieved commands act here; the two invalid-value commands
    ''' reach empty cases.
    ''' </summary>
    Private Sub ProcessCommandMessages(ByVal msg As CommandMessage)

        Dim frmConfirm As EnterMultiplier

        Select Case msg.Command

            Case CommandMessage.enuCommands.CannotLocatePenetrometer

                MessageBox.Show("Cannot locate penetrometer.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The connection is closed only after the user has dismissed the error box.
                ClosePenetrometer()

            Case CommandMessage.enuCommands.PenetrometerCalibrationMultiplierInvalid

            Case CommandMessage.enuCommands.PenetrometerCalibrationDateInvalid

            Case CommandMessage.enuCommands.PenetrometerSettingsRetreived
                frmConfirm = New EnterMultiplier

                frmConfirm.setPenetrometer(_penetrometer)

                frmConfirm.Center_Form()

                ' A multiplier of 0 and a date of "Invalid Date" are the two failure signs; each
                ' failing combination opens the entry dialog with its own message, and only when
                ' both are valid is a plain confirmation shown.
                If _penetrometer.CalibrationMultiplier = 0 And _penetrometer.CalibrationDate = "Invalid Date" Then
                    frmConfirm.SetMessage("Multiplier and date is invalid.")
                    frmConfirm.ShowDialog()
                ElseIf _penetrometer.CalibrationMultiplier = 0 And _penetrometer.CalibrationDate <> "Invalid Date" Then
                    frmConfirm.SetMessage("Multiplier is invalid.")
                    frmConfirm.ShowDialog()
                ElseIf _penetrometer.CalibrationMultiplier <> 0 And _penetrometer.CalibrationDate = "Invalid Date" Then
                    frmConfirm.SetMessage("Calibration Date is invalid.")
                    frmConfirm.ShowDialog()
                Else
                    MessageBox.Show("Retrieved Penetrometer Settings.")
                End If
                ' The dialog is created for every retrieval, so it is disposed even when it was
                ' never shown.
                frmConfirm.Dispose()

        End Select

    End Sub

#End Region

#Region "Calibration"

    ''' <summary>
    ''' Turns an entered weight in grams into a new multiplier. Unless the password is 1419, the
    ''' weight must exceed 1500 g, the drop from the zero must lie between weight/6 and weight/3,
    ''' and raw must exceed 100. For example, 2000 g, zero 1000 and raw 500 give a drop of 500,
    ''' which lies in 333.3–666.7, so the multiplier is 2 / 500 = 0.004.
    ''' </summary>
    Private Function calibratePenetrometer() As Boolean

        If txtCalibrationValue.Text <> "" Then

            Dim controlValue As Double

            If Double.TryParse(txtCalibrationValue.Text, controlValue) = True Then

                ' The comparison is strict, so exactly 1500 is rejected.
                If password = 1419 Or controlValue > 1500 Then

                    '  If they zeroed the stand with no weight attached the calibration will be incorrect.
                    If password = 1419 Or _
                        ((_checkCalibrationOffset - Double.Parse(txtRawData.Text) >= controlValue / 6) And _
                            (_checkCalibrationOffset - Double.Parse(txtRawData.Text) <= controlValue / 3) And _
                                (Double.Parse(txtRawData.Text) > 100)) Then

                        Dim multiplier As Double
                        Dim calibratedWeight As Double
                        calibratedWeight = _checkCalibrationOffset - Double.Parse(txtRawData.Text)
                        ' The absolute value makes the multiplier positive whichever way the
                        ' reading moved, which matters when the password skips the range check.
                        calibratedWeight = Math.Abs(calibratedWeight)
                        multiplier = controlValue / 1000.0 / calibratedWeight

                        ' The multiplier is sent as text with exactly 8 decimals and a dot, so
                        ' 0.004 goes out as "0.00400000". Any finer precision is rounded away.
                        _penetrometer.Calibrate(multiplier.ToString("F8", Globalization.CultureInfo.InvariantCulture))
                        ' True tells btnRecalibrate_Click to leave entry mode; every failure path
                        ' returns False after showing its reason.
                        Return True
                    Else
                        MsgBox("*Make sure to zero stand with no weight attached." & vbNewLine & _
                                   "*Make sure to attach weight after zeroing." & vbNewLine & _
                                  "*If the above dosn't work contact Evtefen Electronics Ltd.", _
                                   MsgBoxStyle.Information, "Calibration Error")
                        Return False
                    End If
                Else

                    MsgBox("Enter a valid weight of at least 1500g eg: 2000", MsgBoxStyle.Information, "Weight invalid")
                    Return False

                End If

            Else

                ' Reached when the text does not parse as a number.
                MsgBox("Enter a valid weight between 1.5kg and 9kg with at least 3 decimal places eg: 2.000", MsgBoxStyle.Information, "Weight invalid")
                Return False

            End If

        Else

            MsgBox("Enter a weight", MsgBoxStyle.Information, "Weight invalid")
            Return False

        End If

    End Function


    ''' <summary>
    ''' The first press reveals the weight entry, and the second tries to calibrate. The controls
    ''' reset only on success, so after a failure the user can correct the weight and press again.
    ''' </summary>
    Private Sub btnRecalibrate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRecalibrate.Click

        If btnRecalibrate.Text = "Recalibrate" Then ' If first press of button

            txtCalibrationValue.Visible = True
            lblCalibrationKgs.Visible = True
            btnRecalibrate.Text = "Save Calibration"
            lblCalibrationText.Text = "Enter calibration weight. The weight must be over 1500g."

        Else 'If this is second press of button

            If calibratePenetrometer() = True Then

                btnRecalibrate.Text = "Recalibrate"
                txtCalibrationValue.Visible = False
                lblCalibrationKgs.Visible = False
                lblCalibrationText.Text = "Hang test weight from hook. Displayed value should be within +/- 10 grams of test weight."
            End If

        End If
    End Sub

#End Region

#Region "Output Format/ZigZag"
    ''' <summary>
    ''' Each non-empty choice is saved at once, and the group size and reset controls are shown only
    ''' for ZigZag.
    ''' </summary>
    Private Sub comboOutputFormat_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles comboOutputFormat.ValueChanged
        If comboOutputFormat.Text <> "" Then
            ConfigManager.Instance.OutputFormat = comboOutputFormat.Text
            ConfigManager.Instance.Save()

            If comboOutputFormat.Text = "ZigZag" Then
                NumericGroupSize.Visible = True
                lblGroupSize.Visible = True
                zigZagResetButton.Visible = True
            Else
                NumericGroupSize.Visible = False
                lblGroupSize.Visible = False
                zigZagResetButton.Visible = False
            End If
        End If

    End Sub

    Private Sub NumericGroupSize_ValueChanged(sender As Object, e As EventArgs) Handles NumericGroupSize.ValueChanged
        ' The control's Decimal value is converted to Int32 and saved on every change.
        ConfigManager.Instance.GroupSize = Convert.ToInt32(NumericGroupSize.Value)
        ConfigManager.Instance.Save()
    End Sub

    ''' <summary>
    ''' Enabling keeps the form on top and shows the link panel; disabling reverses both and
    ''' restarts the ZigZag count at zero.
    ''' </summary>
    Private Sub btnLinkEnable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLinkEnable.Click
        ' The output link works only while connected.
        If btnOpenPenetrometer.Text = "Disconnect" Then
            If btnLinkEnable.Text = "Enable" Then
                btnLinkEnable.Text = "Disable"
                Me.TopMost = True
                linkPanel.Visible = True
            Else
                btnLinkEnable.Text = "Enable"
                Me.TopMost = False
                linkPanel.Visible = False
                zigZagCount = 0
            End If
        Else
            MessageBox.Show("Connect to the Penetrometer before using this feature.", "Penetrometer not connected", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If

    End Sub
#End Region

#Region "Handle User Unit Selection"

    ''' <summary>
    ''' Both radio buttons call this, so one switch runs it twice, once for the button being cleared
    ''' and once for the one being set. Since each run reads only kgRadioButton, both runs give the
    ''' same unit and save it twice.
    ''' </summary>
    Private Sub handleUnitChange()

        If kgRadioButton.Checked Then
            lblReadingUnit.Text = "kg"
            lblCalibratedData.Text = "Calibrated Data (kg):"
            ' The reading label is reset to zero text so no value is shown in the old unit.
            lblReading.Text = "00.000"
            ConfigManager.Instance.Unit = "kg"
            ConfigManager.Instance.Save()
        Else
            lblReadingUnit.Text = "lbs"
            lblCalibratedData.Text = "Calibrated Data (lbs):"
            lblReading.Text = "00.000"
            ConfigManager.Instance.Unit = "lbs"
            ConfigManager.Instance.Save()
        End If

    End Sub


#End Region

#Region "Miscellaneous"

    Private Sub kgRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles kgRadioButton.CheckedChanged
        handleUnitChange()
    End Sub

    Private Sub lbsRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbsRadioButton.CheckedChanged
        handleUnitChange()
    End Sub

    Private Sub cboComPort_BeforeDropDown(sender As Object, e As CancelEventArgs) Handles cboComPort.BeforeDropDown
    End Sub

    Private Sub zigZagResetButton_Click(sender As Object, e As EventArgs) Handles zigZagResetButton.Click
        ' Lets the user restart the ZigZag grouping without disabling the link.
        zigZagCount = 0
    End Sub

#End Region

End Class
