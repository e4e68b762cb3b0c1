''' <summary>
''' Turns allele size strings in chosen columns of typing rows into per-marker letter codes. The
''' constructor collects every distinct size for each marker, sorts the sizes and codes them "A",
''' "B" and so on. Add later folds in more rows without recoding existing sizes. Both fill the same
''' clsSSR list, so Add must follow construction, and Data and List read the result.
''' </summary>
Public Class clsSSRs
    Dim _SSR As New ArrayList
    Sub New(ByVal List As ArrayList, ByVal Blank As String, ByVal Index As Integer())
        ' Index fixes the marker count and maps each marker position to a data column, so the
        ' rows may hold markers that Index leaves out.
        Dim TypingData As clsTypingData = List(0)
        For pos As Integer = 0 To Index.Length - 1
            Dim SSR As New clsSSR
            _SSR.Add(SSR)
        Next
        For Each TypingData In List
            For Posi As Integer = 0 To Index.Length - 1
                ' Index(Posi) picks the column; a column past the end of the row reads as ""
                ' through clsTypingData.
                Dim Data As String = TypingData(Index(Posi)), Length As Integer
                Dim A As Integer, B As Integer, Temp As String
                Dim SSR As clsSSR = _SSR(Posi)
                Length = Len(Data)
                A = 1
                Do
                    ' A comma is looked for first, then a slash, so "120/124" yields the tokens
                    ' "120" and "124". A becomes 0 after the last token, which ends the loop.
                    If InStr(A, Data, ",") > 0 Then
                        B = InStr(A, Data, ",")
                    ElseIf InStr(A, Data, "/") > 0 Then
                        B = InStr(A, Data, "/")
                    Else
                        B = 0
                    End If
                    If B > 0 Then
                        Temp = Mid(Data, A, B - A)
                        A = B + 1
                    Else
                        Temp = Mid(Data, A, Length - A + 1)
                        A = 0
                    End If
                    If Temp <> Blank Then
                        ' Val reads the leading number, so a token other than Blank that holds no
                        ' digits, including an empty one, becomes size 0.
                        Dim Key As Integer = Val(Temp)
                        SSR.Add(Key)
                    End If
                Loop Until A = 0
            Next
        Next
        For Each SSR As clsSSR In _SSR
            ' Sorting before any code is set keeps sizes and codes aligned; sizes 124, 120 and 130
            ' become 120=A, 124=B and 130=C.
            SSR.Sort()
            Dim CharCode As Integer = Asc("A")
            For Each Key As Integer In SSR.Keys
                SSR.Item(Key) = Chr(CharCode)
                CharCode += 1
            Next
        Next
    End Sub

    ''' <summary>
    ''' Adds samples to the existing coding; Index must have as many markers as the first one
    ''' had.
    ''' </summary>
    Sub Add(ByVal List As ArrayList, ByVal Blank As String, ByVal Index As Integer())
        Dim Length As Integer, A As Integer, B As Integer, Temp As String
        For Each TypingData As clsTypingData In List
            For Posi As Integer = 0 To Index.Length - 1
                Dim Data As String = TypingData(Index(Posi))
                Dim SSR As clsSSR = _SSR(Posi)
                Length = Len(Data)
                A = 1
                Do
                    If InStr(A, Data, ",") > 0 Then
                        B = InStr(A, Data, ",")
                    ElseIf InStr(A, Data, "/") > 0 Then
                        B = InStr(A, Data, "/")
                    Else
                        B = 0
                    End If
                    If B > 0 Then
                        Temp = Mid(Data, A, B - A)
                        A = B + 1
                    Else
                        Temp = Mid(Data, A, Length - A + 1)
                        A = 0
                    End If
                    If Temp <> Blank Then
                        Dim Key As Integer = Val(Temp)
                        SSR.Add(Key)
                    End If
                Loop Until A = 0
            Next
        Next
        ' Sizes not seen before are appended unsorted and get lowercase codes in order of first
        ' appearance, from "a" or past the last code given; earlier codes stay unchanged.
        For Each SSR As clsSSR In _SSR
            ' Uppercase codes are below "a" and never move the counter, but a lowercase code from
            ' an earlier Add pushes it past that code. So when codes A, a and b are already set, a
            ' new size gets "c".
            Dim CharCode As Integer = Asc("a")
            For Each Key As Integer In SSR.Keys
                If SSR.Item(Key) = "" Then
                    SSR.Item(Key) = Chr(CharCode)
                    CharCode += 1
                ElseIf Asc(SSR.Item(Key)) >= CharCode Then
                    CharCode = Asc(SSR.Item(Key)) + 1
                End If
            Next
        Next
    End Sub
    Function Data(ByVal Index As Integer) As clsSSR
        Return _SSR(Index)
    End Function
    Function List() As ArrayList
        Return _SSR
    End Function
End Class
