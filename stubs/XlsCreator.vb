' Stand-in, not the commercial Excel library: its .xls creator, with palette-index colours, on NPOI.
Imports NPOI.SS.UserModel

Namespace ExcelCreator
    Public Class XlsCreator
        Inherits NpoiBook(Of Integer)

        Public Sub DelSheet(ByVal Index As Integer, ByVal Count As Integer)
            RemoveSheets(Index, Count)
        End Sub

        Protected Overrides Sub SetFontColor(ByVal Font As IFont, ByVal Color As Integer)
            Font.Color = CShort(Color)
        End Sub

        Protected Overrides Sub SetFillColor(ByVal Style As ICellStyle, ByVal Color As Integer)
            Style.FillForegroundColor = CShort(Color)
        End Sub
    End Class
End Namespace
