' JoinTableProc as a caller uses it: joins orders with their customers, one order's lines with
' their products, then writes an edit and a deletion back into 受注明細.
Imports JoinTableProc

Module Example

    Sub Main()
        ' Four in-memory tables stand in for a database, so every join below reads only from DS;
        ' each row's values follow its table's column list.
        Dim DS As New DataSet
        AddTable(DS, "得意先", {"得意先コード", "得意先名", "都道府県", "住所1"}, {GetType(Integer), GetType(String), GetType(String), GetType(String)}, _
            {1, "青葉商店", "宮城県", "仙台市青葉区一番町1-2"}, {2, "港屋", "兵庫県", "神戸市中央区海岸通3-4"})
        AddTable(DS, "受注", {"受注コード", "得意先コード", "受注日"}, {GetType(Integer), GetType(Integer), GetType(Date)}, _
            {102, 2, #4/3/2026#}, {101, 1, #4/1/2026#}, {103, 1, #4/7/2026#})
        AddTable(DS, "商品", {"商品コード", "商品名", "単価"}, {GetType(Integer), GetType(String), GetType(Decimal)}, _
            {11, "緑茶", 800D}, {42, "味噌", 450D}, {72, "醤油", 600D})
        AddTable(DS, "受注明細", {"受注コード", "商品コード", "単価", "数量", "割引"}, {GetType(Integer), GetType(Integer), GetType(Decimal), GetType(Short), GetType(Single)}, _
            {101, 11, 800D, 10, 0.0F}, {101, 42, 450D, 4, 0.0F}, {101, 72, 600D, 5, 0.2F}, {102, 72, 600D, 6, 0.0F})

        Dim Master As New JQTMaster
        Master.DataSet = DS
        ' The master gets an empty DataSet for its results, and the detail reuses that same
        ' DataSet, so both joined tables sit together in one DataSet.
        Master.DataSetJoinTable = New DataSet
        Master.GetResultSet()
        Print(Master.DataTableMaster)

        Dim Detail As New JQTDetail
        Detail.DataSet = DS
        Detail.DataSetJoinTable = Master.DataSetJoinTable
        ' JCode is passed as text even though 受注コード is an Integer column.
        Detail.JCode = "101"
        Detail.GetResultSet()
        Print(Detail.DataTableDetail)

        ' The handler must be attached before Delete, so that the deleted line is recorded and
        ' JoinTableWrite can later remove it from 受注明細.
        AddHandler Detail.DataTableDetail.RowDeleting, Sub(sender, e) JoinTableRowDeleting(sender, e, Detail.DataTableDetail)
        ' A deleted row stays in Rows until changes are accepted, so Rows(0) below still refers to
        ' the first line.
        Detail.DataTableDetail.Rows(1).Delete()
        Detail.DataTableDetail.Rows(0)("数量") = 12
        ' The two key columns together identify which 受注明細 row each edited or deleted line
        ' matches.
        JoinTableWrite(Detail.DataTableDetail, DS.Tables("受注明細"), {"受注コード", "商品コード"})
        Print(DS.Tables("受注明細"))
        DropDeleteLogTable(Detail.DataTableDetail)
    End Sub

    ''' <summary>
    ''' Columns and Types are paired by index, so Types needs an entry for every column, and each
    ''' row's values must be in column order with convertible types, or Rows.Add throws.
    ''' </summary>
    Sub AddTable(ByVal DS As DataSet, ByVal Name As String, ByVal Columns As String(), ByVal Types As Type(), ByVal ParamArray Rows As Object()())
        Dim T As DataTable = DS.Tables.Add(Name)
        For I As Integer = 0 To UBound(Columns)
            T.Columns.Add(Columns(I), Types(I))
        Next
        For Each Row As Object() In Rows
            T.Rows.Add(Row)
        Next
    End Sub

    Sub Print(ByVal T As DataTable)
        Console.WriteLine("[" & T.TableName & "]")
        Console.WriteLine(String.Join(vbTab, T.Columns.Cast(Of DataColumn).Select(Function(C) C.ColumnName)))
        For Each Row As DataRow In T.Rows
            ' Values print with their default ToString, so dates and decimals follow the current
            ' culture.
            Console.WriteLine(String.Join(vbTab, Row.ItemArray))
        Next
        Console.WriteLine()
    End Sub
End Module
