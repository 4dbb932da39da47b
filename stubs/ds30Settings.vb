' Stand-in for the settings class of the ds30 PIC bootloader library, which has no package.
' Only the never-called ds30Loader.Setupds30Settings uses it, through these three members.
Namespace Global.ds30Loader
    Public Class clsds30Settings
        Public portName As String
        Public baudRate As Integer
        Public writeFlash As Boolean
    End Class
End Namespace
