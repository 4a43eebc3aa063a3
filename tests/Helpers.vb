' Test helpers: the device stand-in on a socat pair, waiting while windows run, message boxes
' closed with their text kept, and reaching the forms' private members.

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Helpers

    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        While Not condition() AndAlso Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return condition()
    End Function

    Public Function GetField(target As Object, name As String) As Object
        Dim type As Type = target.GetType()
        While type.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public) Is Nothing
            type = type.BaseType
        End While
        Return type.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target)
    End Function

    ''' <summary>The settings as a new run of the program reads them from the settings file.</summary>
    Public Function SettingsInANewRun() As ConfigManager
        Return CType(Activator.CreateInstance(GetType(ConfigManager), True), ConfigManager)
    End Function

    Public Function Values(form As Control, ParamArray names As String()) As String()
        Return names.Select(Function(name) ControlOf(form, name).Text).ToArray()
    End Function

    ''' <summary>Puts the shared settings back to their defaults.</summary>
    Public Sub ResetSettings()
        Dim config As ConfigManager = ConfigManager.Instance
        config.Comport = ""
        config.YieldPoint = 0.6
        config.UseDynamicOffsetCalibration = True
        config.AutoReconnectToPenetrometer = False
        config.OutputFormat = "Down"
        config.GroupSize = 2
        config.Unit = "kg"
    End Sub

    Public Function ControlOf(form As Control, name As String) As Control
        Return form.Controls.Find(name, True).Single()
    End Function

    Public Sub Click(form As Control, name As String)
        CallPrivate(ControlOf(form, name), "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Presses the named button with the mouse (down), or releases it (up).</summary>
    Public Sub Mouse(form As Control, name As String, down As Boolean)
        CallPrivate(ControlOf(form, name), If(down, "OnMouseDown", "OnMouseUp"), New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    Public Function CallPrivate(target As Object, name As String, ParamArray args As Object()) As Object
        Dim type As Type = target.GetType()
        While type.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic) Is Nothing
            type = type.BaseType
        End While
        Return type.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Function

End Module

''' <summary>
''' The device stand-in on one end of a socat pair whose other end is the link Port in the
''' working folder; a test weight hung through the folder's "weight" file goes with it.
''' </summary>
Public Class DeviceRig
    Implements IDisposable

    Public ReadOnly Port As String
    Private ReadOnly _processes As New List(Of Process)

    Public Sub New(port As String, ParamArray options As String())
        Me.Port = port
        File.Delete(port)
        _processes.Add(Process.Start("socat", $"pty,raw,echo=0,link={port} pty,raw,echo=0,link={port}.device"))
        Assert.True(WaitFor(Function() File.Exists(port & ".device"), 5))
        Dim device As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Device.exe")
        _processes.Add(Process.Start(New ProcessStartInfo("mono", $"""{device}"" {port}.device {String.Join(" ", options)}") With {.UseShellExecute = False, .RedirectStandardOutput = True}))
        AddHandler _processes(1).OutputDataReceived, Sub(sender, e)
                                                        SyncLock _printed
                                                            _printed.Append(e.Data & vbLf)
                                                        End SyncLock
                                                    End Sub
        _processes(1).BeginOutputReadLine()
        Threading.Thread.Sleep(700)
    End Sub

    ''' <summary>What the device has printed so far.</summary>
    Public Function Output() As String
        SyncLock _printed
            Return _printed.ToString()
        End SyncLock
    End Function
    Private ReadOnly _printed As New Text.StringBuilder

    ''' <summary>Stops the device; its port stays, silent.</summary>
    Public Sub StopDevice()
        _processes(1).Kill()
        _processes(1).WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each process As Process In _processes.Where(Function(p) Not p.HasExited).Reverse()
            process.Kill()
            process.WaitForExit()
        Next
        File.Delete(Port)
        File.Delete(Port & ".device")
        File.Delete("weight")
    End Sub
End Class

''' <summary>
''' While it lives, closes each message box that the calling thread shows and keeps its text;
''' other modal dialogs go to OnDialog, which closes them unless set.
''' </summary>
Public Class MessageBoxes
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Public OnDialog As Action(Of Form) = Sub(dialog) dialog.Close()
    Private ReadOnly _timer As New Timer With {.Interval = 50}

    Public Sub New()
        AddHandler _timer.Tick, AddressOf CloseDialogs
        _timer.Start()
    End Sub

    Private Sub CloseDialogs(sender As Object, e As EventArgs)
        _timer.Stop()
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToArray()
            Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            If text Is Nothing Then
                OnDialog(dialog)
            Else
                Texts.Add(CStr(text.GetValue(dialog)))
                dialog.Invoke(New MethodInvoker(AddressOf dialog.Close))
            End If
        Next
        _timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class
