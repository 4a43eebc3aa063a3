Imports SerialEvents

Public Class FormPenetrometerTests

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
                Using boxes As New MessageBoxes, form As New FormPenetrometer
                    SerialEventRaiser.Start(form)
                    form.Show()
                    Assert.Contains("COM7", CType(ControlOf(form, "cboComPort"), ComboBox).Items.Cast(Of Object).Select(Function(port) port.ToString()))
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

End Class
