' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the soft keyboard control of Windows CE.
' The original platform control has no package; MainForm only creates it, so this plain
' class takes the container it is created with and does nothing else.
Namespace Global.Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub
    End Class
End Namespace
