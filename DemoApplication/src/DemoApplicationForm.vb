' A Windows Forms front end that drives a penetrometer through the port named in a text box.
' Buttons open or close the device, start a test, and jog it up or down while a mouse button is
' held. The device raises connection, raw-data, test-completed and error events. The connection,
' raw-data and test handlers check InvokeRequired and re-invoke themselves on the control's thread
' before touching text boxes. Test and move commands are sent only while IsOpen is true, and the
' open button's caption follows that state.
Imports Evtefen.Penetrometer

Public Class DemoApplicationForm
    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind to this one instance, which every handler and
    ''' button shares.
    ''' </summary>
    Private WithEvents _penetrometer As New Penetrometer
    ''' <summary>
    ''' Kept as a field so repeated clicks show the same window until it is disposed.
    ''' </summary>
    Private _penConfig As New FormPenetrometer

    ''' <summary>
    ''' These delegates match the handler signatures so Invoke can call the same handler back on the
    ''' UI thread.
    ''' </summary>
    Private Delegate Sub OnConnectionStatusChangedDelegate(ByVal sender As Object, ByVal e As ConnectionStatusEventArgs)
    Private Delegate Sub OnTestCompletedDelegate(ByVal sender As Object, ByVal e As TestCompletedEventArgs)
    Private Delegate Sub OnRawDataAvailableDelegate(ByVal sender As Object, ByVal e As DataArgs)

    Private Sub btnUp_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)


    End Sub

    Private Sub ShowConfigButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowConfigButton.Click
        ' A modeless form that the user closed is disposed and cannot be shown again, so a new one
        ' replaces it.
        If _penConfig.IsDisposed Then
            _penConfig = New FormPenetrometer

        End If
        _penConfig.Show()

    End Sub

    Private Sub TestButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestButton.Click
        If (_penetrometer.IsOpen) Then
            _penetrometer.PerformTest()
        End If
    End Sub

    Private Sub UpButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UpButton.MouseDown
        If (_penetrometer.IsOpen) Then
            _penetrometer.MoveUp()
        End If
    End Sub

    Private Sub UpButton_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles UpButton.MouseUp
        ' StopMoving is sent on every release without checking IsOpen, unlike the MouseDown
        ' handlers.
        _penetrometer.StopMoving()
    End Sub

    Private Sub DownButton_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DownButton.MouseDown
        If (_penetrometer.IsOpen) Then
            _penetrometer.MoveDown()
        End If
    End Sub

    Private Sub DownButton_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DownButton.MouseUp
        _penetrometer.StopMoving()
    End Sub

    ''' <summary>
    ''' Used by both the open button and the disconnect branch of the status handler. It does
    ''' nothing when the port is already closed.
    ''' </summary>
    Private Sub ClosePenetrometer()
        If (_penetrometer.IsOpen) Then
            _penetrometer.Close()

            OpenPenetrometerButton.Text = "Open Penetrometer"
            StatusTextBox.Text = "Disconnected"
        End If
    End Sub

    Private Sub Penetrometer_OnConnectionStatusChanged(ByVal sender As Object, ByVal e As ConnectionStatusEventArgs) Handles _penetrometer.OnConnectionStatusChanged
        If StatusTextBox.InvokeRequired Then
            ' Re-enters this handler on the UI thread with the same arguments, where the Else
            ' branch then runs.
            StatusTextBox.Invoke(New OnConnectionStatusChangedDelegate(AddressOf Penetrometer_OnConnectionStatusChanged), sender, e)
        Else

            If (e.ConnectionStatus = ConnectionStatusEventArgs.enuConnectionStatus.Connected) Then
                StatusTextBox.Text = "Connected"
                ' Device settings are read only once Connected is reported, and are converted
                ' implicitly to text.
                ActuatorSpeedTextBox.Text = _penetrometer.DownSpeed
                CalibrationDateTextBox.Text = _penetrometer.CalibrationDate
                CalibrationMultiplierTextBox.Text = _penetrometer.CalibrationMultiplier
                TriggerThresholdTextBox.Text = _penetrometer.TriggerThreshold
            ElseIf (e.ConnectionStatus = ConnectionStatusEventArgs.enuConnectionStatus.Connecting) Then
                StatusTextBox.Text = "Connecting"
            Else
                StatusTextBox.Text = "Disconnected"
                ' Any status other than Connected or Connecting is treated as a lost connection, so the
                ' port is closed and the button text is reset.
                ClosePenetrometer()
            End If

        End If

    End Sub

    Private Sub penetrometer_OnError(ByVal sender As Object, ByVal e As Evtefen.Penetrometer.ErrorEventArgs) Handles _penetrometer.OnError
        MsgBox(e.ErrorMessage)
    End Sub

    Private Sub Penetrometer_OnRawDataAvailable(ByVal sender As Object, ByVal e As DataArgs) Handles _penetrometer.OnRawDataAvailable
        If RawDataTextBox.InvokeRequired Then
            RawDataTextBox.Invoke(New OnRawDataAvailableDelegate(AddressOf Penetrometer_OnRawDataAvailable), sender, e)

        Else
            RawDataTextBox.Text = e.RawData

        End If


    End Sub

    Private Sub Penetrometer_OnTestCompleted(ByVal sender As Object, ByVal e As TestCompletedEventArgs) Handles _penetrometer.OnTestCompleted
        If TestTypeTextBox.InvokeRequired Then
            TestTypeTextBox.Invoke(New OnTestCompletedDelegate(AddressOf Penetrometer_OnTestCompleted), sender, e)

        Else
            ' Any test type other than MaxPressure is displayed as Yield Pressure.
            If (e.TestType = TestCompletedEventArgs.enuTestType.MaxPressure) Then
                TestTypeTextBox.Text = "Max Pressure"
            Else
                TestTypeTextBox.Text = "Yield Pressure"
            End If

            YieldPointTextBox.Text = e.YieldPoint
            ResultTextBox.Text = e.Value
            SampleCountTextBox.Text = e.SampleSize
            OffsetTextBox.Text = e.Offset

        End If
    End Sub

    Private Sub OpenPenetrometerButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenPenetrometerButton.Click
        If (_penetrometer.IsOpen) Then
            ClosePenetrometer()
        Else
            ' Open gets the port name exactly as typed. Success is judged afterwards by IsOpen,
            ' not by a return value.
            _penetrometer.Open(COMPortTextBox.Text)

            If (Not _penetrometer.IsOpen) Then
                MsgBox("Penetrometer did not initialise, please check comport is valid.", MsgBoxStyle.OkOnly, "Error")
            Else
                ' The caption flips only on success, so a failed open leaves the button offering
                ' Open again.
                OpenPenetrometerButton.Text = "Close Penetrometer"
            End If
        End If
    End Sub
End Class
