''' <summary>
''' Drives the multiplier entry dialog. With a rig connected, it saves a multiplier and date under
''' two cultures and checks that the penetrometer reports them back. Without a device, it checks
''' each rejection message and that Cancel disposes the dialog. Message boxes are captured rather
''' than shown, so the tests read their texts.
''' </summary>
Public Class EnterMultiplierTests

    <Fact>
    Public Sub SaveSendsTheMultiplierAndDateAndReadsThemBack()
        Using device As New DeviceRig("COM25"), penetrometer As New Penetrometer, boxes As New MessageBoxes
            Dim connections As Integer
            ' Counts only Connected notices. Each save from the dialog must bring exactly one new
            ' connection, and the loop waits for that before reading the values back.
            AddHandler penetrometer.OnConnectionStatusChanged, Sub(sender, e) connections += If(e.ConnectionStatus = ConnectionStatusEventArgs.enuConnectionStatus.Connected, 1, 0)
            SerialEventRaiser.Start(penetrometer)
            penetrometer.Open(device.Port)
            Assert.True(WaitFor(Function() connections = 1))
            ' The masks show the culture's separators; the device is sent a dot and slashes.
            Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            ' The culture belongs to the test thread, so it is restored in Finally to keep it from
            ' leaking into later tests.
            Try
                For Each entry As String() In {New String() {"en-NZ", "0.00450000", "01/06/25"}, New String() {"de-DE", "0,00350000", "02.07.25"}}
                    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(entry(0))
                    Dim expected As Integer = connections + 1
                    Using dialog As New EnterMultiplier
                        dialog.setPenetrometer(penetrometer)
                        dialog.Show()
                        ControlOf(dialog, "calibrationMultiplierMaskedTextBox").Text = entry(1)
                        ControlOf(dialog, "dateMaskedTextBox").Text = entry(2)
                        Click(dialog, "saveButton")
                        Assert.Empty(boxes.Texts)
                        Assert.True(dialog.IsDisposed)
                    End Using
                    Assert.True(WaitFor(Function() connections = expected))
                    ' Worked example: under de-DE the masks hold 0,00350000 and 02.07.25, and the
                    ' penetrometer must report 0.00350000 and 02/07/25.
                    Assert.Equal({entry(1).Replace(",", "."), entry(2).Replace(".", "/")}, {penetrometer.CalibrationMultiplier, penetrometer.CalibrationDate})
                Next
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SaveChecksTheMultiplierAndDateAndCancelCloses()
        Using boxes As New MessageBoxes, dialog As New EnterMultiplier
            dialog.Show()
            ' Each call clears the captured boxes and returns the single box the save raised, so a
            ' save that raises no box or two boxes fails the test.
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
