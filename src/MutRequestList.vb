''' <summary>
''' The requests NewRequestDialog offers: entry 0 is the custom RAM request and entry 1 the custom
''' MUT request, both filled in by the dialog.
''' </summary>
Public Class MutRequestList
    Dim _requestList As New ArrayList()

    Public Sub New()
        _requestList.Add(New Requests("Custom RAM Request", "00", "", 0, "x"))
        _requestList.Add(New Requests("Custom MUT Request", "00", "", 0, "x"))
    End Sub

    Public Function count() As Integer
        Return _requestList.Count
    End Function

    Public Function requestAt(ByVal index As Integer) As Requests
        Return CType(_requestList.Item(index), Requests)
    End Function
End Class
