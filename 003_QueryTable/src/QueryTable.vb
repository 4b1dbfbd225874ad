' Runs a select query into a named table of a shared DataSet and binds that table to the control's
' DataSource. Each subclass first writes its base SELECT into sqlSelect and then calls
' GetResultSetProc. That method appends the optional WHERE and ORDER BY text and binds at most one
' positional ? value. QTDetail watches for product code edits and looks up the product with a
' QTProductInfo, which fills a table named Productinfo in the same DataSet. Connection and DataSet
' must be set before any load.
Option Strict On
Option Explicit On 

Imports System.ComponentModel

''' <summary>Windows Form Designer で使えるクエリ結果表示コンポーネントのサンプル</summary>
''' <remarks>実体は、DataGrid コントロール</remarks>
Partial Public MustInherit Class QueryTable

#Region "フィールド"

    Public Connection As System.Data.OleDb.OleDbConnection
    Public [Order] As String
    Public Where As String
    Public DataTable As System.Data.DataTable
    Public DataSet As System.Data.DataSet
    Protected sqlSelect As String = ""
    'Where 句の ? に渡す値
    Friend WhereValue As Object
#End Region

    Protected Sub GetResultSetProc()
        'WHERE キーワードの付加
        If Trim(Where) <> "" Then
            ' sqlSelect is extended in place, so each caller reassigns the base SELECT before
            ' every call; otherwise a second load would carry two WHERE clauses.
            sqlSelect += " WHERE " & Trim(Where)
        End If

        'ORDER BY キーワードの付加
        If Trim([Order]) <> "" Then
            sqlSelect += " ORDER BY " & Trim([Order])
        End If

        'コマンドオブジェクトの生成
        Dim cmdSelect As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(sqlSelect, Connection)
        ' Only one value is bound, and OleDb parameters are positional, so Where should hold at
        ' most one ?. For example, with Where "商品コード = ?" and WhereValue 5, the command becomes
        ' SELECT ... FROM 商品 WHERE 商品コード = ? with 5 bound.
        If Not WhereValue Is Nothing Then
            cmdSelect.Parameters.AddWithValue("?", WhereValue)
        End If

        ' DataSetオブジェクト生成済みとする
        Dim odaSelect As System.Data.OleDb.OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter
        'SelectCommandを設定
        odaSelect.SelectCommand = cmdSelect

        Dim objTable As Data.DataTable
        'テーブルがＤＳ上に既に存在するかチェック
        For Each objTable In DataSet.Tables
            ' The table is named after this component's Name, so components sharing a DataSet need
            ' different names. Clearing first keeps Fill from adding the new rows to the old ones.
            If objTable.TableName = Me.Name Then
                '存在する場合は、クリアします
                DataSet.Tables(Me.Name).Clear()
                Exit For
            End If
        Next

        odaSelect.Fill(DataSet, Me.Name)
        ' The table is read from the DataSet after Fill, since Fill creates it on the first load.
        DataTable = DataSet.Tables(Me.Name)

        Me.DataSource = DataTable

    End Sub
End Class

Public Class QTMaster
    Inherits QueryTable

    Public Sub GetResultSet()
        sqlSelect = "SELECT 受注コード, 受注.得意先コード, 受注日, 得意先名, 都道府県, 住所1" & _
                    " FROM 得意先 INNER JOIN 受注 ON 得意先.得意先コード = 受注.得意先コード"
        GetResultSetProc()
    End Sub

End Class


Public Class QTDetail
    Inherits QueryTable

    Public Sub GetResultSet()
        sqlSelect = "SELECT 受注コード, 受注明細.商品コード, 商品名, 受注明細.単価, 数量" & _
                    " FROM 商品 INNER JOIN 受注明細 ON 商品.商品コード = 受注明細.商品コード"
        GetResultSetProc()
        ' This must follow GetResultSetProc, because DataTable is assigned there. A reload refills
        ' the same table, so the handler added by the last load comes off first.
        RemoveHandler DataTable.ColumnChanging, AddressOf Column_Changing
        AddHandler DataTable.ColumnChanging, AddressOf Column_Changing
    End Sub

    Private Sub Column_Changing(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        ' The writes to 商品名 and 単価 below raise this event again for those columns, and those calls
        ' end here.
        If e.Column IsNot DataTable.Columns("商品コード") Then
            Exit Sub
        End If

        '商品コードが変更されていた場合の処理
        Dim prodInfo As QTProductInfo = New QTProductInfo
        ' Every lookup reuses the Productinfo table in the shared DataSet, which is cleared and
        ' refilled each time.
        prodInfo.Name = "Productinfo"
        prodInfo.Connection = Connection
        prodInfo.DataSet = DataSet

        prodInfo.Where = "商品コード = ?"
        prodInfo.WhereValue = e.ProposedValue

        prodInfo.GetResultSet()
        ' A code that matches no product is refused: the row keeps its old code, name and price.
        If prodInfo.DataTable.Rows.Count = 0 Then
            e.ProposedValue = e.Row("商品コード")
            Exit Sub
        End If
        e.Row("商品名") = prodInfo.DataTable.Rows(0)("商品名")
        e.Row("単価") = prodInfo.DataTable.Rows(0)("単価")

    End Sub

    ''' <summary>
    ''' The code in row RowNumber must match a product, because the first result row is read without
    ''' a count check.
    ''' </summary>
    Public Sub GetProductInfo(ByVal RowNumber As Integer)
        '商品名、単価を取得する
        Dim prodInfo As QTProductInfo = New QTProductInfo
        prodInfo.Name = "Productinfo"
        prodInfo.Connection = Connection
        prodInfo.DataSet = DataSet

        prodInfo.Where = "商品コード = ?"
        prodInfo.WhereValue = DataTable.Rows(RowNumber)("商品コード")

        prodInfo.GetResultSet()
        DataTable.Rows(RowNumber)("商品名") = prodInfo.DataTable.Rows(0)("商品名")
        DataTable.Rows(RowNumber)("単価") = prodInfo.DataTable.Rows(0)("単価")

    End Sub
End Class

Public Class QTProductInfo
    Inherits QueryTable

    Public Sub GetResultSet()
        sqlSelect = "SELECT 商品コード, 商品名, 単価" & _
                    " FROM 商品"
        GetResultSetProc()
    End Sub
End Class
