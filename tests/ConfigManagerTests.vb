''' <summary>
''' Checks that settings start at fixed defaults when no settings file exists, that saved values
''' come back in a freshly loaded instance, and that a file cut short gives the defaults again. Each
''' test deletes the file it wrote, so later runs begin from the defaults.
''' </summary>
Public Class ConfigManagerTests

    ''' <summary>
    ''' Gives every assertion the same order: port, yield point, dynamic offset, auto reconnect,
    ''' output format, group size, unit.
    ''' </summary>
    Private Shared Function Values(config As ConfigManager) As Object()
        Return {config.Comport, config.YieldPoint, config.UseDynamicOffsetCalibration, config.AutoReconnectToPenetrometer, config.OutputFormat, config.GroupSize, config.Unit}
    End Function

    <Fact>
    Public Sub DefaultsOnFirstUseAndSavedValuesReadBackInANewRun()
        File.Delete(CStr(GetField(SettingsInANewRun(), "ConfigPath")))
        Dim config As ConfigManager = SettingsInANewRun()
        Assert.Equal({"", 0.6, True, False, "Down", 2, "kg"}, Values(config))

        config.Comport = "COM5"
        config.YieldPoint = 1.5
        config.UseDynamicOffsetCalibration = False
        config.AutoReconnectToPenetrometer = True
        config.OutputFormat = "ZigZag"
        config.GroupSize = 4
        config.Unit = "lbs"
        config.Save()

        Assert.Equal({"COM5", 1.5, False, True, "ZigZag", 4, "lbs"}, Values(SettingsInANewRun()))
        File.Delete(CStr(GetField(config, "ConfigPath")))
    End Sub

    <Fact>
    Public Sub ADamagedSettingsFileGivesTheDefaults()
        Dim path As String = CStr(GetField(SettingsInANewRun(), "ConfigPath"))
        File.WriteAllText(path, "<DocumentElement><ConfigTable><Comport>COM9</Comport>")
        Assert.Equal({"", 0.6, True, False, "Down", 2, "kg"}, Values(SettingsInANewRun()))
        File.Delete(path)
    End Sub

End Class
