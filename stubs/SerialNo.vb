' Stand-in for the maker's licence check, whose serial scheme is not in these files. It is not
' rebuilt here: it refuses every serial, so save, save-as and export stay closed.
Public Class SerialNo
    Public Function CheckSerialNo(ByVal ComputerName As String, ByVal SerialNo As String) As Boolean
        Return False
    End Function
End Class
