' Loads a typing-data worksheet from an XlsxCreator: label rows in column A give Name, Version and
' Blank, the row labelled "Data" gives the column markers, and each row below it becomes a
' clsTypingData. MarkersRead has to run before DataRead, since DataRead reads exactly as many
' value columns as there are markers. Cells containing a character outside the single-byte range
' are turned red on the sheet and raise the flag returned by IsError. The other members read and
' write the parsed rows by index and treat out-of-range indexes as empty.
Option Strict Off
Option Explicit On
Imports AdvanceSoftware.ExcelCreator.Xlsx

Public Class clsTypingDatasXlsx
    Private _Name As String
    Private _Version As String
    Private _Blank As String
    ''' <summary>
    ''' Marker labels in the order found; an index here selects the matching value in every row and
    ''' is what Column returns.
    ''' </summary>
    Private _Marker As New ArrayList
    ''' <summary>
    ''' Parsed clsTypingData rows in sheet order; Datas exposes this very list.
    ''' </summary>
    Private _Data As New ArrayList
    ''' <summary>
    ''' Raised by a wide character in Blank or in any data cell, and never lowered once DataRead has
    ''' raised it.
    ''' </summary>
    Private _Error As Boolean

    Sub New(ByVal Xlsx As XlsxCreator)
        Dim L As Integer = 0 '行番号
        Dim C As Integer 'カラム番号
        Dim Range As String '(Excel A1番地)
        Dim Cont As Boolean ' 継続フラグ

        C = 0
        Cont = False

        _Name = ""
        _Version = ""
        _Blank = ""
        _Error = False
        ' The scan ends at a row whose column A reads "Data", or at the first empty one, which
        ' leaves no markers and no data. L and C advance together, so column B is read from the
        ' same row as the label.
        Do Until Cont = True Or CStr(Xlsx.Pos(0, L).Value) = ""
            Select Case CStr(Xlsx.Pos(0, L).Value)
                Case "Name"
                    _Name = CStr(Xlsx.Pos(1, C).Value)
                Case "Version"
                    _Version = CStr(Xlsx.Pos(1, C).Value)
                Case "Blank"
                    _Blank = CStr(Xlsx.Pos(1, C).Value)
                    ' Blank is met before Data, and the loop ends at Data, so this plain
                    ' assignment only sets the initial value that DataRead may later raise.
                    _Error = IsWide(_Blank)
                    If _Error = True Then
                        ' Row index C is zero-based while A1 rows start at 1, so C = 4 yields
                        ' "B5:B5".
                        Range = Format(C + 1, "B#:") & Format(C + 1, "B#")
                        Xlsx.Cell(Range).Attr.FontColor = Drawing.Color.Red
                    End If
                Case "Data"
                    ' This row carries the markers from column C onward, with data rows directly
                    ' under it; markers come first because DataRead sizes its rows by their
                    ' number.
                    MarkersRead(Xlsx, C, 1)
                    DataRead(Xlsx, C, 1)
                    ' Stops the label scan; rows after the Data block are not examined.
                    Cont = True
                Case Else
            End Select
            L = L + 1
            C = C + 1
        Loop

    End Sub

    ''' <summary>
    ''' Reads marker labels along row BaseL from column BaseC + 1 until an empty cell, appending
    ''' each to the list; BaseC = 1 means reading starts at column C.
    ''' </summary>
    Private Sub MarkersRead(ByVal Xlsx As XlsxCreator, ByVal BaseL As Integer, ByVal BaseC As Integer)
        Dim C As Integer
        Dim M As String
        Dim R As Integer


        C = BaseC + 1
        R = 0
        M = CStr(Xlsx.Pos(C, BaseL).Value)
        Do Until M = ""
            _Marker.Add(M)
            R = R + 1
            C = C + 1
            M = CStr(Xlsx.Pos(C, BaseL).Value)
        Loop

    End Sub

    ''' <summary>
    ''' Reads rows beneath the marker row until the name column BaseC is blank; each row yields its
    ''' name, one value per marker from the columns right of the name, and a memo from the column
    ''' just past the last marker.
    ''' </summary>
    Private Sub DataRead(ByVal Xlsx As XlsxCreator, ByVal BaseL As Integer, ByVal BaseC As Integer)
        Dim C As Integer
        Dim CL1 As Integer
        Dim Name As String
        Dim Dat() As String
        Dim Item As clsTypingData
        Dim Memo As String
        Dim Wide As Boolean
        Dim Range As String
        Dim L As Integer

        L = BaseL + 1
        CL1 = _Marker.Count - 1
        ' Allocated once from the marker count and reused for every row; zero markers give an
        ' empty array, leaving only name and memo.
        ReDim Dat(CL1)
        Name = CStr(Xlsx.Pos(BaseC, L).Value)
        Do Until Name = ""
            For C = 0 To CL1
                Dat(C) = CStr(Xlsx.Pos(BaseC + C + 1, L).Value)
                Wide = IsWide(Dat(C))
                If Wide = True Then
                    ' Converts the zero-based column into a single A1 letter: BaseC = 1, C = 1
                    ' gives "D", and L = 7 gives "D8:D8".
                    Range = Chr(Asc("A") + BaseC + C + 1)
                    Range = Range & Format(L + 1, "#:") & Range & Format(L + 1, "#")
                    Xlsx.Cell(Range).Attr.FontColor = Drawing.Color.Red
                    If _Error = False Then _Error = True
                End If
            Next

            ' The finished For loop leaves C at CL1 + 1, so with two markers in C and D the memo
            ' is read from E.
            Memo = CStr(Xlsx.Pos(BaseC + C + 1, L).Value)
            Item = New clsTypingData(Name)
            Item.Add(Dat)
            Item.Memo = Memo
            _Data.Add(Item)

            L = L + 1
            Name = CStr(Xlsx.Pos(BaseC, L).Value)
        Loop
    End Sub

    Property Name() As String
        Get
            Name = _Name
        End Get
        Set(ByVal Str As String)
            _Name = Str
        End Set
    End Property

    Property Version() As String
        Get
            Version = _Version
        End Get
        Set(ByVal Str As String)
            _Version = Str
        End Set
    End Property

    Property Blank() As String
        Get
            Blank = _Blank
        End Get
        Set(ByVal Str As String)
            _Blank = Str
        End Set
    End Property

    ''' <summary>
    ''' No range check here, so an out-of-range index raises the ArrayList's out-of-range exception
    ''' rather than returning an empty string.
    ''' </summary>
    Default Property Marker(ByVal Index As Integer) As String
        Get
            Marker = _Marker.Item(Index)
        End Get

        Set(ByVal value As String)
            _Marker.Item(Index) = value
        End Set
    End Property

    Function MarkerCount() As Integer
        MarkerCount = _Marker.Count
    End Function

    ''' <summary>
    ''' Zero-based position of the first matching marker, or -1 if there is none; usable as
    ''' DataItem's IndexD.
    ''' </summary>
    Function Column(ByVal Marker As String) As Integer
        Column = _Marker.IndexOf(Marker)
    End Function

    ''' <summary>
    ''' Name of the row at Index; an invalid index reads as an empty string and a write to it is
    ''' dropped.
    ''' </summary>
    Property DataKey(ByVal Index As Integer) As String
        Get
            If Index >= 0 And Index < _Data.Count Then
                Dim Item As clsTypingData
                Item = _Data.Item(Index)
                DataKey = Item.Name()
            Else
                DataKey = ""
            End If
        End Get
        Set(value As String)
            If Index >= 0 And Index < _Data.Count Then
                Dim Item As clsTypingData
                Item = _Data.Item(Index)
                Item.Name = value
            Else
            End If
        End Set
    End Property

    ''' <summary>
    ''' Value of marker IndexD in row IndexK; an invalid row or marker index reads as empty, and a
    ''' write then changes nothing.
    ''' </summary>
    Property DataItem(ByVal IndexK As Integer, ByVal IndexD As Integer) As String
        Get
            If IndexK >= 0 And IndexK < _Data.Count Then
                If IndexD >= 0 And IndexD < _Marker.Count Then
                    Dim Item As clsTypingData
                    Item = _Data.Item(IndexK)
                    DataItem = Item(IndexD)
                Else
                    DataItem = ""
                End If
            Else
                DataItem = ""
            End If
        End Get
        Set(value As String)
            If IndexK >= 0 And IndexK < _Data.Count Then
                If IndexD >= 0 And IndexD < _Marker.Count Then
                    Dim Item As clsTypingData
                    Item = _Data.Item(IndexK)
                    Item(IndexD) = value
                Else
                End If
            Else
            End If
        End Set

    End Property

    ''' <summary>
    ''' Hands out the internal list rather than a copy, so caller changes to it show up in every
    ''' indexed property.
    ''' </summary>
    Function Datas() As ArrayList
        Datas = _Data
    End Function

    Function IsError() As Boolean
        IsError = _Error
    End Function


    ''' <summary>
    ''' Memo of the row at Index, guarded by the same range check as DataKey.
    ''' </summary>
    Property Memo(ByVal Index As Integer) As String
        Get
            If Index >= 0 And Index < _Data.Count Then
                Dim Item As clsTypingData
                Item = _Data.Item(Index)
                Memo = Item.Memo
            Else
                Memo = ""
            End If
        End Get

        Set(ByVal value As String)
            If Index >= 0 And Index < _Data.Count Then
                Dim Item As clsTypingData
                Item = _Data.Item(Index)
                Item.Memo = value
            Else
            End If
        End Set
    End Property


    ''' <summary>
    ''' Scans characters left to right and returns True at the first Asc code outside 0 to 255, as
    ''' double-byte characters give under a DBCS code page; "" returns False, and "x1" returns False
    ''' because both codes are below 256.
    ''' </summary>
    Private Function IsWide(ByVal str As String) As Boolean
        Dim L As Integer
        Dim C As Integer

        IsWide = False
        C = 1
        L = Len(str)
        Do Until C > L Or IsWide = True
            Select Case Asc(Mid(str, C, 1))
                Case 0 To 255
                    C = C + 1
                Case Else
                    IsWide = True
            End Select
        Loop

    End Function
End Class
