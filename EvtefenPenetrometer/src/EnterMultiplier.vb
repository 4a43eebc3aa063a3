Option Strict On

''' <summary>
''' Dialog that sends the calibration multiplier and certificate date to the penetrometer.
''' setPenetrometer must be called before Save is clicked, because the save path uses _penetrometer
''' without checking it.
''' </summary>
Public Class EnterMultiplier
    Private WithEvents _penetrometer As IPenetrometer

    Public Sub setPenetrometer(ByRef penetrometer As IPenetrometer)
        _penetrometer = penetrometer
    End Sub

    Private Sub cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelButton.Click
        Close()
    End Sub

    'save button - validate entry, send to penetrometer if valid,
    'close the form
    Private Sub saveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveButton.Click
        Dim multiplier As String
        Dim calibrationDate As String

        'validate user entry
        If calibrationMultiplierMaskedTextBox.MaskCompleted Then
            If dateMaskedTextBox.MaskCompleted Then
                multiplier = calibrationMultiplierMaskedTextBox.Text
                calibrationDate = dateMaskedTextBox.Text
                'the mask shows the culture's date separator; the date is checked and sent with slashes
                If Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "." Then
                    calibrationDate = calibrationDate.Replace(".", "/")
                End If

                'check to make sure the first four digits are 0.00 and the length is ten characters
                If multiplier.Substring(0, 4).Equals("0" & Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator & "00") And multiplier.Length = 10 Then

                    'try to convert to a double and succeed
                    Dim parsedMultiplier As Double
                    If Double.TryParse(multiplier, parsedMultiplier) Then

                        'get the date and try
                        Dim enteredDate As DateTime
                        Dim minDate As New DateTime(1990, 5, 31, 0, 0, 0)
                        Dim maxDate As New DateTime(2050, 1, 1, 0, 0, 0)
                        ' Parsed day first, then month, then a two-digit year, always under en-NZ
                        ' whatever the current culture is.
                        If DateTime.TryParseExact(calibrationDate, "dd/MM/yy", New System.Globalization.CultureInfo("en-NZ"), _
                                                  Globalization.DateTimeStyles.None, enteredDate) Then

                            'check the entered date is after the min date and before the current date
                            If enteredDate.CompareTo(minDate) > 0 And enteredDate.CompareTo(DateTime.Now) < 0 Then


                                'convert the culture to en-nz, as the penetrometer is expecting, and the
                                'firmware will not accept a comma. thanks Microsoft
                                If Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "," Then
                                    multiplier = multiplier.Replace(",", ".")
                                End If


                                'write to the penetrometer
                                _penetrometer.TransmitMultiplier(multiplier)
                                'now add a little time between commands
                                Threading.Thread.Sleep(100)
                                _penetrometer.TransmitDate(calibrationDate)
                                'now add a little time between commands
                                Threading.Thread.Sleep(100)
                                'verify the entry was entered correctly
                                _penetrometer.ReadMultiplier()

                                Close()
                            Else
                                MessageBox.Show("Date is out of valid range")
                            End If


                        Else 'date entry is invalid
                            MessageBox.Show("Date is invalid")
                        End If
                    Else
                        MessageBox.Show("Multiplier is incorrect")
                    End If
                Else
                    MessageBox.Show("Multiplier must start with 0" & Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator & "00")
                End If

            Else    'date mask not completed
                MessageBox.Show("Check calibration and date fields are complete.")
            End If
        Else    'Multiplier not completed
            MessageBox.Show("Check calibration multiplier is complete.")
        End If

    End Sub

    Private Sub EnterMultiplier_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToParent()
    End Sub


    Private Sub EnterMultiplier_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        CenterToParent()
    End Sub

    Public Sub Center_Form()
        CenterToParent()
    End Sub

    ''' <summary>
    ''' Replaces the default "Multiplier and/or date is invalid." text.
    ''' </summary>
    Public Sub SetMessage(ByRef message As String)
        messageLabel.Text = message
    End Sub
End Class
