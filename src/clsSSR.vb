''' <summary>
''' Maps distinct integer sizes to code strings through parallel lists; reading an unknown size
''' gives "" and setting one is ignored.
''' </summary>
Public Class clsSSR
    Private _Num As New ArrayList
    Private _Symbol As New ArrayList
    Public Sub Add(ByVal value As Integer)
        If _Num.Contains(value) = False Then
            _Num.Add(value)
            _Symbol.Add("")
        End If
    End Sub
    Public Function Count() As Integer
        Return _Num.Count
    End Function
    Public Function Keys() As ArrayList
        Return _Num
    End Function
    Default Public Property Item(ByVal Key As Integer) As String
        Get
            If _Num.Contains(Key) Then
                Return _Symbol(_Num.IndexOf(Key))
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            If _Num.Contains(Key) Then
                _Symbol(_Num.IndexOf(Key)) = value
            Else

            End If
        End Set
    End Property
    ''' <summary>
    ''' Only the sizes are reordered, not the codes, so clsSSRs sorts while every code is still
    ''' empty.
    ''' </summary>
    Sub Sort()
        _Num.Sort()
    End Sub

End Class
