' Stand-in, not the commercial Excel library: its .xlsx/.xlsm creator, with System.Drawing colours,
' on NPOI. No served package writes .xlsb, so such a book is refused.
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

Namespace AdvanceSoftware.ExcelCreator.Xlsx
    Public Class XlsxCreator
        Inherits NpoiBook(Of System.Drawing.Color)

        Public Sub DeleteSheet(ByVal Index As Integer, ByVal Count As Integer)
            RemoveSheets(Index, Count)
        End Sub

        Protected Overrides Sub SetFontColor(ByVal Font As IFont, ByVal Color As System.Drawing.Color)
            CType(Font, XSSFFont).SetColor(New XSSFColor(Color))
        End Sub

        Protected Overrides Sub SetFillColor(ByVal Style As ICellStyle, ByVal Color As System.Drawing.Color)
            CType(Style, XSSFCellStyle).SetFillForegroundColor(New XSSFColor(Color))
        End Sub
    End Class
End Namespace
