''' <summary>
''' Shows one main form, fills its four file and sheet fields, and presses Exit, which must dispose
''' the form; a second form must then show the same four values. The sample sheet name includes
''' Now.Ticks, so a value saved by an earlier run cannot pass.
''' </summary>
Public Class MainFormTests
    <Fact>
    Public Sub ExitSavesTheFieldsThatTheNextStartRestores()
        Dim Fields As String() = {"txtMasterFile", "txtMasterSheet", "txtSampleFile", "txtSampleSheet"}
        Dim Values As String() = {"\data\cultivars.xls", "Cultivars", "\data\foods.xlsx", "Foods " & Now.Ticks}
        Dim First As New frmMixAssort
        First.Show()
        Assert.Equal("I am wake up.", Find(Of Label)(First, "lblMessage").Text)
        For i As Integer = 0 To 3
            Find(Of TextBox)(First, Fields(i)).Text = Values(i)
        Next
        Find(Of Button)(First, "btnExit").PerformClick()
        Assert.True(First.IsDisposed)

        Using Second As New frmMixAssort
            Second.Show()
            For i As Integer = 0 To 3
                Assert.Equal(Values(i), Find(Of TextBox)(Second, Fields(i)).Text)
            Next
        End Using
    End Sub
End Class
