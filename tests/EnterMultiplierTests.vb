Public Class EnterMultiplierTests

    <Fact>
    Public Sub SaveSendsTheMultiplierAndDateAndReadsThemBack()
        Using device As New DeviceRig("COM25"), penetrometer As New Penetrometer, dialog As New EnterMultiplier
            Dim connections As Integer
            AddHandler penetrometer.OnConnectionStatusChanged, Sub(sender, e) connections += If(e.ConnectionStatus = ConnectionStatusEventArgs.enuConnectionStatus.Connected, 1, 0)
            SerialEventRaiser.Start(penetrometer)
            penetrometer.Open(device.Port)
            Assert.True(WaitFor(Function() connections = 1))
            dialog.setPenetrometer(penetrometer)
            dialog.Show()
            ControlOf(dialog, "calibrationMultiplierMaskedTextBox").Text = "0.00450000"
            ControlOf(dialog, "dateMaskedTextBox").Text = "01/06/25"
            Click(dialog, "saveButton")
            Assert.True(dialog.IsDisposed)
            Assert.True(WaitFor(Function() connections = 2))
            Assert.Equal({"0.00450000", "01/06/25"}, {penetrometer.CalibrationMultiplier, penetrometer.CalibrationDate})
        End Using
    End Sub

    <Fact>
    Public Sub SaveChecksTheMultiplierAndDateAndCancelCloses()
        Using boxes As New MessageBoxes, dialog As New EnterMultiplier
            dialog.Show()
            Dim save = Function(multiplier As String, calibrationDate As String) As String
                           boxes.Texts.Clear()
                           ControlOf(dialog, "calibrationMultiplierMaskedTextBox").Text = multiplier
                           ControlOf(dialog, "dateMaskedTextBox").Text = calibrationDate
                           Click(dialog, "saveButton")
                           Return boxes.Texts.Single()
                       End Function
            Assert.Equal("Check calibration multiplier is complete.", save("0.0045", "01/06/25"))
            Assert.Equal("Check calibration and date fields are complete.", save("0.00450000", "01/06"))
            Assert.Equal("Multiplier must start with 0.00", save("0.01450000", "01/06/25"))
            Assert.Equal("Date is invalid", save("0.00450000", "31/02/25"))
            Assert.Equal("Date is out of valid range", save("0.00450000", "30/05/90"))
            Assert.Equal("Date is out of valid range", save("0.00450000", "01/01/49"))
            Click(dialog, "cancelButton")
            Assert.True(dialog.IsDisposed)
        End Using
    End Sub

End Class
