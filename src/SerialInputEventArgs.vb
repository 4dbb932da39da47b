''' <summary>
''' Carries one serial-input event: an EventType saying which kind of input or change occurred, and
''' an untyped value whose meaning depends on that type.
''' </summary>
Public Class SerialInputEventArgs : Inherits EventArgs
    Public type As EventType
    Public value As Object
    Public Sub New(ByVal type As EventType, ByVal value As Object)
        Me.type = type
        Me.value = value
    End Sub
    Public Enum EventType
        Update
        Keypad
        Value
        Ramp
        Increment
        Highlight
        Menu
        Rangekey
        Digitadjust
        OutputOn
        OffsetStore
        Readback
    End Enum
End Class
