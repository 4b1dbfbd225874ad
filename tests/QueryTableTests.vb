Imports QueryTable

Public Class QueryTableTests

    ' The database that the build puts beside WindowsApplication9.exe, here the tests' output.
    Friend Shared Function NewConnection() As OleDb.OleDbConnection
        Dim Conn As New OleDb.OleDbConnection
        ' OleDbDataAdapter.Fill in this build reads only the Data Source part of this string and
        ' ignores the Provider key.
        Conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Northwind.mdb")
        Return Conn
    End Function

    Private Shared Function NewDetail(ByVal Where As String, ByVal Order As String) As QTDetail
        Dim Detail As New QTDetail
        Detail.Name = "detail" : Detail.Connection = NewConnection() : Detail.DataSet = New DataSet
        Detail.Where = Where : Detail.Order = Order
        Detail.GetResultSet()
        Return Detail
    End Function

    <Fact> Public Sub MasterJoinsOrdersWithCustomersAndRefillsTheSameTable()
        Dim Master As New QTMaster
        Master.Name = "master" : Master.Connection = NewConnection() : Master.DataSet = New DataSet
        Master.GetResultSet()
        ' A second call must refill the same table rather than append to it, so three rows are
        ' still expected.
        Master.GetResultSet()
        Dim T As DataTable = Master.DataSet.Tables("master")
        Assert.Same(T, Master.DataSource)
        Assert.Equal(3, T.Rows.Count)
        ' Select returns an array, so (0) throws if order 102 is missing.
        Dim Row As DataRow = T.Select("受注コード = 102")(0)
        Assert.Equal({"港屋", "兵庫県", "神戸市中央区海岸通3-4"}, {Row("得意先名"), Row("都道府県"), Row("住所1")})
        Assert.Equal(#4/3/2026#, Row("受注日"))
    End Sub

    <Fact> Public Sub DetailGivesOneOrderInTheGivenOrderAndEveryLineWithoutWhere()
        Dim T As DataTable = NewDetail("受注コード = 101", "受注明細.商品コード DESC").DataTable
        Assert.Equal({42, 11}, T.Rows.Cast(Of DataRow).Select(Function(R) CInt(R("商品コード"))))
        Assert.Equal("味噌", T.Rows(0)("商品名"))
        ' A Where of only a space and an empty Order are expected to give all five lines of every
        ' order.
        Assert.Equal(5, NewDetail(" ", "").DataTable.Rows.Count)
    End Sub

    <Fact> Public Sub EditedProductCodeFillsNameAndPriceOrIsRefusedAndGetProductInfoReadsEachRow()
        Dim Detail As QTDetail = NewDetail("受注コード = 101", "受注明細.商品コード")
        Detail.DataTable.Rows(0)("商品コード") = 72
        Assert.Equal({"醤油", "600"}, {Detail.DataTable.Rows(0)("商品名"), Detail.DataTable.Rows(0)("単価").ToString})
        ' Product 99 does not exist, so the row is expected to keep code 72 with its name and
        ' price.
        Detail.DataTable.Rows(0)("商品コード") = 99
        Assert.Equal({"72", "醤油", "600"}, {Detail.DataTable.Rows(0)("商品コード").ToString, Detail.DataTable.Rows(0)("商品名"), Detail.DataTable.Rows(0)("単価").ToString})
        ' Clearing the name and then calling GetProductInfo(1) should restore it from the row's
        ' own 商品コード, which is 42 when the lines are sorted ascending as 11, 42, 72.
        Detail.DataTable.Rows(1)("商品名") = ""
        Detail.GetProductInfo(1)
        Assert.Equal({"味噌", "450"}, {Detail.DataTable.Rows(1)("商品名"), Detail.DataTable.Rows(1)("単価").ToString})
    End Sub
End Class
