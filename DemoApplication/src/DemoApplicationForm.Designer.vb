<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DemoApplicationForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ShowConfigButton = New System.Windows.Forms.Button()
        Me.UpButton = New System.Windows.Forms.Button()
        Me.DownButton = New System.Windows.Forms.Button()
        Me.TestButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.YieldPointTextBox = New System.Windows.Forms.TextBox()
        Me.StatusTextBox = New System.Windows.Forms.TextBox()
        Me.RawDataTextBox = New System.Windows.Forms.TextBox()
        Me.TestTypeTextBox = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ResultTextBox = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SampleCountTextBox = New System.Windows.Forms.TextBox()
        Me.OffsetTextBox = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CalibrationMultiplierTextBox = New System.Windows.Forms.TextBox()
        Me.CalibrationDateTextBox = New System.Windows.Forms.TextBox()
        Me.ActuatorSpeedTextBox = New System.Windows.Forms.TextBox()
        Me.TriggerThresholdTextBox = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.OpenPenetrometerButton = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.COMPortTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'ShowConfigButton
        '
        Me.ShowConfigButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShowConfigButton.Location = New System.Drawing.Point(12, 12)
        Me.ShowConfigButton.Name = "ShowConfigButton"
        Me.ShowConfigButton.Size = New System.Drawing.Size(181, 36)
        Me.ShowConfigButton.TabIndex = 4
        Me.ShowConfigButton.Text = "Show Configuration"
        Me.ShowConfigButton.UseVisualStyleBackColor = True
        '
        'UpButton
        '
        Me.UpButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpButton.Location = New System.Drawing.Point(527, 12)
        Me.UpButton.Name = "UpButton"
        Me.UpButton.Size = New System.Drawing.Size(75, 36)
        Me.UpButton.TabIndex = 5
        Me.UpButton.Text = "Up"
        Me.UpButton.UseVisualStyleBackColor = True
        '
        'DownButton
        '
        Me.DownButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownButton.Location = New System.Drawing.Point(527, 54)
        Me.DownButton.Name = "DownButton"
        Me.DownButton.Size = New System.Drawing.Size(75, 36)
        Me.DownButton.TabIndex = 6
        Me.DownButton.Text = "Down"
        Me.DownButton.UseVisualStyleBackColor = True
        '
        'TestButton
        '
        Me.TestButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TestButton.Location = New System.Drawing.Point(527, 98)
        Me.TestButton.Name = "TestButton"
        Me.TestButton.Size = New System.Drawing.Size(75, 36)
        Me.TestButton.TabIndex = 7
        Me.TestButton.Text = "Test"
        Me.TestButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 106)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 20)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Yield Point:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 138)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Status:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 170)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 20)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Raw Data:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 202)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 20)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Test Type:"
        '
        'YieldPointTextBox
        '
        Me.YieldPointTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YieldPointTextBox.Location = New System.Drawing.Point(134, 103)
        Me.YieldPointTextBox.Name = "YieldPointTextBox"
        Me.YieldPointTextBox.Size = New System.Drawing.Size(100, 26)
        Me.YieldPointTextBox.TabIndex = 12
        '
        'StatusTextBox
        '
        Me.StatusTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusTextBox.Location = New System.Drawing.Point(134, 135)
        Me.StatusTextBox.Name = "StatusTextBox"
        Me.StatusTextBox.Size = New System.Drawing.Size(100, 26)
        Me.StatusTextBox.TabIndex = 13
        '
        'RawDataTextBox
        '
        Me.RawDataTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RawDataTextBox.Location = New System.Drawing.Point(134, 167)
        Me.RawDataTextBox.Name = "RawDataTextBox"
        Me.RawDataTextBox.Size = New System.Drawing.Size(100, 26)
        Me.RawDataTextBox.TabIndex = 14
        '
        'TestTypeTextBox
        '
        Me.TestTypeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TestTypeTextBox.Location = New System.Drawing.Point(134, 199)
        Me.TestTypeTextBox.Name = "TestTypeTextBox"
        Me.TestTypeTextBox.Size = New System.Drawing.Size(100, 26)
        Me.TestTypeTextBox.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 234)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 20)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Result:"
        '
        'ResultTextBox
        '
        Me.ResultTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResultTextBox.Location = New System.Drawing.Point(134, 231)
        Me.ResultTextBox.Name = "ResultTextBox"
        Me.ResultTextBox.Size = New System.Drawing.Size(100, 26)
        Me.ResultTextBox.TabIndex = 17
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 266)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(114, 20)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Sample Count:"
        '
        'SampleCountTextBox
        '
        Me.SampleCountTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SampleCountTextBox.Location = New System.Drawing.Point(134, 263)
        Me.SampleCountTextBox.Name = "SampleCountTextBox"
        Me.SampleCountTextBox.Size = New System.Drawing.Size(100, 26)
        Me.SampleCountTextBox.TabIndex = 19
        '
        'OffsetTextBox
        '
        Me.OffsetTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OffsetTextBox.Location = New System.Drawing.Point(134, 295)
        Me.OffsetTextBox.Name = "OffsetTextBox"
        Me.OffsetTextBox.Size = New System.Drawing.Size(100, 26)
        Me.OffsetTextBox.TabIndex = 20
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 298)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 20)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Offset:"
        '
        'CalibrationMultiplierTextBox
        '
        Me.CalibrationMultiplierTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CalibrationMultiplierTextBox.Location = New System.Drawing.Point(416, 103)
        Me.CalibrationMultiplierTextBox.Name = "CalibrationMultiplierTextBox"
        Me.CalibrationMultiplierTextBox.Size = New System.Drawing.Size(100, 26)
        Me.CalibrationMultiplierTextBox.TabIndex = 22
        '
        'CalibrationDateTextBox
        '
        Me.CalibrationDateTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CalibrationDateTextBox.Location = New System.Drawing.Point(416, 135)
        Me.CalibrationDateTextBox.Name = "CalibrationDateTextBox"
        Me.CalibrationDateTextBox.Size = New System.Drawing.Size(100, 26)
        Me.CalibrationDateTextBox.TabIndex = 23
        '
        'ActuatorSpeedTextBox
        '
        Me.ActuatorSpeedTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ActuatorSpeedTextBox.Location = New System.Drawing.Point(416, 167)
        Me.ActuatorSpeedTextBox.Name = "ActuatorSpeedTextBox"
        Me.ActuatorSpeedTextBox.Size = New System.Drawing.Size(100, 26)
        Me.ActuatorSpeedTextBox.TabIndex = 24
        '
        'TriggerThresholdTextBox
        '
        Me.TriggerThresholdTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TriggerThresholdTextBox.Location = New System.Drawing.Point(416, 202)
        Me.TriggerThresholdTextBox.Name = "TriggerThresholdTextBox"
        Me.TriggerThresholdTextBox.Size = New System.Drawing.Size(100, 26)
        Me.TriggerThresholdTextBox.TabIndex = 25
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(256, 106)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(154, 20)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Calibration Multiplier:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(256, 138)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(124, 20)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Calibration date:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(256, 170)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(125, 20)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "Actuator Speed:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(256, 202)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(136, 20)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "Trigger Threshold:"
        '
        'OpenPenetrometerButton
        '
        Me.OpenPenetrometerButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenPenetrometerButton.Location = New System.Drawing.Point(12, 54)
        Me.OpenPenetrometerButton.Name = "OpenPenetrometerButton"
        Me.OpenPenetrometerButton.Size = New System.Drawing.Size(181, 36)
        Me.OpenPenetrometerButton.TabIndex = 30
        Me.OpenPenetrometerButton.Text = "Open Penetrometer"
        Me.OpenPenetrometerButton.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(256, 62)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(82, 20)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "COM Port:"
        '
        'COMPortTextBox
        '
        Me.COMPortTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.COMPortTextBox.Location = New System.Drawing.Point(416, 59)
        Me.COMPortTextBox.Name = "COMPortTextBox"
        Me.COMPortTextBox.Size = New System.Drawing.Size(100, 26)
        Me.COMPortTextBox.TabIndex = 32
        '
        'DemoApplicationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(614, 347)
        Me.Controls.Add(Me.COMPortTextBox)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.OpenPenetrometerButton)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TriggerThresholdTextBox)
        Me.Controls.Add(Me.ActuatorSpeedTextBox)
        Me.Controls.Add(Me.CalibrationDateTextBox)
        Me.Controls.Add(Me.CalibrationMultiplierTextBox)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.OffsetTextBox)
        Me.Controls.Add(Me.SampleCountTextBox)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ResultTextBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TestTypeTextBox)
        Me.Controls.Add(Me.RawDataTextBox)
        Me.Controls.Add(Me.StatusTextBox)
        Me.Controls.Add(Me.YieldPointTextBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TestButton)
        Me.Controls.Add(Me.DownButton)
        Me.Controls.Add(Me.UpButton)
        Me.Controls.Add(Me.ShowConfigButton)
        Me.Name = "DemoApplicationForm"
        Me.Text = "DemoApplication"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ShowConfigButton As System.Windows.Forms.Button
    Friend WithEvents UpButton As System.Windows.Forms.Button
    Friend WithEvents DownButton As System.Windows.Forms.Button
    Friend WithEvents TestButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents YieldPointTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StatusTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RawDataTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TestTypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ResultTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SampleCountTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OffsetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CalibrationMultiplierTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CalibrationDateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ActuatorSpeedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TriggerThresholdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents OpenPenetrometerButton As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents COMPortTextBox As System.Windows.Forms.TextBox

End Class
