Option Strict On

''' <summary>
''' Event data for a reading, either as raw bytes or as raw and calibrated values. Each constructor
''' sets only its own fields, and the rest keep their defaults.
''' </summary>
<ComClass(DataArgs.ClassId, DataArgs.InterfaceId, DataArgs.EventsId)> _
Public Class DataArgs
    Inherits System.EventArgs

#Region "COM GUIDs"
    ' These GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "3b7f6237-509b-44f4-add7-a6045e5b5497"
    Public Const InterfaceId As String = "efcd6ce2-80b4-48ff-9e8c-84147027e347"
    Public Const EventsId As String = "7dd672eb-245f-436b-b8e7-89fff1040e9e"
#End Region

    ''' <summary>
    ''' Declared with upper bound 1, so it holds two zero bytes unless a constructor or the setter
    ''' replaces it.
    ''' </summary>
    Dim _rawSamples(1) As Byte
    Dim _rawData As Double
    Dim _calibratedData As Double

    ''' <summary>
    ''' Both numeric values stay at zero and RawSamples stays the two-byte default.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' creates a new object with the private data members set 
    ''' </summary>
    ''' <param name="rawData">Double. The data from the penetrometer before being processed for conversion or calibration</param>
    ''' <param name="calibratedData">The data from the penetrometer after being processed for conversion or calibration</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal rawData As Double, ByVal calibratedData As Double)
        _rawData = rawData
        _calibratedData = calibratedData
    End Sub

    ''' <summary>
    ''' creates a new object with the private data members set 
    ''' </summary>
    ''' <param name="rawSamples">Byte array. The raw byte data collected from the penetrometer </param>
    ''' <remarks></remarks>
    Public Sub New(ByVal rawSamples() As Byte)
        'Resize the array so that it can store the new values
        ReDim _rawSamples(rawSamples.Length - 1)
        ' Copies the bytes, so later changes to the caller's array do not reach this object. A
        ' null argument throws when its Length is read.
        Array.Copy(rawSamples, _rawSamples, rawSamples.Length)
    End Sub

    ''' <summary>
    ''' creates a new object with the private data members set 
    ''' </summary>
    ''' <param name="rawData">Double. The data from the penetrometer before being processed for conversion or calibration</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal rawData As Double)
        ' The calibrated value stays at zero.
        _rawData = rawData
    End Sub

    ''' <summary>
    ''' The raw byte data collected from the penetrometer
    ''' </summary>
    ''' <value>The current resistance data</value>
    ''' <remarks></remarks>
    Public Property RawSamples() As Byte()
        Get
            ' Returns the stored array itself, so changes the caller makes to it show in this
            ' object.
            Return _rawSamples
        End Get
        Set(ByVal value As Byte())
            ' Unlike the byte-array constructor, this keeps the caller's array reference without
            ' copying.
            _rawSamples = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the raw data value from the penetrometer
    ''' </summary>
    ''' <value>The current resistance data</value>
    ''' <returns>The current resistance data</returns>
    ''' <remarks></remarks>
    Public Property RawData() As Double
        Get
            Return _rawData
        End Get
        Set(ByVal value As Double)
            _rawData = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the data value from the penetrometer after it has been processed
    ''' </summary>
    ''' <returns>The current resistance data</returns>
    ''' <remarks></remarks>
    Public Property CalibrationData() As Double
        Get
            Return _calibratedData
        End Get
        Set(ByVal value As Double)
            _calibratedData = value
        End Set
    End Property

End Class
