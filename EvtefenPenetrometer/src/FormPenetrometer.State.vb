Partial Public Class FormPenetrometer
    Inherits System.Windows.Forms.Form


#Region "Class Properties"

    Private _stopThreads As Boolean = False
    ''' <summary>
    ''' This is the non-generic Queue, so items go in and come out as Object and must be cast back
    ''' to their real type when dequeued.
    ''' </summary>
    Private _commandMsgQueue As New Queue

    'the output formats as the window lists them at load, restored on disconnect
    Private backup_output_format As New ArrayList

    Private _penetrometerOffset As Double = 0.0
    Private _checkCalibrationOffset As Double = 0.0
    Private _rawDataCount As Integer = 0

    Private _checkCalibrationState As enuCheckCalibration = enuCheckCalibration.Idle

    'separate buffer to handle the dynamic offset calculation
    Dim _offsetBuffer(20) As Integer         'declare for storing the Calibration Offsets
    ''' <summary>
    ''' Both buffers are declared with an upper bound of 20, so in VB each holds 21 entries, indexes
    ''' 0 through 20. Loops over them must run to 20 inclusive or use UBound.
    ''' </summary>
    Dim _penReadingAverageBuffer(20) As Double  'used to store the pen readings for cal offset purposes only

#End Region


#Region "Form Events"

    ''' <summary>
    ''' Initialise runs second because the WithEvents control fields below stay Nothing until
    ''' InitializeComponent has created and assigned them.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call Me.Initialise()

    End Sub

#End Region


    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True. On the finalizer path other
        ' objects may already be collected. components stays Nothing when the designer added no
        ' components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose still runs on both paths so the form's window handle and its controls
        ' are released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

End Class
