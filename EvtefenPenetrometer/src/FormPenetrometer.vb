' Holds the state of a Windows Forms window for a penetrometer device: values shared by every
' instance, per-form connection and buffer-index state, a closed notification without arguments,
' the calibration-check step enumeration, a timer, a worker thread with its reset event, two
' user32 imports, and the controls placed on the form. Shared fields can be reached from other
' classes without a form instance, while the other fields belong to each form separately.
' Declaring the controls WithEvents lets methods subscribe to their events through Handles
' clauses. Those subscriptions follow whichever control object the field holds at the time.
Imports System.IO.Ports
Imports System.Timers
Imports System.ComponentModel
Imports System.Threading


Partial Public Class FormPenetrometer
    Inherits System.Windows.Forms.Form

    ' Needs to be a public variable so the NumericZigZagCount field can work with the zigZagCount part when the form needs to change
    Public Shared currentZigZagIntervalCount As Integer
    ''' <summary>
    ''' Shared, so every form instance and outside code see one counter. It starts at 0 when the
    ''' class is first used, not each time a form is created.
    ''' </summary>
    Public Shared zigZagCount As Integer = 0

    ''' <summary>
    ''' Number of pounds in one kilogram, so multiplying a kilogram value by it gives pounds and
    ''' dividing a pound value by it gives kilograms; for example 10 kg × 2.20462 = 22.0462 lb.
    ''' Because it is a Shared field rather than a Const, any code can change it for all instances.
    ''' </summary>
    Public Shared poundInKg As Double = 2.20462


    Private password As Int64


    ''' <summary>
    ''' An unassigned Integer field starts at 0, which matches the "no status yet" code. As a plain
    ''' Integer, nothing stops it from holding values outside 0 to 3.
    ''' </summary>
    Private connectionState As Integer ' 0 - no status yet, 1 - Connecting, 2 - Connected, 3 - Disconnected

    Private Const HighestComPort As Integer = 20
    ''' <summary>
    ''' Starts at 0 for each new form, as does the index field below.
    ''' </summary>
    Private _offsetBufferIndex As Integer

    Private _penReadingAverageIndex As Integer

    ''' <summary>
    ''' Handlers take no arguments, so subscribers learn only that the event happened. RaiseEvent
    ''' with no subscribers does nothing. The delegate type can be declared after the event because
    ''' VB resolves declarations regardless of their order.
    ''' </summary>
    Public Event OnPenetrometerClosed As OnPenetrometerClosedEventHandler
    Public Delegate Sub OnPenetrometerClosedEventHandler()

    ' The steps of the calibration check: waiting, taking the zero, measuring the test weight.
    Private Enum enuCheckCalibration
        ''' <summary>
        ''' Members take the values 0, 1 and 2 in order, so an unassigned field of this type reads
        ''' as Idle.
        ''' </summary>
        Idle
        CalibrateOffset
        MeasureTestWeight
    End Enum
    ''' <summary>
    ''' Fully qualified because System.Threading is also imported and has its own Timer class, which
    ''' would make a bare Timer ambiguous. This timer raises Elapsed on a thread-pool thread unless
    ''' SynchronizingObject is set, so handlers that touch controls must marshal their work to the
    ''' UI thread.
    ''' </summary>
    Private loopTimer As System.Timers.Timer


    ' private members for threading.
    Private _msgProcessorThread As Thread
    ''' <summary>
    ''' Once Set, it stays signaled and releases every waiting thread until Reset is called. It is
    ''' Protected, so derived forms can also signal it or wait on it.
    ''' </summary>
    Protected _msgProcessorThreadResetEvent As ManualResetEvent

    Private defaultWindowTitle As String

    ''' <summary>
    ''' Synthesizes a keystroke in the input stream: bVk is the virtual-key code and bScan the
    ''' hardware scan code. A dwFlags value that includes the key-up flag releases the key, so a
    ''' full press needs a down call followed by an up call.
    ''' </summary>
    Private Declare Sub keybd_event Lib "user32.dll" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As UInt32, ByVal dwExtraInfo As UIntPtr)
    ''' <summary>
    ''' Returns the handle of the active window attached to the calling thread's message queue, or
    ''' zero when that thread has none.
    ''' </summary>
    Private Declare Function GetActiveWindow Lib "user32" Alias "GetActiveWindow" () As Long


    ''' <summary>
    ''' WithEvents on each control field lets Handles clauses bind event handlers to it. Assigning a
    ''' new control to a field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnLinkEnable As Infragistics.Win.Misc.UltraButton
    Friend WithEvents NumericGroupSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblGroupSize As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel12 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents kgRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents lbsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtReturnDistance As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtUpSpeed As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtMeasuringSpeed As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkComportAutoConnect As System.Windows.Forms.CheckBox
    Friend WithEvents txtAcutatorTestSpeed As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblReading As System.Windows.Forms.Label
    Friend WithEvents comboOutputFormat As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents zigZagResetButton As System.Windows.Forms.Button
    Friend WithEvents linkPanel As System.Windows.Forms.Panel
    Friend WithEvents LoopButton As System.Windows.Forms.Button
    Friend WithEvents SetupButton As System.Windows.Forms.Button
    Friend WithEvents InvertLoadCellCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ZeroButton As System.Windows.Forms.Button

    ''' <summary>
    ''' Components added to this container are disposed together when the container itself is
    ''' disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cboComPort As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents txtYieldPoint As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtConnectionStatus As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSampleCount As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtTestType As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtCalibrationOffset As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPerformTest As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnUp As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnDown As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblReadingUnit As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents Reading As System.Windows.Forms.GroupBox
    Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtRawData As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraChart1 As Infragistics.Win.UltraWinChart.UltraChart
    Friend WithEvents txtCalibratedValue As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblCalibratedData As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblOffset As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtOffset As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel14 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cbxUseDynamicOffsetCalculation As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents txtDownSpeed As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel17 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtMeasurementDepth As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents UltraLabel20 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtCalibrationDate As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel21 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtCalibrationMultiplier As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel22 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel23 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSerialNumber As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtFirmwareVersion As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents btnOpenPenetrometer As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnApplyConfigToDevice As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtTriggerThreshold As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraToolTipManager1 As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    Friend WithEvents UltraFormattedLinkLabel1 As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents btnCheckCalibration As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblReadingKgs As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblPenReading As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents txtCalibrationValue As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblCalibrationKgs As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnRecalibrate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblCalibrationText As Infragistics.Win.Misc.UltraLabel
End Class
