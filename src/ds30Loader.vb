Imports ds30Loader
Friend Class ds30Loader


    ''' <summary>
    ''' Uses the same serial port name and 9600 baud as the calibrator link, with flash writing
    ''' enabled.
    ''' </summary>
    Private Shared Sub Setupds30Settings(ByRef ds30Settings As clsds30Settings)
        With ds30Settings
            .portName = Settings.calibratorSerialportName   'this needs to be the same port used to talk to the DMM
            .baudRate = 9600
            .writeFlash = True
        End With

    End Sub

    Public Shared Sub updatePic(ByVal hexName As String)

    End Sub


End Class
