''' <summary>
''' Counts how often each symbol is added, using two parallel lists in which position i holds a
''' symbol and its count; Key and Item read both by that first-seen position.
''' </summary>
Public Class clsAllele
    Dim _Symbol As New ArrayList
    Dim _Count As New ArrayList
    Sub Add(ByVal value As String)
        If _Symbol.Contains(value) = False Then
            _Symbol.Add(value)
            _Count.Add(1)
        Else
            Dim index As Integer = _Symbol.IndexOf(value)
            _Count(index) += 1
        End If
    End Sub
    Function Count() As Integer
        Return _Symbol.Count
    End Function
    Function Key(ByVal Index As Integer) As String
        Return _Symbol(Index)
    End Function
    Function Item(ByVal index As Integer) As Integer
        Return _Count(index)
    End Function

End Class
