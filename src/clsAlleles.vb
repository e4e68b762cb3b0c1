''' <summary>
''' Tallies, for each data column, which symbols occur across a list of typing rows, and reports the
''' symbols seen exactly once. The constructor fills one clsAllele per column, and GetUnique reads
''' their counts.
''' </summary>
Public Class clsAlleles
    Dim _Allele As New ArrayList
    Sub New(ByVal List As ArrayList, ByVal Blank As String, ByVal Repeat As Boolean)
        Dim TypingData As clsTypingData = List(0)
        ' The column count comes from the first row only.
        For index As Integer = 0 To TypingData.Count - 1
            Dim Allele As New clsAllele
            _Allele.Add(Allele)
        Next
        For Each TypingData In List
            For index As Integer = 0 To TypingData.Count - 1
                Dim Data As String = TypingData(index), Temp As String
                If Repeat Then
                    Temp = Data
                Else
                    ' Without Repeat, each symbol is kept once per row at its last position, so
                    ' "ABA" becomes "BA" and a row adds at most one count per symbol.
                    Temp = ""
                    For posi As Integer = 1 To Len(Data)
                        Dim Symbol As String = Mid(Data, posi, 1)
                        If posi = Len(Data) Or InStr(posi + 1, Data, Symbol, CompareMethod.Binary) = 0 Then
                            Temp &= Symbol
                        End If
                    Next
                End If
                Dim Allele As clsAllele = _Allele(index)
                For posi As Integer = 1 To Len(Temp)
                    Dim Symbol As String = Mid(Temp, posi, 1)
                    If Symbol <> Blank Then Allele.Add(Symbol)
                Next
            Next
        Next
    End Sub
    Function GetUnique() As String()
        Dim List(_Allele.Count - 1) As String
        For Index As Integer = 0 To _Allele.Count - 1
            Dim Allele As clsAllele = _Allele(Index)
            Dim Unique As String = ""
            For index2 As Integer = 0 To Allele.Count - 1
                ' A count of 1 means the symbol came from a single row, or, with Repeat, from a
                ' single occurrence.
                If Allele.Item(index2) = 1 Then
                    Unique &= Allele.Key(index2)
                End If
            Next
            List(Index) = Unique
        Next
        Return List
    End Function
End Class
