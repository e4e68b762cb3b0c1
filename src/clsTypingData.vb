''' <summary>
''' Holds one sample: a name, an ordered list of string fields and a free memo.
''' </summary>
Public Class clsTypingData
    Private _Name As String
    Private _Data As New ArrayList
    Private _Memo As String
    Sub New(ByVal value As String)
        _Name = value
    End Sub
    Property Name() As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property
    Sub Add(value As String())
        For Each Item As String In value
            _Data.Add(Item)
        Next

    End Sub
    Function Count() As Integer
        Return _Data.Count
    End Function
    ''' <summary>
    ''' An out-of-range index reads as "" and a write to it is ignored, which lets clsSSRs read an
    ''' Index column that a shorter row lacks.
    ''' </summary>
    Default Property Data(Index As Integer) As String
        Get
            If Index >= 0 And Index < _Data.Count Then
                Return _Data(Index)
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            If Index >= 0 And Index < _Data.Count Then
                _Data(Index) = value
            Else

            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns the internal list itself, so changes made through it alter this row's fields.
    ''' </summary>
    Function Datas() As ArrayList
        Return _Data
    End Function
    Property Memo() As String
        Get
            Return _Memo
        End Get
        Set(ByVal Value As String)
            _Memo = Value
        End Set
    End Property

End Class
