' Windows Forms window that disposes its designer components and holds the calibrator, serial
' input, GPIB control, range and calibration-point selection, and cancel flag as instance fields.
Imports ds30Loader
Imports System.IO.Ports
Imports System.Threading
Partial Public Class FormCalibration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, not during finalization, and a null
        ' container is skipped.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's dispose runs in both cases, after the components.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim calibrator As Calibrator
    Dim serialInput As SerialInput
    Dim gpibcontrol As GPIBControl

    Dim listenToSerialInput As Boolean

    Dim cancelSequence As Boolean
    Dim controlWithFocus As Control
    Dim selected_range As Integer
    Dim calpoint As Integer

    Dim testNominal As Decimal
    Dim lowrange As Integer
    Dim highrange As Integer

    Const MAXCALPOINTS As Integer = 32
    Private menuPage As menuPages
    Private functionPage As FunctionPages
    Private runonclose_Renamed As voidDelegate

End Class
