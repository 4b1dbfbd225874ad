Imports WindowsApplication9

Public Class Form1Tests

    ' The order that lblCode shows, checked against the master table's current row, and the
    ' detail grid holding only that order's lines.
    Private Shared Sub AssertShowsOrder(ByVal F As Form1, ByVal Position As Integer)
        Dim Master As DataTable = CType(F.Controls("master"), QueryTable.QTMaster).DataTable
        Dim Detail As DataTable = CType(F.Controls("detail"), QueryTable.QTDetail).DataTable
        Dim Code As Integer = CInt(Master.Rows(Position)("受注コード"))
        Assert.Equal(Code.ToString, F.Controls("lblCode").Text)
        Assert.Equal(Master.Rows(Position)("得意先名").ToString, F.Controls("lblName").Text)
        Assert.NotEmpty(Detail.Rows)
        Assert.All(Detail.Rows.Cast(Of DataRow), Sub(R) Assert.Equal(Code, CInt(R("受注コード"))))
    End Sub

    <Fact> Public Sub StartShowsTheFirstOrderWithItsLines()
        Using F As New Form1
            F.Show()
            AssertShowsOrder(F, 0)
        End Using
    End Sub

    <Fact> Public Sub EditingAProductCodeInTheGridFillsNameAndPrice()
        Using F As New Form1
            F.Show()
            Dim Grid As QueryTable.QTDetail = CType(F.Controls("detail"), QueryTable.QTDetail)
            Grid(0, 1) = 72
            Assert.Equal({"醤油", "600"}, {Grid(0, 2).ToString, Grid(0, 3).ToString})
        End Using
    End Sub

    ' At the ends the buttons show a modal MsgBox, so only the moves inside are clicked here.
    <Fact> Public Sub NextAndPreviousMoveTheHeaderAndTheLines()
        Using F As New Form1
            F.Show()
            CType(F.Controls("btnNext"), Button).PerformClick()
            AssertShowsOrder(F, 1)
            CType(F.Controls("btnPre"), Button).PerformClick()
            AssertShowsOrder(F, 0)
        End Using
    End Sub
End Class
