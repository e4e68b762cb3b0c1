' Sorts a ListView's rows by one column and flips the direction on each Execute call. Execute
' stores the column and direction in fields, and Compare then reads them for every pair of rows
' the ListView compares.
Imports System.Windows.Forms
Public Class FileSorter
    Implements System.Collections.IComparer

    Private Column As Integer
    ''' <summary>
    ''' Starts as Descending, so the first Execute flips it to Ascending.
    ''' </summary>
    Private SortOrder As SortOrder = Windows.Forms.SortOrder.Descending
    Private BindingListView As ListView
    Public Sub New(ByVal BindingListView As ListView)
        Me.BindingListView = BindingListView
    End Sub
    Public Sub Execute(ByVal Column As Integer)
        Me.Column = Column
        If SortOrder = Windows.Forms.SortOrder.Ascending Then
            SortOrder = Windows.Forms.SortOrder.Descending
        Else
            SortOrder = Windows.Forms.SortOrder.Ascending
        End If

        ' Assigning the sorter makes the ListView sort at once, so Sort is called only when this
        ' comparer is already attached.
        If IsNothing(BindingListView.ListViewItemSorter) Then
            BindingListView.ListViewItemSorter = Me
        Else
            BindingListView.Sort()
        End If
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim A As String = CType(x, Windows.Forms.ListViewItem).SubItems(Column).Text
        Dim B As String = CType(y, Windows.Forms.ListViewItem).SubItems(Column).Text
        Dim Length As Integer, AF As Long, BF As Long
        If Column = 0 Then
            If SortOrder = Windows.Forms.SortOrder.Ascending Then
                Return Collections.Comparer.Default.Compare(A, B)
            Else
                Return Collections.Comparer.Default.Compare(B, A)
            End If
        ElseIf Column = 1 Then
            Length = Len(" KB")
        End If
        ' An empty cell becomes -1, so it sorts before any zero or positive number in ascending
        ' order. For example, "12 KB" in column 1 is cut to "12" and read as 12, while other
        ' columns parse the whole text.
        If A = "" Then
            AF = -1
        Else
            AF = Left(A, Len(A) - Length)
        End If
        If B = "" Then
            BF = -1
        Else
            BF = Left(B, Len(B) - Length)
        End If
        If SortOrder = Windows.Forms.SortOrder.Ascending Then
            Return Collections.Comparer.Default.Compare(AF, BF)
        Else
            Return Collections.Comparer.Default.Compare(BF, AF)
        End If
    End Function
End Class
