''' <summary>
''' On the device a touch on a menu entry's label reaches the panel beneath it; the desktop gives
''' it to the label. PassTouches hands the label's moves (in panel coordinates) and clicks on to the
''' panel's own handlers.
''' </summary>
Friend Module PanelTouch
    Friend Sub PassTouches(ByVal labels As IEnumerable(Of Control), ByVal move As MouseEventHandler, ByVal click As EventHandler)
        For Each c As Control In labels
            AddHandler c.MouseMove, Sub(s, a) move(s, New MouseEventArgs(a.Button, a.Clicks, a.X + CType(s, Control).Left, a.Y + CType(s, Control).Top, a.Delta))
            AddHandler c.Click, click
        Next
    End Sub
End Module
