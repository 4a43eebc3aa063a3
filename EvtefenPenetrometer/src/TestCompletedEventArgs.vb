''' <summary>
'''   Encapsulation class
''' </summary>
<ComClass(TestCompletedEventArgs.ClassId, TestCompletedEventArgs.InterfaceId, TestCompletedEventArgs.EventsId)>
Public Class TestCompletedEventArgs
  Inherits EventArgs

#Region "COM GUIDs"
  Public Const ClassId As String = "7179ae7b-60ca-4c9e-8e28-5a971dfe6b8d"
  Public Const InterfaceId As String = "8e39468b-348b-420f-a489-1971a03511d6"
  Public Const EventsId As String = "7ce45321-63a8-427b-89e3-46faef0dc53e"
#End Region

  Dim _testType As enuTestType
  Dim _value As Double
  Dim _data As Double()
  Dim _sampleSize As Integer
  Dim _offset As Integer
  Dim _yieldPoint As Double
  Dim _measurementDepth As Double

  Public Enum enuTestType
    YieldPressure
    MaxPressure
  End Enum

  Public Sub New()

  End Sub

  ''' <summary>
  ''' Shortcut for a yield-pressure result with sample data; it forwards to the full constructor
  ''' with enuTestType.YieldPressure.
  ''' </summary>
  Public Sub New(pressure As Double, offset As Integer, data As Double(), length As Integer, yieldPoint As Double, measurementDepth As Double)
    Me.New(pressure, offset, enuTestType.YieldPressure, data, length, yieldPoint, measurementDepth)
  End Sub

  ''' <summary>
  ''' Use this when no samples are kept: Data stays Nothing and SampleSize stays 0.
  ''' </summary>
  Public Sub New(pressure As Double, offset As Integer, testType As enuTestType, yieldPoint As Double, measurementDepth As Double)
    _value = pressure
    _testType = testType
    _yieldPoint = yieldPoint
    _offset = offset
    _measurementDepth = measurementDepth
  End Sub

  Public Sub New(pressure As Double, offset As Integer, testType As enuTestType, data As Double(), length As Integer, yieldPoint As Double, measurementDepth As Double)
    _value = pressure
    _testType = testType
    ' ReDim takes an upper bound, so the array gets length + 1 elements. With length 100 it has
    ' 101 elements: indexes 0 to 99 are copied and index 100 stays 0.0. This is why SampleSize,
    ' not Data.Length, gives the sample count.
    ReDim _data(length)
    ' Copying detaches the stored samples from the caller's buffer, so later writes to that buffer
    ' do not change this result. Array.Copy throws if data is Nothing or shorter than length.
    Array.Copy(data, _data, length)
    _sampleSize = length
    _offset = offset
    _yieldPoint = yieldPoint
    _measurementDepth = measurementDepth
  End Sub

  Public Property TestType As enuTestType
    Get
      Return _testType
    End Get
    Set(value As enuTestType)
      _testType = value
    End Set
  End Property

  Public Property value As Double
    Get
      Return _value
    End Get
    Set(value As Double)
      _value = value
    End Set
  End Property

  ''' <summary>
  ''' Unlike the constructor, this setter stores the array reference as given and leaves SampleSize
  ''' unchanged, so set the two together.
  ''' </summary>
  Public Property Data As Double()
    Get
      Return _data
    End Get
    Set(value As Double())
      _data = value
    End Set
  End Property

  Public Property SampleSize As Integer
    Get
      Return _sampleSize
    End Get
    Set(value As Integer)
      _sampleSize = value
    End Set
  End Property

  Public Property Offset As Integer
    Get
      Return _offset
    End Get
    Set(value As Integer)
      _offset = value
    End Set
  End Property

  Public Property YieldPoint As Double
    Get
      Return _yieldPoint
    End Get
    Set(value As Double)
      _yieldPoint = value
    End Set
  End Property

  Public Property MeasurementDepth As Double
    Get
      Return _measurementDepth
    End Get
    Set(value As Double)
      _measurementDepth = value
    End Set
  End Property
End Class
