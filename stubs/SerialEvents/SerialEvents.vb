' Stand-in for what the Windows framework does and Mono's does not: Mono's SerialPort never raises
' DataReceived. While a SerialPort that the program holds is open and bytes wait, this raises its
' DataReceived through the port's own raise method, one event at a time, off the UI thread. The
' ports are found by reflection over the program's own objects, from the open forms and from the
' roots handed to Start.

Public Module SerialEventRaiser

    Private ReadOnly _roots As New List(Of Object)
    Private _watcher As Thread

    ''' <summary>
    ''' Starts the events, then runs the program .exe named first on the command line in this
    ''' process, with the rest of the command line as its arguments; the assemblies beside it load
    ''' from its folder.
    ''' </summary>
    <STAThread>
    Public Function Main(args As String()) As Integer
        Dim folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(args(0)))
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e)
                Dim file As String = IO.Path.Combine(folder, New AssemblyName(e.Name).Name & ".dll")
                Return If(IO.File.Exists(file), Assembly.LoadFrom(file), Nothing)
            End Function
        Start()
        Return AppDomain.CurrentDomain.ExecuteAssembly(args(0), args.Skip(1).ToArray())
    End Function

    Public Sub Start(ParamArray roots As Object())
        SyncLock _roots
            _roots.AddRange(roots)
        End SyncLock
        If _watcher IsNot Nothing Then Return
        _watcher = New Thread(AddressOf Watch) With {.IsBackground = True}
        _watcher.Start()
    End Sub

    Private Sub Watch()
        Dim raise As MethodInfo = GetType(SerialPort).GetMethod("OnDataReceived", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(SerialDataReceivedEventArgs)}, Nothing)
        Dim args As Object = Activator.CreateInstance(GetType(SerialDataReceivedEventArgs), BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {SerialData.Chars}, Nothing)
        Dim ports As New List(Of SerialPort)
        Dim pass As Integer
        Do
            If pass Mod 50 = 0 Then ports = FindPorts()
            pass += 1
            For Each port As SerialPort In ports
                Try
                    If port.IsOpen AndAlso port.BytesToRead > 0 Then raise.Invoke(port, {args})
                Catch ex As Exception
                End Try
            Next
            Thread.Sleep(1)
        Loop
    End Sub

    Private Function FindPorts() As List(Of SerialPort)
        Dim found As New List(Of SerialPort)
        Dim seen As New HashSet(Of Object)(ReferenceEqualityComparer.Instance)
        Dim pending As New Stack(Of Object)
        Try
            For Each form As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                pending.Push(form)
            Next
        Catch ex As Exception
        End Try
        SyncLock _roots
            _roots.ForEach(AddressOf pending.Push)
        End SyncLock
        While pending.Count > 0
            Dim item As Object = pending.Pop()
            If item Is Nothing OrElse Not seen.Add(item) Then Continue While
            If TypeOf item Is SerialPort Then
                found.Add(CType(item, SerialPort))
            ElseIf IsProgramObject(item) Then
                Dim type As Type = item.GetType()
                While type IsNot Nothing
                    For Each field As FieldInfo In type.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                        If Not field.FieldType.IsValueType Then pending.Push(field.GetValue(item))
                    Next
                    type = type.BaseType
                End While
            End If
        End While
        Return found
    End Function

    ' Only the program's own objects are searched: not the framework's, and not arrays.
    Private Function IsProgramObject(item As Object) As Boolean
        Dim assembly As Assembly = item.GetType().Assembly
        Return Not item.GetType().IsArray AndAlso Not assembly.GlobalAssemblyCache AndAlso assembly IsNot GetType(Object).Assembly
    End Function

    Private Class ReferenceEqualityComparer
        Implements IEqualityComparer(Of Object)

        Public Shared ReadOnly Instance As New ReferenceEqualityComparer

        Public Overloads Function Equals(x As Object, y As Object) As Boolean Implements IEqualityComparer(Of Object).Equals
            Return x Is y
        End Function

        Public Overloads Function GetHashCode(obj As Object) As Integer Implements IEqualityComparer(Of Object).GetHashCode
            Return Runtime.CompilerServices.RuntimeHelpers.GetHashCode(obj)
        End Function
    End Class

End Module
