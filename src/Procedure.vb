' Holds an ordered list of procedure steps and a cursor over it. The navigation methods move the
' cursor only within bounds. reset rewinds the cursor and restores every step to its nominal
' value. The item properties return a shared blank ProcedureItem instead of failing when an index
' is out of range.
Option Strict On
Class Procedure
    Public name As String
    Public certnumber As String
    Public MeasurePresent As Boolean
    Public AdjustPresent As Boolean
    Public Items As New List(Of ProcedureItem)
    ''' <summary>
    ''' A single blank item is returned for every out-of-range index, so a caller that writes to it
    ''' changes that same shared blank item.
    ''' </summary>
    Dim EmptyItem As New ProcedureItem()

    Public ReadOnly Property CurrentItem As ProcedureItem
        Get
            If currentIndex_Renamed >= 0 AndAlso currentIndex_Renamed < Items.Count Then
                Return Items(currentIndex_Renamed)
            Else
                Return EmptyItem 'empty
            End If
        End Get
    End Property
    ''' <summary>
    ''' Indexing here is 1-based: p(1) is Items(0), and p(0) returns EmptyItem.
    ''' </summary>
    Default Public ReadOnly Property SpecificItem(ByVal TIndex As Integer) As ProcedureItem
        Get
            If TIndex - 1 >= 0 AndAlso TIndex - 1 < Items.Count Then
                Return Items(TIndex - 1)
            Else
                Return EmptyItem 'empty
            End If
        End Get
    End Property
    Dim currentIndex_Renamed As Integer
    Public ReadOnly Property CurrentIndex As Integer
        Get
            Return currentIndex_Renamed
        End Get
    End Property

    Function maxItems() As Integer
        Try
            Return Items.Count
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Sub reset()
        currentIndex_Renamed = 0
        For Each item As ProcedureItem In Items
            item.resetToNominal()
        Next
    End Sub
    Function [next]() As Boolean
        If currentIndex_Renamed + 1 < Items.Count Then
            currentIndex_Renamed += 1
            Return True
        Else
            Return False
        End If
    End Function
    Function prev() As Boolean
        If currentIndex_Renamed - 1 >= 0 Then
            currentIndex_Renamed -= 1
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Unlike the default property, newIndex is 0-based; an out-of-range index returns False and
    ''' leaves the cursor where it was.
    ''' </summary>
    Friend Function setTest(ByVal newIndex As Integer) As Boolean
        If newIndex >= 0 AndAlso newIndex < Items.Count Then
            currentIndex_Renamed = newIndex
            Return True
        Else
            Return False
        End If
    End Function
End Class
