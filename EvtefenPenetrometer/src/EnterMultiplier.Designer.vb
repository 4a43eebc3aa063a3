<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnterMultiplier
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
        Me.cancelButton = New System.Windows.Forms.Button()
        Me.saveButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.calibrationMultiplierMaskedTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.dateMaskedTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.messageLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cancelButton
        '
        Me.cancelButton.Location = New System.Drawing.Point(356, 95)
        Me.cancelButton.Name = "cancelButton"
        Me.cancelButton.Size = New System.Drawing.Size(75, 23)
        Me.cancelButton.TabIndex = 0
        Me.cancelButton.Text = "Cancel"
        Me.cancelButton.UseVisualStyleBackColor = True
        '
        'saveButton
        '
        Me.saveButton.Location = New System.Drawing.Point(16, 95)
        Me.saveButton.Name = "saveButton"
        Me.saveButton.Size = New System.Drawing.Size(75, 23)
        Me.saveButton.TabIndex = 1
        Me.saveButton.Text = "Save"
        Me.saveButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(425, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Please enter the multipler and calibration date from the CERTIFICATE OF CALIBRATI" & _
            "ON"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Calibration Multiplier:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Date:"
        '
        'calibrationMultiplierMaskedTextBox
        '
        Me.calibrationMultiplierMaskedTextBox.Location = New System.Drawing.Point(122, 45)
        Me.calibrationMultiplierMaskedTextBox.Mask = "0.00000000"
        Me.calibrationMultiplierMaskedTextBox.Name = "calibrationMultiplierMaskedTextBox"
        Me.calibrationMultiplierMaskedTextBox.Size = New System.Drawing.Size(100, 20)
        Me.calibrationMultiplierMaskedTextBox.TabIndex = 8
        '
        'dateMaskedTextBox
        '
        Me.dateMaskedTextBox.Location = New System.Drawing.Point(122, 71)
        Me.dateMaskedTextBox.Mask = "00/00/00"
        Me.dateMaskedTextBox.Name = "dateMaskedTextBox"
        Me.dateMaskedTextBox.Size = New System.Drawing.Size(100, 20)
        Me.dateMaskedTextBox.TabIndex = 9
        '
        'messageLabel
        '
        Me.messageLabel.AutoSize = True
        Me.messageLabel.Location = New System.Drawing.Point(12, 9)
        Me.messageLabel.Name = "messageLabel"
        Me.messageLabel.Size = New System.Drawing.Size(153, 13)
        Me.messageLabel.TabIndex = 11
        Me.messageLabel.Text = "Multiplier and/or date is invalid."
        '
        'EnterMultiplier
        '
        Me.AcceptButton = Me.saveButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(443, 130)
        Me.Controls.Add(Me.messageLabel)
        Me.Controls.Add(Me.dateMaskedTextBox)
        Me.Controls.Add(Me.calibrationMultiplierMaskedTextBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.saveButton)
        Me.Controls.Add(Me.cancelButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EnterMultiplier"
        Me.Text = "Enter Multiplier and Calibration Date"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cancelButton As System.Windows.Forms.Button
    Friend WithEvents saveButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents calibrationMultiplierMaskedTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents dateMaskedTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents messageLabel As System.Windows.Forms.Label
End Class
