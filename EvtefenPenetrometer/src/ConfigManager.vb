' Keeps the SDK settings in a one-row typed DataTable that is loaded from, and saved to, an XML
' file under the user's local application data folder. The private constructor runs only through
' the shared Instance property. It creates the folder, then reads the file or falls back to one
' row of defaults. Each property then reads or writes one column of row 0. Setters change only the
' in-memory table, and nothing reaches disk until Save is called.
Option Strict On
Imports System.IO

Public Class ConfigManager
    Private _data As Config.ConfigTableDataTable
    Private ConfigFolderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & _
        "\Evtefen Electronics Limited\WEL Penetrometer SDK"
    Private ConfigPath As String = ConfigFolderPath & "\WEL.CFG"


    ''' <summary>
    ''' The folder is created before anything is read, so a later Save has a directory to write
    ''' into.
    ''' </summary>
    Private Sub New()
        'check to see if the config folder exists, if not create it
        If Directory.Exists(ConfigFolderPath) = False Then
            Directory.CreateDirectory(ConfigFolderPath)
        End If

        'create a new data table
        _data = New Config.ConfigTableDataTable
        'read in the data
        Try
            Dim val As String
            'read in the file only if it exists, otherwise add 1 new row with the defaults
            If File.Exists(ConfigPath) Then
                ' A file that is malformed or has no rows makes this read or the Rows(0) access
                ' below throw, and the Catch then rebuilds the table with defaults.
                _data.ReadXml(ConfigPath)
            Else
                ' These defaults are repeated in the Catch block, so a changed default must be
                ' changed in both places.
                Dim row As Config.ConfigTableRow = _data.NewConfigTableRow
                row.ComPort = String.Empty
                row.YieldPoint = 0.6
                row.UseDynamicOffsetCalibration = True
                row.AutoReconnectToPenetrometer = False
                row.OutputFormat = "Down"
                row.GroupSize = "2"
                row.Unit = "kg"
                _data.Rows.Add(row)
            End If

            ' Reading Unit checks that row 0 exists and holds a value, because CStr of DBNull
            ' throws and sends control to the Catch defaults.
            val = CStr(_data.Rows(0).Item(_data.UnitColumn.ColumnName))
            _data.AcceptChanges()

        Catch
            'create a blank data table
            _data = New Config.ConfigTableDataTable

            'and add a blank row to the table
            Dim row As Config.ConfigTableRow = _data.NewConfigTableRow
            row.ComPort = String.Empty
            row.YieldPoint = 0.6
            row.UseDynamicOffsetCalibration = True
            row.AutoReconnectToPenetrometer = False
            row.OutputFormat = "Down"
            row.GroupSize = "2"
            row.Unit = "kg"
            _data.Rows.Add(row)
        End Try
        ' AcceptChanges marks the loaded or default row as unchanged, which is the baseline before
        ' any property is set.
        _data.AcceptChanges()
    End Sub

    ''' <summary>
    ''' There is one shared instance, built on the first Instance access. Every caller therefore
    ''' sees the same in-memory settings.
    ''' </summary>
    Private Shared _instance As ConfigManager
    Public Shared ReadOnly Property Instance() As ConfigManager
        Get
            'create an instance if needed
            If IsNothing(_instance) Then
                _instance = New ConfigManager
            End If

            Return _instance
        End Get
    End Property

    Public Sub Save()
        ' Overwrites the file with the whole table, including every property change made since
        ' loading.
        _data.WriteXml(ConfigPath)
    End Sub

    Public Property UseDynamicOffsetCalibration() As Boolean
        Get
            If CBool(_data.Rows(0).Item(_data.UseDynamicOffsetCalibrationColumn.ColumnName)) Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            _data.Rows(0).Item(_data.UseDynamicOffsetCalibrationColumn.ColumnName) = value
        End Set
    End Property

    Public Property AutoReconnectToPenetrometer() As Boolean
        Get
            If CBool(_data.Rows(0).Item(_data.AutoReconnectToPenetrometerColumn.ColumnName)) Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            _data.Rows(0).Item(_data.AutoReconnectToPenetrometerColumn.ColumnName) = value
        End Set
    End Property

    Public Property Comport() As String
        Get
            ' A null ComPort comes back as an empty string. The other getters convert the stored
            ' value directly.
            If _data.Rows(0).Item(_data.ComPortColumn.ColumnName) IsNot DBNull.Value Then
                Return CStr(_data.Rows(0).Item(_data.ComPortColumn.ColumnName))
            End If
            Return String.Empty
        End Get
        Set(ByVal value As String)
            _data.Rows(0).Item(_data.ComPortColumn.ColumnName) = value
        End Set
    End Property

    Public Property YieldPoint() As Double
        Get
            Return CDbl(_data.Rows(0).Item(_data.YieldPointColumn.ColumnName))
        End Get
        Set(ByVal value As Double)
            _data.Rows(0).Item(_data.YieldPointColumn.ColumnName) = value
        End Set
    End Property

    Public Property OutputFormat() As String
        Get
            Return CStr(_data.Rows(0).Item(_data.OutputFormatColumn.ColumnName))
        End Get
        Set(ByVal value As String)
            _data.Rows(0).Item(_data.OutputFormatColumn.ColumnName) = value
        End Set
    End Property

    Public Property GroupSize() As Integer
        Get
            ' CInt converts the stored value, so the default text "2" is returned as the integer
            ' 2.
            Return CInt(_data.Rows(0).Item(_data.GroupSizeColumn.ColumnName))
        End Get
        Set(ByVal value As Integer)
            _data.Rows(0).Item(_data.GroupSizeColumn.ColumnName) = value
        End Set
    End Property

    Public Property Unit() As String
        Get
            Return CStr(_data.Rows(0).Item(_data.UnitColumn.ColumnName))
        End Get
        Set(ByVal value As String)
            _data.Rows(0).Item(_data.UnitColumn.ColumnName) = value
        End Set
    End Property

End Class
