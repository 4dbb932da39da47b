''' <summary>Start-up (Program.Main's exchanges) against the stand-in.</summary>
Public Class StartTests
    <Fact>
    Public Sub StartPathResetsReadsIdentityOptionsAndLock()
        ForgetOptions()
        Dim m As Long = Mark()
        Cal.reset()
        Dim id As String = Cal.readId()
        Assert.True(id.Split(" "c).Length >= 7, id)
        Cal.getScopeBandwidth()
        Assert.True(Cal.Get_lock_Status())
        Assert.Equal(30, Cal.Get_lock_Remaining())
        Dim sent As List(Of String) = Logged(m)
        Assert.Equal(New String() {"*RST", "S1", "*IDN?", "U", "U", "SYSTEM:UNLOCK:STATUS", "SYSTEM:UNLOCK:STATUS", "SYSTEM:UNLOCK:REMAINING"}, sent.ToArray())
        ' No message loop runs yet: the splash pumps its own messages, or Mono never paints it.
        Dim splash As New FormStartup, pumped As Boolean
        splash.Show() : splash.BeginInvoke(Sub() pumped = True)
        splash.DisplayStartText("Loading Settings...") : splash.Close()
        Assert.True(pumped)
    End Sub
End Class
