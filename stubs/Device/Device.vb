' Stand-in for the penetrometer: a console program on one end of a pseudo serial port pair
' (socat) that answers the line protocol the library speaks, from its own state.
'   Device.exe <port> [--firmware 2.60] [--serial 2001] [--multiplier 0.00400000]
'              [--date 15/03/24] [--firmness 5] [--zero 5000]
' Reads (v s m d t f ad au al j) answer "<cmd>,<value>"; writes (F T AD AU AL J M D) store their
' value for the next read. While idle it sends "0,<raw>" every 100 ms, raw being its zero less
' the test weight's counts. "go" streams "1,<raw>" lines of a load that rises to the firmness
' (kg) over 60% of the measuring depth, then falls to 60% of it. A file named "weight" in its
' working folder, holding grams, hangs that test weight on the load cell; deleting it removes it.
' A file named "error" there is sent as an "E,<its text>" error line, then deleted.

Module Device

    Private ReadOnly Settings As New Dictionary(Of String, String) From {
        {"v", "2.60"}, {"s", "2001"}, {"m", "0.00400000"}, {"d", "15/03/24"}, {"t", "50"},
        {"f", "100"}, {"ad", "15"}, {"au", "20"}, {"al", "10"}, {"j", "100"},
        {"firmness", "5"}, {"zero", "5000"}}
    Private ReadOnly Options As New Dictionary(Of String, String) From {
        {"--firmware", "v"}, {"--serial", "s"}, {"--multiplier", "m"}, {"--date", "d"},
        {"--firmness", "firmness"}, {"--zero", "zero"}}

    Private _output As Stream
    Private _testing As Boolean
    Private _kgPerCount As Double
    ' The actuator: its position below the top (mm), and its speed since it last changed (mm/s,
    ' down positive).
    Private _position As Double
    Private _speed As Double
    Private _moved As Date

    Sub Main(args As String())
        For i As Integer = 1 To args.Length - 2 Step 2
            Settings(Options(args(i))) = args(i + 1)
        Next
        If Not Double.TryParse(Settings("m"), NumberStyles.Float, CultureInfo.InvariantCulture, _kgPerCount) OrElse _kgPerCount <= 0 Then _kgPerCount = 0.004

        Dim input As New StreamReader(New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1))
        _output = New FileStream(args(0), FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        Dim idle As New Thread(AddressOf SendIdleReadings) With {.IsBackground = True}
        idle.Start()
        Console.WriteLine("Penetrometer " & Settings("s") & " firmware " & Settings("v") & " on " & args(0))

        Do
            Dim line As String = input.ReadLine()
            If line Is Nothing Then Exit Do
            If line <> "" Then Handle(line)
        Loop
    End Sub

    Private Sub Handle(line As String)
        Dim parts As String() = line.Split(","c)
        Dim command As String = parts(0)
        Console.WriteLine("Received: " & line)
        Select Case command
            Case "v", "s", "m", "d", "t", "f", "ad", "au", "al", "j"
                Send(command & "," & Settings(command))
            Case "F", "T", "AD", "AU", "AL", "J", "D", "M"
                If parts.Length = 2 Then
                    Settings(command.ToLowerInvariant()) = parts(1)
                Else
                    ' A multiplier write with a password field is refused: this device holds none.
                    Send("E,Write refused: " & line)
                End If
            Case "go"
                Console.WriteLine("Test started")
                _testing = True
                Dim test As New Thread(AddressOf SendTest) With {.IsBackground = True}
                test.Start()
            Case "xd"
                Move(Number("ad"))
                Console.WriteLine("Actuator moving down at " & Settings("ad") & " mm/s")
            Case "xu"
                Move(-Number("au"))
                Console.WriteLine("Actuator moving up at " & Settings("au") & " mm/s")
            Case "xo"
                Move(0)
                Console.WriteLine("Actuator stopped at " & _position.ToString("0.0", CultureInfo.InvariantCulture) & " mm")
            Case "CW"
                Console.WriteLine("Calibration mode")
            Case "CX"
                Console.WriteLine("Remote control mode")
            Case Else
                Send("E,Unknown command " & line)
        End Select
    End Sub

    Private Sub Move(speed As Double)
        _position = Math.Max(0, _position + _speed * (Now - _moved).TotalSeconds)
        _speed = speed
        _moved = Now
    End Sub

    Private Sub SendIdleReadings()
        Do
            If Not _testing Then
                Dim grams As Double = 0
                If File.Exists("weight") Then Double.TryParse(File.ReadAllText("weight"), NumberStyles.Float, CultureInfo.InvariantCulture, grams)
                Send("0," & Raw(-grams / 1000))
                If File.Exists("error") Then
                    Send("E," & File.ReadAllText("error").Trim())
                    File.Delete("error")
                End If
            End If
            Thread.Sleep(100)
        Loop
    End Sub

    ' The test runs the measuring depth (tenths of a mm) at the measuring speed (mm/s), or at the
    ' down speed on firmware without a measuring speed, sampled every 10 ms.
    Private Sub SendTest()
        Dim speed As Double = Number(If(Number("v") <= 2.52, "ad", "al"))
        Dim samples As Integer = Math.Max(10, CInt(Number("f") / 10 / speed * 100))
        Dim firmness As Double = Number("firmness")
        For i As Integer = 0 To samples - 1
            Dim x As Double = i / (samples - 1)
            Dim load As Double = If(x <= 0.6, firmness * x / 0.6, firmness * (1 - (x - 0.6)))
            Send("1," & Raw(load))
            Thread.Sleep(10)
        Next
        _testing = False
        Console.WriteLine("Test finished")
    End Sub

    Private Function Raw(kg As Double) As String
        Return Math.Round(Number("zero") + kg / _kgPerCount).ToString(CultureInfo.InvariantCulture)
    End Function

    Private Function Number(key As String) As Double
        Return Double.Parse(Settings(key), CultureInfo.InvariantCulture)
    End Function

    Private Sub Send(line As String)
        Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes(line & vbCrLf)
        SyncLock _output
            _output.Write(bytes, 0, bytes.Length)
            _output.Flush()
        End SyncLock
    End Sub

End Module
