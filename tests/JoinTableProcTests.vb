Imports JoinTableProc

Public Class JoinTableProcTests

    ' 受注 3 and 1 belong to 得意先 10, 受注 2 to 20; 受注 4 names a missing 得意先.
    Private Shared Function NewDataSet() As DataSet
        Dim DS As New DataSet
        With DS.Tables.Add("得意先").Columns
            .Add("得意先コード", GetType(Integer)) : .Add("得意先名", GetType(String))
            .Add("都道府県", GetType(String)) : .Add("住所1", GetType(String))
        End With
        DS.Tables("得意先").Rows.Add(10, "山田商店", "東京都", "港区1") : DS.Tables("得意先").Rows.Add(20, "川口商事", "大阪府", "北区2")
        With DS.Tables.Add("受注").Columns
            .Add("受注コード", GetType(Integer)) : .Add("得意先コード", GetType(Integer)) : .Add("受注日", GetType(Date))
        End With
        ' The orders are added out of code order, and order 4 names customer 99, which is missing
        ' from 得意先, so the master test can check both the sorting and the dropping.
        For Each R As Object() In {New Object() {3, 10, #4/3/2026#}, New Object() {1, 10, #4/1/2026#}, New Object() {2, 20, #4/2/2026#}, New Object() {4, 99, #4/4/2026#}}
            DS.Tables("受注").Rows.Add(R)
        Next
        With DS.Tables.Add("商品").Columns
            .Add("商品コード", GetType(Integer)) : .Add("商品名", GetType(String)) : .Add("単価", GetType(Decimal))
        End With
        DS.Tables("商品").Rows.Add(11, "チーズ", 2100D) : DS.Tables("商品").Rows.Add(42, "麺", 980D)
        With DS.Tables.Add("受注明細").Columns
            .Add("受注コード", GetType(Integer)) : .Add("商品コード", GetType(Integer)) : .Add("単価", GetType(Decimal))
            .Add("数量", GetType(Short)) : .Add("割引", GetType(Single))
        End With
        ' These give the subtotals checked later: 1200 × 5 = 6000, and 1000 × 3 × (1 − 0.1) =
        ' 2700.
        DS.Tables("受注明細").Rows.Add(1, 11, 1200D, 5, 0.0F) : DS.Tables("受注明細").Rows.Add(1, 42, 1000D, 3, 0.1F)
        ' Order 2's line must not appear in order 1's detail.
        DS.Tables("受注明細").Rows.Add(2, 11, 2100D, 1, 0.0F)
        Return DS
    End Function

    Private Shared Function NewDetail(ByVal DS As DataSet, ByVal JCode As String) As JQTDetail
        Dim Detail As New JQTDetail
        ' Each detail gets its own empty result DataSet, so tests share no joined tables.
        Detail.DataSet = DS : Detail.DataSetJoinTable = New DataSet : Detail.JCode = JCode
        Detail.GetResultSet()
        Return Detail
    End Function

    <Fact> Public Sub MasterJoinsOrdersWithCustomersSortedAndDropsOrphans()
        Dim Master As New JQTMaster
        Master.DataSet = NewDataSet() : Master.DataSetJoinTable = New DataSet
        Master.GetResultSet()
        Dim T As DataTable = Master.DataSetJoinTable.Tables("DataTableMaster")
        Assert.Same(T, Master.DataTableMaster)
        ' The orders go in as 3, 1, 2, 4 and are expected out as 1, 2, 3; order 4 has no customer
        ' and is expected to be gone, so row 1 is order 2 of 川口商事.
        Assert.Equal({1, 2, 3}, T.Rows.Cast(Of DataRow).Select(Function(R) CInt(R("受注コード"))))
        Assert.Equal("川口商事", T.Rows(1)("得意先名"))
        Assert.Equal("大阪府", T.Rows(1)("都道府県"))
    End Sub

    <Fact> Public Sub DetailKeepsOneOrderWithProductNamesAndSubtotal()
        Dim T As DataTable = NewDetail(NewDataSet(), "1").DataSetJoinTable.Tables("DataTableDetail")
        Assert.Equal(2, T.Rows.Count)
        Assert.Equal("麺", T.Rows(1)("商品名"))
        Assert.Equal(GetType(Integer), T.Columns("小計").DataType)
        Assert.Equal(6000, T.Rows(0)("小計"))
        Assert.Equal(2700, T.Rows(1)("小計"))
    End Sub

    <Fact> Public Sub JoinTableOuterMultipleMatchesAndRerun()
        Dim DS As DataSet = NewDataSet()
        Dim Work As New DataSet
        ' Each row of Fld pairs a source table name with one of its columns.
        Dim Fld(,) As String = {{"受注", "受注コード"}, {"得意先", "得意先名"}}
        ' OUTER on a unique key keeps the order whose customer is missing, with DBNull.
        Dim T As DataTable = JoinTable(Fld, DS.Tables("受注"), "OUTER", DS.Tables("得意先"), "得意先コード", "", "", "受注コード", "", "", Work, "J")
        Assert.Equal(4, T.Rows.Count)
        Assert.True(IsDBNull(T.Rows(3)("得意先名")))
        ' A non-unique right key gives one row per matching detail row; the re-run replaces "J".
        Dim Fld2(,) As String = {{"受注", "受注コード"}, {"受注明細", "商品コード"}}
        ' Order 1 matches two lines and order 2 one, while orders 3 and 4 match none, so three
        ' rows are expected, with products 11, 42, 11.
        T = JoinTable(Fld2, DS.Tables("受注"), "INNER", DS.Tables("受注明細"), "受注コード", "", "", "受注コード", "", "商品コード", Work, "J")
        ' Only one table is expected because the second call reuses the name "J".
        Assert.Equal(1, Work.Tables.Count)
        Assert.Same(T, Work.Tables("J"))
        Assert.Equal({11, 42, 11}, T.Rows.Cast(Of DataRow).Select(Function(R) CInt(R("商品コード"))))
    End Sub

    <Fact> Public Sub DeleteLogWriteBackAndDropLog()
        Dim DS As DataSet = NewDataSet()
        Dim Detail As JQTDetail = NewDetail(DS, "1")
        Dim T As DataTable = Detail.DataTableDetail
        AddHandler T.RowDeleting, Sub(s, e) JoinTableRowDeleting(s, e, Detail.DataTableDetail)
        T.Rows(1).Delete()
        ' A deleted line is expected to be copied into a DataTableDetail_Delete table in the same
        ' DataSet.
        Assert.Equal(1, T.DataSet.Tables("DataTableDetail_Delete").Rows.Count)
        T.Rows(0)("数量") = 7
        ' The values follow DataTableDetail's column order, with 商品名 third; product 99 is absent
        ' from 商品, yet the line is still expected to be written back with price 500.
        T.Rows.Add(1, 99, "新", 500D, 2, 0.0F)
        Dim Org As DataTable = DS.Tables("受注明細")
        ' One call is expected to apply the edit, the insertion and the deletion, and then to
        ' empty the delete log.
        JoinTableWrite(T, Org, {"受注コード", "商品コード"})
        Assert.Equal(7, CInt(Org.Rows.Find({1, 11})("数量")))
        Assert.Equal(500D, Org.Rows.Find({1, 99})("単価"))
        Assert.Null(Org.Rows.Find({1, 42}))
        Assert.Equal(0, T.DataSet.Tables("DataTableDetail_Delete").Rows.Count)

        DropDeleteLogTable(T)
        Assert.False(T.DataSet.Tables.Contains("DataTableDetail_Delete"))
        ' The RowDeleting handler is still attached, so a delete after the drop is expected to
        ' bring the log table back with one row.
        T.Rows(0).Delete()
        Assert.Equal(1, T.DataSet.Tables("DataTableDetail_Delete").Rows.Count)
    End Sub
End Class
