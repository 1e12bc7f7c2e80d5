''' <summary>
''' Maps the names "Ctrl_a" through "Ctrl_z" to the numbers 1 through 26, filling the table once in
''' the constructor. Both lookup functions read that same table, so they always return the same
''' value for a name.
''' </summary>
Public Class KeyCode
    Private KeyHashTable As Hashtable
    Const Ctrl As String = "Ctrl"
    Private KeyNameTable As Char() = {"a"c, "b"c, "c"c, "d"c, "e"c, "f"c, "g"c, "h"c, "i"c, "j"c, _
                                      "k"c, "l"c, "m"c, "n"c, "o"c, "p"c, "q"c, "r"c, "s"c, "t"c, _
                                      "u"c, "v"c, "w"c, "x"c, "y"c, "z"c}
    Public Function GetKeyCode(ByVal KeyName As String) As Integer
        ' A name not in the table yields Nothing, which CInt turns into 0.
        Return CInt(KeyHashTable(KeyName))
    End Function

    Public Function GetCharCode(ByVal KeyName As String) As Integer
        Return CInt(KeyHashTable(KeyName))
    End Function
    Public Sub New()
        KeyHashTable = New Hashtable
        For i As Integer = 0 To 25
            ' For example, i = 2 stores "Ctrl_c" as 3. Keys are case-sensitive, so "Ctrl_C" is not
            ' found.
            KeyHashTable.Add(Ctrl & "_" & KeyNameTable(i), i + 1)
        Next
    End Sub
End Class
