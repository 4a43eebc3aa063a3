' Connects the form to a penetrometer and keeps its settings. On load it restores settings from
' ConfigManager, starts a background command-processor thread and a 3-second loop timer, and
' reconnects to the device when auto-connect is set. Device events arrive off the UI thread and
' are passed to the form with Invoke; error events first go through the thread pool. Connection
' changes enable or clear the device fields, and completed tests update the reading and the chart.
' When the form lacks focus and linking is on, each reading is typed into the focused window as
' synthesized keystrokes, laid out by the configured output format.
#Region " Imports "

Imports System.IO.Ports
Imports System.Threading
#End Region

Partial Public Class FormPenetrometer
    Inherits System.Windows.Forms.Form

#Region " Events "

    ''' <summary>
    ''' ClosePenetrometer also runs from the Closing handler further down. After a successful close
    ''' the field is Nothing, so the second call does nothing.
    ''' </summary>
    Private Sub FormPenetrometer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ClosePenetrometer()
        RaiseEvent OnPenetrometerClosed()
    End Sub

    ''' <summary>
    ''' Closing validates only the enabled fields, so the device fields, disabled and empty while
    ''' no device is connected, do not keep the window open.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return ValidateChildren(ValidationConstraints.Enabled)
    End Function

    ''' <summary>
    ''' Handler for loopTimer.Elapsed. A System.Timers.Timer with no synchronizing object raises
    ''' this on a thread-pool thread, so PerformTest is called off the UI thread every 3000 ms while
    ''' the timer runs.
    ''' </summary>
    Public Sub OnTimer(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        _penetrometer.PerformTest()
    End Sub

#End Region

#Region " Methods "
    Private Sub FormPenetrometer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only when the password set through setPassword matches this value do the loop, setup and
        ' load-cell inversion controls become visible.
        If Me.getPassword() = 1419 Then
            LoopButton.Visible = True
            SetupButton.Visible = True
            InvertLoadCellCheckBox.Visible = True
        End If
        Me.Text = Me.Text & " V" & Me.ProductVersion.Substring(0, Me.ProductVersion.Length - 2)

        ' Keeps a copy of every output format item. ConnectionStatusChanged may remove an item for
        ' older firmware and restores the list from this copy on disconnect.
        backup_output_format.Clear()
        For i As Integer = 0 To Me.comboOutputFormat.Items.Count - 1
            backup_output_format.Add(comboOutputFormat.Items(i))
        Next

        Me.UltraChart1.Axis.Y.Labels.ItemFormat = Infragistics.UltraChart.Shared.Styles.AxisItemLabelFormat.DataValue
        Me.UltraChart1.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:0.000>"
        ' The title is saved after the version is added, so ConnectionStatusChanged can put it
        ' back after adding or removing the calibration note.
        defaultWindowTitle = Me.Text


        Me.cboComPort.AutoEdit = False
        Me.cboComPort.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        If ConfigManager.Instance.Comport <> String.Empty Then
            Me.cboComPort.Value = ConfigManager.Instance.Comport
        End If
        Me.cbxUseDynamicOffsetCalculation.Checked = ConfigManager.Instance.UseDynamicOffsetCalibration
        Me.txtYieldPoint.Text = ConfigManager.Instance.YieldPoint.ToString
        Me.chkComportAutoConnect.Checked = ConfigManager.Instance.AutoReconnectToPenetrometer

        ' Offset 75 is the default, the same value the dynamic-offset checkbox restores when it is
        ' unchecked.
        If Me.txtOffset.Text = String.Empty Then
            Me.txtOffset.Text = "75"
        End If

        ' YieldPoint parses txtYieldPoint, which was filled from the config just above, so this
        ' writes back the same value when it is positive.
        If YieldPoint > 0 Then
            Me.txtYieldPoint.Text = YieldPoint.ToString
        End If

        'load units from config file
        If IsNothing(ConfigManager.Instance.Unit) OrElse ConfigManager.Instance.Unit.Equals("kg") Then
            kgRadioButton.Checked = True
        Else
            lbsRadioButton.Checked = True
        End If

        'This thread is used as a command processor, these commands are queued using the method: QueueCommandMessage
        _msgProcessorThreadResetEvent = New ManualResetEvent(True)
        ' CommandProcessor consumes messages queued through QueueCommandMessage, such as the
        ' settings-retrieved and cannot-locate commands from ConnectionStatusChanged. It is a
        ' background thread, so it does not keep the process alive.
        _msgProcessorThread = New Thread(AddressOf CommandProcessor)
        _msgProcessorThread.SetApartmentState(ApartmentState.MTA)
        _msgProcessorThread.IsBackground = True
        _msgProcessorThread.Priority = ThreadPriority.AboveNormal
        _msgProcessorThread.Start()

        'intialise Loop Timer
        loopTimer = New Timers.Timer(3000) 'Set up the timer for 3 seconds
        ' AutoReset makes the timer fire repeatedly rather than once. Creating it does not start
        ' it, so OnTimer runs only after the timer is enabled.
        loopTimer.AutoReset = True
        AddHandler loopTimer.Elapsed, AddressOf OnTimer

        ' Auto-connect needs both the checkbox and a selected port. The checkbox value comes from
        ' the config a few lines above.
        If (chkComportAutoConnect.Checked And Not IsNothing(cboComPort.Value)) Then
            CloseAndOpenPenetrometer()
        End If


    End Sub

    Private Sub Initialise()
        'Setup available Serial Ports
        Dim dt As New DataTable("ComPorts")
        dt.Columns.Add("Port Name")

        ' One SerialPort object is reused to probe every port name. Each probe opens the port and
        ' closes it again straight away.
        Dim port As New System.IO.Ports.SerialPort
        port.BaudRate = 9600
        ' Tries COM1 up to COM(HighestComPort). A port that opens and closes without error is
        ' listed, and ports that throw are left out of the list.
        For i As Short = 1 To HighestComPort
            Try
                port.PortName = "COM" & i.ToString
                If Not port.IsOpen Then
                    port.Open()
                    port.Close()
                    dt.Rows.Add(port.PortName)
                Else
                    dt.Rows.Add(port.PortName & " (in use)")
                End If
            Catch ex As Exception
            End Try
        Next
        ' The table has one "Port Name" column. The ComPort property later reads the port number
        ' back from the selected text.
        cboComPort.DataSource = dt
        If ConfigManager.Instance.Comport <> String.Empty Then
            cboComPort.Text = ConfigManager.Instance.Comport
        End If
        Me.NumericGroupSize.Value = ConfigManager.Instance.GroupSize
        ' The saved format is put in as SelectedText on the combo.
        Me.comboOutputFormat.SelectedText = ConfigManager.Instance.OutputFormat

    End Sub

    Public Sub setPassword(ByVal password As Long)
        Me.password = password
    End Sub

    Public Function getPassword() As Long
        Return password
    End Function

#Region " Penetrometer Events "

    Private WithEvents _penetrometer As Penetrometer
    ''' <summary>
    ''' btnUp does not check _penetrometer for Nothing, unlike the Perform Test button.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        _penetrometer.MoveUp()
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _penetrometer.StopMoving()
    End Sub

    Private Sub btnPerformTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPerformTest.Click
        ' _penetrometer is Nothing before a connection and after ClosePenetrometer, so the test is
        ' skipped then.
        If Not IsNothing(Me._penetrometer) Then
            Me._penetrometer.PerformTest()
        End If
    End Sub

    Private Sub _penetrometer_OnConnectionStatusChanged(ByVal sender As Object, ByVal e As ConnectionStatusEventArgs) Handles _penetrometer.OnConnectionStatusChanged
        Try
            ' The device raises this on its own thread. Invoke runs ConnectionStatusChanged on the
            ' UI thread and blocks the raising thread until it returns.
            Me.Invoke(New Penetrometer.PenetrometerEventArgsDelegate(AddressOf ConnectionStatusChanged), sender, e)
        Catch ex As Exception
            ' Dont crash the application when the penetrometer status changed event is raised after we have closed the form
        End Try

    End Sub

    Private Sub _penetrometer_OnRawDataAvailable(ByVal sender As Object, ByVal e As DataArgs) Handles _penetrometer.OnRawDataAvailable
        Try
            ' Marshals raw data to RawDataAvailable on the UI thread in the same blocking way as
            ' the status event.
            Me.Invoke(New Penetrometer.PenetrometerEventArgsDelegate(AddressOf RawDataAvailable), sender, e)
        Catch ex As Exception
            ' Dont crash the application when the penetrometer status changed event is raised after we have closed the form
        End Try

    End Sub

    Private Sub _penetrometer_OnTestCompleted(ByVal sender As Object, ByVal e As TestCompletedEventArgs) Handles _penetrometer.OnTestCompleted
        Try
            ' TestCompleted runs on the UI thread because it reads and writes controls and sends
            ' keystrokes.
            Me.Invoke(New Penetrometer.PenetrometerEventArgsDelegate(AddressOf TestCompleted), sender, e)

        Catch ex As Exception
            ' Dont crash the application when the penetrometer status changed event is raised after we have closed the form
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread queued by _penetrometer_OnError. The device thread has already
    ''' returned by then, so the blocking Invoke here cannot hold it up.
    ''' </summary>
    Private Sub OnErrorDelegate(ByVal state As Object)
        Try
            Me.Invoke(New Penetrometer.PenetrometerEventArgsDelegate(
                      AddressOf OnError), Nothing, state)
        Catch ex As Exception
            ' Dont crash the application when the penetrometer error event is raised after we have closed the form
        End Try
    End Sub

    Private Sub _penetrometer_OnError(ByVal sender As Object, ByVal e As ErrorEventArgs) Handles _penetrometer.OnError
        'recieved on its own thread. This is designed to prevent a deadlock if calling this
        'synchronously via SendMessage.
        System.Threading.ThreadPool.QueueUserWorkItem(New System.Threading.WaitCallback(AddressOf OnErrorDelegate), e)
    End Sub

    Private Sub OnError(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The boxed argument is always the ErrorEventArgs passed in as state by OnErrorDelegate.
        Dim args As ErrorEventArgs = e
        MessageBox.Show(args.ErrorMessage, "Hardware Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub ConnectionStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        txtConnectionStatus.Text = CType(e, ConnectionStatusEventArgs).ConnectionStatus.ToString
        Select Case CType(e, ConnectionStatusEventArgs).ConnectionStatus
            Case ConnectionStatusEventArgs.enuConnectionStatus.Connecting
                btnOpenPenetrometer.Text = "Connecting"
                btnOpenPenetrometer.Appearance.BackColor = Color.GreenYellow
                ' connectionState records the last status handled: 1 connecting, 2 connected, 3
                ' disconnected. The Connected case reads it to detect a fresh connection.
                connectionState = 1
            Case ConnectionStatusEventArgs.enuConnectionStatus.Connected
                btnOpenPenetrometer.Text = "Disconnect"
                btnOpenPenetrometer.Appearance.BackColor = Color.GreenYellow
                txtMeasurementDepth.Enabled = True
                txtTriggerThreshold.Enabled = True
                txtDownSpeed.Enabled = True


                ' VersionNumber is parsed as a Double on every connect, so a version string that
                ' does not parse throws here. The speed and return-distance fields stay disabled
                ' unless the firmware is newer than the constant.
                If Double.Parse(_penetrometer.VersionNumber) > Penetrometer.FIRMWARE_WITH_MEASUREMENT_SPEED Then ' Only Certain firmware revisions with support these settings.
                    txtMeasuringSpeed.Enabled = True
                    txtUpSpeed.Enabled = True
                    txtReturnDistance.Enabled = True
                End If

                If Double.Parse(_penetrometer.VersionNumber) < Penetrometer.FIRMWARE_WITH_DEPTH_VS_PRESSURE Then
                    'this hides the depth vs pressure option for the 2000 which it does not currently work for
                    For i As Integer = 0 To Me.comboOutputFormat.Items.Count - 1
                        If Me.comboOutputFormat.Items(i).DataValue = "Depth vs Pressure" Then
                            comboOutputFormat.Items.RemoveAt(i)
                        End If
                    Next

                End If
                txtCalibrationDate.Text = _penetrometer.CalibrationDate
                txtCalibrationMultiplier.Text = _penetrometer.CalibrationMultiplier
                txtSerialNumber.Text = _penetrometer.SerialNumber
                txtFirmwareVersion.Text = _penetrometer.VersionNumber
                txtTriggerThreshold.Text = _penetrometer.TriggerThreshold.ToString
                txtDownSpeed.Text = _penetrometer.DownSpeed.ToString
                txtUpSpeed.Text = _penetrometer.UpSpeed.ToString
                txtMeasuringSpeed.Text = _penetrometer.MeasuringSpeed.ToString
                'Convert to cm to display:
                txtReturnDistance.Text = Format(_penetrometer.ReturnDistance / 10, "0.0")
                txtMeasurementDepth.Text = Format(_penetrometer.MeasurementDepth / 10, "0.0")

                'if connecting from a disconnected state than pop the penetroemter setup form so the 
                'user can make changes if necessary
                If connectionState <> 2 Then
                    QueueCommandMessage(New CommandMessage(CommandMessage.enuCommands.PenetrometerSettingsRetreived))
                End If
                connectionState = 2

                ' These three serial numbers get a note about calibration in the title. Any other
                ' device restores the saved default title.
                If _penetrometer.SerialNumber = 1208 Or _penetrometer.SerialNumber = 1209 Or _penetrometer.SerialNumber = 1245 Then
                    Me.Text = Me.defaultWindowTitle + "                          " + "Calibration Supported on 1208, 1209, 1245 and 2000+"
                Else
                    Me.Text = Me.defaultWindowTitle
                End If
            Case ConnectionStatusEventArgs.enuConnectionStatus.Disconnected
                txtMeasurementDepth.Enabled = False
                txtTriggerThreshold.Enabled = False
                txtDownSpeed.Enabled = False
                txtMeasuringSpeed.Enabled = False
                txtUpSpeed.Enabled = False
                txtReturnDistance.Enabled = False
                txtSerialNumber.Text = ""
                txtFirmwareVersion.Text = ""
                txtCalibrationMultiplier.Text = ""
                txtCalibrationDate.Text = ""
                ' The button still reading "Connecting" means no Connected event came between the
                ' attempt and this disconnect, which is treated as failing to find the device.
                If btnOpenPenetrometer.Text = "Connecting" Then
                    'Timeout trying to find penetrometer
                    QueueCommandMessage(New CommandMessage(CommandMessage.enuCommands.CannotLocatePenetrometer))
                End If
                btnOpenPenetrometer.Text = "Connect"
                btnOpenPenetrometer.Appearance.BackColor = Color.White
                connectionState = 3
                ' Rebuilds the formats from the backup taken at load, which brings back an item
                ' removed for older firmware, and reselects the one saved in the config.
                comboOutputFormat.Items.Clear()
                For i As Integer = 0 To backup_output_format.Count - 1
                    comboOutputFormat.Items.Add(backup_output_format(i))
                    If ConfigManager.Instance.OutputFormat = backup_output_format(i).ToString Then
                        comboOutputFormat.SelectedIndex = i
                    End If
                Next
        End Select

    End Sub


#End Region

#Region "Keystroke to window"

    Private Sub PressKey(ByVal key As Keys, ByVal up As Boolean)
        Dim KEYEVENTF_EXTENDEDKEY As Integer = 1
        Dim KEYEVENTF_KEYUP As Integer = 2

        If up Then
            ' keybd_event sends a global keystroke to whatever window has focus, not to this form.
            ' Flag 1 marks an extended key, and adding flag 2 makes it a key release.
            keybd_event(CType(key, Byte), &H45, CType(KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, UInt32), 0)
        Else
            keybd_event(CType(key, Byte), &H45, CType(KEYEVENTF_EXTENDEDKEY, UInt32), 0)
        End If
    End Sub

    Private Sub pressAndReleaseKey(ByVal keys As Keys)
        PressKey(keys, False)
        PressKey(keys, True)
    End Sub

    ''' <summary>
    ''' KeysConverter turns a key name string into a Keys value. Any string it cannot convert gives
    ''' Keys.None instead of throwing.
    ''' </summary>
    Private Function GetKeyCode(ByVal S As String) As Keys
        Dim kc = New System.Windows.Forms.KeysConverter
        Try
            GetKeyCode = CType(kc.ConvertFromString(S), Keys)
        Catch
            GetKeyCode = System.Windows.Forms.Keys.None
        End Try
    End Function

    ''' <summary>
    ''' Minus, period and comma are mapped to their OEM keys directly. Every other character, passed
    ''' here as a one-character string, goes through GetKeyCode.
    ''' </summary>
    Private Sub typeString(ByVal text As String)
        For Each c As Char In text
            Select Case c
                Case "-"c
                    pressAndReleaseKey(Keys.OemMinus)
                Case "."c
                    pressAndReleaseKey(Keys.OemPeriod)
                Case ","c
                    pressAndReleaseKey(Keys.Oemcomma)
                Case Else
                    pressAndReleaseKey(GetKeyCode(c))
            End Select
        Next
    End Sub
#End Region

    Private Sub TestCompleted(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim args As TestCompletedEventArgs = e
            Dim newValue As Double

            ' In lbs mode both the reading and each sample in args.Data are multiplied by
            ' poundInKg. The array is changed in place, so the chart and the depth-vs-pressure
            ' output use the converted values.
            If kgRadioButton.Checked Then
                newValue = args.value
                lblReading.Text = Format(args.value, "00.000")
            Else
                newValue = args.value * poundInKg
                lblReading.Text = Format(newValue, "00.000")

                For i As Integer = 0 To args.Data.Length - 1
                    args.Data(i) = args.Data(i) * poundInKg
                Next
            End If


            Select Case args.TestType
                Case TestCompletedEventArgs.enuTestType.MaxPressure
                    txtTestType.Text = "Max Pressure"
                Case TestCompletedEventArgs.enuTestType.YieldPressure
                    txtTestType.Text = "Yield Pressure"
            End Select
            txtCalibrationOffset.Text = args.Offset
            txtYieldPoint.Text = args.YieldPoint
            _penetrometerOffset = args.Offset

            Console.WriteLine("A")
            For i As Integer = 0 To args.Data.Length - 1
                Console.WriteLine(args.Data(i))
            Next
            Console.WriteLine("A")
            ' Drops the first and last samples. If Data has 102 entries, destData gets 100, where
            ' destData(0) = Data(1) and destData(99) = Data(100).
            Dim destData(args.Data.Length - 3) As Double
            For i As Integer = 0 To args.Data.Length - 3
                destData(i) = args.Data(i + 1)
            Next

            txtSampleCount.Text = destData.Length
            ' Measurement depth in cm spread over the gaps between samples. A depth of 500 (50 cm)
            ' across 100 samples gives 50 / 99, about 0.505 cm per sample.
            Dim distancePerCount As Double = (args.MeasurementDepth / 10) / (destData.Length - 1)

            Me.UltraChart1.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.LineChart
            Me.UltraChart1.DataSource = destData
            ' The chart is rebound on every test with rows and columns swapped, so the single
            ' array is drawn as one line.
            Me.UltraChart1.Data.SwapRowsAndColumns = True
            Me.UltraChart1.DataBind()


            Me.UltraChart1.Axis.Y.Labels.ItemFormat = Infragistics.UltraChart.Shared.Styles.AxisItemLabelFormat.DataValue
            Me.UltraChart1.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:0.000>"
            Me.UltraChart1.Tooltips.Format = Infragistics.UltraChart.Shared.Styles.TooltipStyle.Custom
            Me.UltraChart1.Tooltips.FormatString = "<DATA_VALUE:0.000>"

            Console.WriteLine(args.Data.Length)
            Console.WriteLine(ConfigManager.Instance.OutputFormat)
            Console.WriteLine("Focus: " + ContainsFocus.ToString())
            ' The chart and fields are updated before this check, so a zero reading still shows
            ' but is never typed out.
            If newValue = 0 Then Return 'Return if there is no data to enter
            ' Keystrokes go out only while another window has focus and the link button reads
            ' "Disable", which is its label while linking is on. Otherwise the keys would land in
            ' this form.
            If Not Me.ContainsFocus AndAlso btnLinkEnable.Text = "Disable" Then
                Dim outputFormat As String = ConfigManager.Instance.OutputFormat
                ' F3 always writes three decimals, for example 12.5 becomes "12.500", and each
                ' character is typed as a key press.
                Dim newValueStr As String = newValue.ToString("F3")

                Console.WriteLine(outputFormat)

                Select Case outputFormat
                    ' Moves up, deletes the cell content, types the value and presses Return, so
                    ' each reading overwrites the cell it replaces.
                    Case "Same Position"
                        pressAndReleaseKey(Keys.Up)
                        pressAndReleaseKey(Keys.Delete)
                        typeString(newValueStr)
                        pressAndReleaseKey(Keys.Return)
                    Case "Up"
                        typeString(newValueStr)
                        pressAndReleaseKey(Keys.Up)
                    Case "Down"
                        typeString(newValueStr)
                        pressAndReleaseKey(Keys.Return)
                    Case "Left"
                        typeString(newValueStr)
                        pressAndReleaseKey(Keys.Left)
                    Case "Right"
                        typeString(newValueStr)
                        pressAndReleaseKey(Keys.Right)
                    Case "ZigZag"
                        typeString(newValueStr)
                        ' A change in GroupSize restarts the count, so a new group size begins a
                        ' fresh row.
                        If currentZigZagIntervalCount <> ConfigManager.Instance.GroupSize Then
                            zigZagCount = 0
                            currentZigZagIntervalCount = ConfigManager.Instance.GroupSize
                        End If
                        ' With GroupSize 3, the first two readings are followed by Tab (count 1,
                        ' then 2). For the third, 3 > 3 is false, so Return is sent and the count
                        ' resets.
                        If ConfigManager.Instance.GroupSize > zigZagCount + 1 Then
                            pressAndReleaseKey(Keys.Tab)
                            zigZagCount += 1
                        Else
                            pressAndReleaseKey(Keys.Return)
                            zigZagCount = 0
                        End If

                    Case "Depth vs Pressure"
                        Console.WriteLine("Depth:  " + args.MeasurementDepth.ToString())
                        Console.WriteLine("Depth per Count: " + distancePerCount.ToString())
                        ' Types one row per sample: depth, Tab, pressure, Return. The first depth
                        ' is 0 and the last is the full depth in cm.
                        For i As Integer = 0 To destData.Length - 1
                            Dim depth As Double = distancePerCount * i
                            Dim depthStr As String = depth.ToString("F3")
                            Dim pressureStr As String = destData(i).ToString("F3")
                            typeString(depthStr)
                            pressAndReleaseKey(Keys.Tab)
                            typeString(pressureStr)
                            pressAndReleaseKey(Keys.Return)
                        Next
                End Select

            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message)
            ' Dont crash the application when the penetrometer status changed event is raised after we have closed the form
        End Try
    End Sub

#Region " Properties "
    Public Property YieldPoint() As Double
        Get
            ' Throws FormatException when the text is not a number. Load and btnCancel_Click both
            ' depend on reading this text as a number.
            Return Double.Parse(Me.txtYieldPoint.Text)
        End Get
        Set(ByVal value As Double)
            Me.txtYieldPoint.Text = value.ToString
        End Set
    End Property

    Public Property ComPort() As Integer
        Get
            ' The port number is taken from the selected port's name, as ports that fail to open
            ' are left out of the list. The setter treats 0 as 1.
            Return CInt(Val(Mid(Me.cboComPort.Text, 4)))
        End Get
        Set(ByVal value As Integer)
            If value = 0 Then
                value = 1
            End If
            Me.cboComPort.Value = "COM" & value
        End Set
    End Property

    Public Property CalibrationMultiplier() As Decimal
        Get
            ' The text is parsed as a Double and then widened to the property's Decimal type.
            Return Double.Parse(Me.txtCalibrationMultiplier.Text)
        End Get
        Set(ByVal value As Decimal)
            Me.txtCalibrationMultiplier.Text = value.ToString
        End Set
    End Property

    Public Property CalibrationOffset() As Integer
        Get
            ' Integer.Parse throws on an empty or non-integer offset.
            Return Integer.Parse(Me.txtOffset.Text)
        End Get
        Set(ByVal value As Integer)
            Me.txtOffset.Text = value.ToString
        End Set
    End Property

    Public Property DynamicOffsetCalculation() As Boolean
        Get
            Return Me.cbxUseDynamicOffsetCalculation.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.cbxUseDynamicOffsetCalculation.Checked = value
        End Set
    End Property
#End Region

#End Region




    ''' <summary>
    ''' Runs together with FormClosing on close; see the note there on the repeated
    ''' ClosePenetrometer call.
    ''' </summary>
    Private Sub FormPenetrometer_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ClosePenetrometer()
    End Sub

    Private Sub cbxUseDynamicOffsetCalculation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxUseDynamicOffsetCalculation.CheckedChanged
        ' With dynamic offset on, the offset box is disabled. Turning it off re-enables the box
        ' and resets it to the default 75.
        If Me.cbxUseDynamicOffsetCalculation.Checked Then
            Me.txtOffset.Enabled = False
        Else
            Me.txtOffset.Enabled = True
            Me.txtOffset.Text = "75"
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.DialogResult = DialogResult.OK
        ' Saves My.Settings only; the ConfigManager values are saved only by the Cancel button
        ' handler.
        My.Settings.Save()
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            ' The device is closed before the settings are read, and a FormatException below still
            ' leaves it closed.
            ClosePenetrometer()

            ConfigManager.Instance.AutoReconnectToPenetrometer = Me.chkComportAutoConnect.Checked
            ' Each ConfigManager value is assigned in order, so any set before the yield-point
            ' parse fails keep their new value in memory without being saved.
            ConfigManager.Instance.Comport = cboComPort.Value
            ConfigManager.Instance.UseDynamicOffsetCalibration = Me.cbxUseDynamicOffsetCalculation.Checked
            ConfigManager.Instance.YieldPoint = Double.Parse(Me.txtYieldPoint.Text)
            ConfigManager.Instance.Save()
            ' _stopThreads asks CommandProcessor to finish. WaitOne returns at once while the
            ' event, created signalled, is still set, and waits up to one second only if it has
            ' been reset.
            _stopThreads = True
            If Not _msgProcessorThreadResetEvent.SafeWaitHandle.IsClosed Then
                _msgProcessorThreadResetEvent.WaitOne(1000, False)

                _msgProcessorThreadResetEvent.Close()
                _msgProcessorThreadResetEvent = Nothing
            End If
            ' If the processor thread is still running after the wait, it is aborted so the form
            ' can close.
            If _msgProcessorThread.ThreadState = System.Threading.ThreadState.Running Then
                _msgProcessorThread.Abort()
            End If
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As FormatException
            ' A yield point that is not a number keeps the window open before the settings are saved.
            MessageBox.Show("Please enter an number.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ClosePenetrometer()
        If Not IsNothing(Me._penetrometer) Then
            ' The field is cleared only when the device was open. A non-null but closed instance
            ' stays assigned.
            If Me._penetrometer.IsOpen = True Then
                Me._penetrometer.Close()
                Me._penetrometer = Nothing
            End If
        End If
    End Sub

End Class
