' Supplies the calibration form's page and menu enumerations and a serial callback delegate. It
' also holds two routines: a confirmed reset of the calibration factor for the current range and
' calibration point, and a timer tick that shows the adapter voltage in volts. The reset writes
' the new factor between the "a1" and "a2" commands sent to the calibrator.
#Region " Imports "


#End Region ' Imports

Partial Public Class FormCalibration
    Inherits Form

#Region " Properties "


#Region " Private "

#End Region ' Private

#Region " Objects "

    Enum FunctionPages
        Page1
        Page2
    End Enum

    Enum menuPages
        PassMenu
        SelectMenu
        CalMenu
    End Enum

    ' "Select" is soft key 3 on the SelectMenu page.
    Private Enum ControlButtons
        ENTER_BUTTON = 3
    End Enum

    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)

#End Region ' Objects

#End Region ' Properties

#Region " Menu Handling "
#Region " EventHandlers "

#End Region
#End Region

#Region " Calibration "
    Private Sub resetCalFactor()

        If FormMessage.ShowYesNo("Do you want to reset the cal factor?" & vbCr & vbCr & "Click YES to proceed or NO to abort") Then
            calibrator.send_command("a1")

            Dim value As Long
            ' Calibration point 2 resets to zero. Any other point gets &H10000000, which the label
            ' then shows in decimal as 268435456.
            Select Case calpoint
                Case 2
                    value = 0
                Case Else   ' other ranges
                    value = &H10000000 'default value for a rangepoint
            End Select
            calibrator.setCalfactor(calibrator.Range, calpoint, value)

            calibrator.send_command("a2")

            labelCalFactor.Text = value.ToString

            FormMessage.ShowAutoCloseMessage(File_io.translate("Calibration factor reset to") & " " & labelCalFactor.Text, 1, True, False)
        End If
    End Sub
#End Region


#Region "Data Screen"


    Private Sub LabelMeasVal_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelMeasVal.ParentChanged

    End Sub
#End Region


    Private Sub timerAdapterRead_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerAdapterRead.Tick
        ' The reading is divided by 1,000,000 and shown with four decimals, so 1234567 is
        ' displayed as 1.2346 V in a culture that uses a decimal point.
        labelNominal.Text = (calibrator.readAdapterVoltage() / 1000000).ToString("N4") & " V"
    End Sub
End Class
