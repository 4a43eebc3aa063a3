Imports DemoApplication

Public Class DemoApplicationTests

    <Fact>
    Public Sub MainWindowOpens()
        Using form As New DemoApplicationForm
            form.Show()
            Assert.True(WaitFor(Function() form.Visible))
            Assert.Equal("Open Penetrometer", ControlOf(form, "OpenPenetrometerButton").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ShowConfigurationOpensTheConfigurationWindowAgainAfterItWasClosed()
        Using form As New DemoApplicationForm
            form.Show()
            Dim showConfiguration As Button = CType(ControlOf(form, "ShowConfigButton"), Button)
            showConfiguration.PerformClick()
            Dim first As FormPenetrometer = CType(GetField(form, "_penConfig"), FormPenetrometer)
            Assert.True(WaitFor(Function() first.Visible))
            first.Close()
            Assert.True(WaitFor(Function() first.IsDisposed))

            showConfiguration.PerformClick()
            Dim second As FormPenetrometer = CType(GetField(form, "_penConfig"), FormPenetrometer)
            Assert.True(WaitFor(Function() second.Visible))
            second.Dispose()
        End Using
    End Sub

End Class
