''' <summary>
''' Builds flat joined tables from two tables of one DataSet, logs rows deleted from such a table,
''' and writes edited joined rows back to a parent table. JQTMaster and JQTDetail need DataSet,
''' DataSetJoinTable and, for the detail, JCode set before GetResultSet. GetResultSet passes a field
''' list to JoinTable and keeps the result in DataTableMaster or DataTableDetail.
''' JoinTableRowDeleting fills a "&lt;table&gt;_Delete" log. JoinTableWrite upserts rows into the
''' parent by key and then removes the rows named in that log.
''' </summary>
Public MustInherit Class ClassJoinTableProc

	Public DataTable As DataTable		'ワークテーブル
	Public DataSet As DataSet		'元のデータセット
	Public DataTableMaster As DataTable	'マスタテーブル
	Public DataTableDetail As DataTable	'明細テーブル
	Public DataSetJoinTable As DataSet	'結合テーブル
	Public JCode As String				'キーの値

	Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows.Forms フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
End Class

#Region "JQTMaster"
Public Class JQTMaster
	Inherits ClassJoinTableProc

	Public Sub New()
		MyBase.New()
	End Sub
	Public Overloads Sub GetResultSet()
		' Each row pairs a source table name with a column name, and the row order sets the column
		' order of the result.
		Dim Fld(5, 1) As String
		Fld(0, 0) = "受注" : Fld(0, 1) = "受注コード"
		Fld(1, 0) = "受注" : Fld(1, 1) = "受注日"
		Fld(2, 0) = "得意先" : Fld(2, 1) = "得意先名"
		Fld(3, 0) = "得意先" : Fld(3, 1) = "得意先コード"
		Fld(4, 0) = "得意先" : Fld(4, 1) = "都道府県"
		Fld(5, 0) = "得意先" : Fld(5, 1) = "住所1"
		' Rows of 受注 are matched to 得意先 on 得意先コード and sorted by 受注コード; INNER drops orders with no
		' matching 得意先.
		Me.DataTableMaster = JoinTable( _
			Fld, Me.DataSet.Tables("受注"), "INNER", Me.DataSet.Tables("得意先"), _
			"得意先コード", "", "", _
			"受注コード", "", "", Me.DataSetJoinTable, "DataTableMaster")
	End Sub
End Class
#End Region

#Region "JQTDetail"
Public Class JQTDetail
	Inherits ClassJoinTableProc

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overloads Sub GetResultSet()
		Dim Fld(5, 1) As String
		Fld(0, 0) = "受注明細" : Fld(0, 1) = "受注コード"
		Fld(1, 0) = "商品" : Fld(1, 1) = "商品コード"
		Fld(2, 0) = "商品" : Fld(2, 1) = "商品名"
		Fld(3, 0) = "受注明細" : Fld(3, 1) = "単価"
		Fld(4, 0) = "受注明細" : Fld(4, 1) = "数量"
		Fld(5, 0) = "受注明細" : Fld(5, 1) = "割引"
		' The filter keeps only the lines of the order in JCode, so JCode must be set first.
		Me.DataTableDetail = JoinTable( _
			Fld, Me.DataSet.Tables("受注明細"), "INNER", Me.DataSet.Tables("商品"), _
			"商品コード", "", "受注コード='" & JCode & "'", _
			"受注コード", "", "", Me.DataSetJoinTable, "DataTableDetail")
		' An expression column is recomputed from each row, e.g. 単価 1000, 数量 3, 割引 0.1 gives
		' (1000*3*0.9/100)*100 = 2700.
		Me.DataTableDetail.Columns.Add("小計", Type.GetType("System.Int32"), "(単価*数量*(1-割引)/100)*100")
	End Sub
End Class
#End Region

Public Module JoinTableProc
#Region "プロシージャ・モジュール"
	Public Function JoinTable(ByRef _fieldList(,) As String, ByRef _orgtable As DataTable, _
								ByVal _joinStyle As String, ByRef _joinTable As DataTable, _
								ByVal _keyField As String, ByVal _rkeyField As String, ByVal _cond As String, ByVal _sort As String, _
								ByVal _rcond As String, ByVal _rsort As String, ByVal _WorkDataSet As DataSet, ByVal _new_table As String) As DataTable
		Dim df As DataView
		Dim d2 As DataView
		Dim I, J, K, L As Integer
		Dim Drow As DataRow
		Dim Cnt1, Cnt2 As Integer
		Dim dt0, dt As DataTable
		Dim Row As DataRow
		Dim KeyArray(0) As DataColumn
		Dim Flag As Integer	'結合先にデータが無く行を追加しない時1

		' An empty right key means both tables use the same key column name.
		If _rkeyField = "" Then _rkeyField = _keyField

		'条件およびソート順が設定されている時
		If Trim(_cond) <> "" Or Trim(_sort) <> "" Then
			' A new view is made only when a filter or sort is given; otherwise the table's
			' default view is used as it stands.
			df = New DataView(_orgtable, _cond, _sort, DataViewRowState.CurrentRows)
		Else
			df = _orgtable.DefaultView
		End If
		Cnt1 = df.Count

		'作業データセットに古いテーブルがあれば削除する
		For Each dt0 In _WorkDataSet.Tables
			If dt0.TableName = _new_table Then
				' Exit For is needed because removing from Tables while enumerating it would break
				' the For Each.
				_WorkDataSet.Tables.Remove(_new_table)
				Exit For
			End If
		Next

		'データテーブル追加
		dt = _WorkDataSet.Tables.Add(_new_table)

		'フィールド追加（同じフィールドが含まれていても一旦すべて追加する）
		For I = 0 To UBound(_fieldList)
			' Columns are named by column name alone, and each type is read from the named table
			' in that table's DataSet.
			If _joinTable.TableName = _fieldList(I, 0) Then
				dt.Columns.Add(_fieldList(I, 1), _
					_joinTable.DataSet.Tables(_fieldList(I, 0)).Columns(_fieldList(I, 1)).DataType)
			Else
				dt.Columns.Add(_fieldList(I, 1), _
				df.Table.DataSet.Tables(_fieldList(I, 0)).Columns(_fieldList(I, 1)).DataType)
			End If
		Next

		'ユニークキーなし
		KeyArray(0) = _joinTable.Columns(_rkeyField)
		J = 0
		Try
			' Setting the key throws if the key values are not unique. J = 1 then switches to
			' filtered views, so one master row can match several rows. The key stays set on
			' _joinTable afterwards.
			_joinTable.PrimaryKey = KeyArray
		Catch
			J = 1
		End Try

		'条件が指定されている時
		If Trim(_rcond) <> "" Then _rcond = " AND " & _rcond

		'マスター側のデータセット
		For I = 0 To Cnt1 - 1
			Flag = 0
			Cnt2 = 0
			If J = 0 Then
				Drow = _joinTable.Rows.Find(df.Item(I)(_keyField))
			Else
				Dim Cond As String = _rkeyField & " = '" & df.Item(I)(_keyField) & "'" & _rcond
				d2 = New DataView(_joinTable, Cond, _rsort, DataViewRowState.CurrentRows)
				Cnt2 = d2.Count
			End If

			'明細側のデータセット
			K = 0
			' The loop runs once when J = 0, and Cnt2 times when J = 1. For example, 3 matching
			' rows give 3 output rows, and 0 matches give none even for OUTER.
			Do While (K = 0 And J = 0) Or (K < Cnt2 And J = 1)
				Row = dt.NewRow()
				For L = 0 To UBound(_fieldList)
					'マスター側のフィールドの時
					If _fieldList(L, 0) = df.Table.TableName Then
						Row(_fieldList(L, 1)) = df.Item(I)(_fieldList(L, 1))

						'明細側のフィールドの時
					ElseIf _fieldList(L, 0) = _joinTable.TableName Then
						'ユニークキーで検索した時
						If J = 0 Then
							If Drow Is Nothing Then
								' With no match, OUTER keeps the row with its join columns left
								' empty, and any other style marks it to be skipped.
								If UCase(_joinStyle) <> "OUTER" Then Flag = 1
							Else
								Row(_fieldList(L, 1)) = Drow(_fieldList(L, 1))
							End If
							'一つまたは複数の明細に対応する時
						Else
							Row(_fieldList(L, 1)) = d2.Item(K)(_fieldList(L, 1))
						End If
					End If
				Next
				'結合条件を満たす時のみデータセットに書き込む(inner join)
				'明細のテーブルにない時飛ばす（その主データがないと作れないので）
				If Flag = 0 Then
					' A skipped row from NewRow is never attached to the table.
					_WorkDataSet.Tables(_new_table).Rows.Add(Row)
				End If
				K += 1
			Loop

		Next
		Return _WorkDataSet.Tables(_new_table)
	End Function

	''' <summary>
	''' Copies the values of a row being deleted into "&lt;table&gt;_Delete" in the same DataSet. It
	''' must run before the deletion completes, while e.Row's values can still be read, and
	''' _DataTable must be the table that owns e.Row.
	''' </summary>
	Public Sub JoinTableRowDeleting(ByVal sender As Object, ByVal e As DataRowChangeEventArgs, ByRef _DataTable As DataTable)
		Dim T As DataTable
		Dim DR As DataRow
		Dim I As Integer
		Dim T2 As DataTable
		Dim TableName As String = _DataTable.TableName & "_Delete"

		'テーブル存在チェック
		With _DataTable.DataSet
			Dim Flag As Boolean = False
			For Each T In .Tables
				If T.TableName = TableName Then
					Flag = True
					Exit For
				End If
			Next
			If Flag = False Then
				' The first time, the log table is created with the same column names and types.
				T2 = .Tables.Add(TableName)
				'テーブル生成
				For I = 0 To _DataTable.Columns.Count - 1
					T2.Columns.Add(_DataTable.Columns(I).ColumnName, _DataTable.Columns(I).DataType)
				Next
			End If

			'行追加
			DR = .Tables(TableName).NewRow
			For I = 0 To .Tables(TableName).Columns.Count - 1
				DR(.Tables(TableName).Columns(I).ColumnName) = e.Row(.Tables(TableName).Columns(I).ColumnName)
			Next
			.Tables(TableName).Rows.Add(DR)
		End With
	End Sub
#End Region

#Region "親テーブル更新"
'パラメータ1：親DataTable(更新する方）
'パラメータ2：元となった親DataTable
'パラメータ3：Keyのフィールド名（配列）
	Public Sub JoinTableWrite(ByRef _table As DataTable, ByRef _orgtable As DataTable, ByVal _keyField() As String)
		Dim I, J As Integer
		Dim Drow As DataRow
		Dim KeyArray(UBound(_keyField)) As DataColumn
		Dim KeyValue(UBound(_keyField)) As Object
		Dim Row As DataRow
		Dim T As DataTable
		Dim TableName As String
		Dim Flag As Boolean

		'Keyの値を配列へ格納決定
		For I = 0 To UBound(_keyField)
			KeyArray(I) = _orgtable.Columns(_keyField(I))
		Next
		' Setting the key throws if the parent has duplicate key values.
		_orgtable.PrimaryKey = KeyArray

		For I = 0 To _table.Rows.Count - 1
			'キーの値をセット
			For J = 0 To UBound(_keyField)
				KeyValue(J) = _table.Rows(I)(_keyField(J))
			Next

			'キーで親データを検索
			Drow = _orgtable.Rows.Find(KeyValue)

			' For a new key, only the columns whose names exist in both tables are copied; all
			' other parent columns keep their defaults.
			If Drow Is Nothing Then
				'親にデータがない時
				Row = _orgtable.NewRow
				For J = 0 To _table.Columns.Count - 1
					For K As Integer = 0 To _orgtable.Columns.Count - 1
						If _orgtable.Columns(K).ColumnName = _table.Columns(J).ColumnName Then
							Row(K) = _table.Rows(I)(J)
						End If
					Next
				Next
				_orgtable.Rows.Add(Row)
			Else
				'親にデータがある時
				For J = 0 To _table.Columns.Count - 1
					For K As Integer = 0 To _orgtable.Columns.Count - 1
						If _orgtable.Columns(K).ColumnName = _table.Columns(J).ColumnName Then
							Drow(K) = _table.Rows(I)(J)
							Exit For
						End If
					Next
				Next
			End If
		Next
		Flag = False
		TableName = _table.TableName & "_Delete"
		For Each T In _table.DataSet.Tables
			If T.TableName = TableName Then
				Flag = True
				Exit For
			End If
		Next

		'削除ログテーブルがある時
		If Flag Then
			If _table.DataSet.Tables(TableName).Rows.Count > 0 Then
				'削除ログの各行について
				For I = 0 To _table.DataSet.Tables(TableName).Rows.Count - 1
					For J = 0 To UBound(_keyField)
						KeyValue(J) = _table.DataSet.Tables(TableName).Rows(I)(_keyField(J))
					Next
					Drow = _orgtable.Rows.Find(KeyValue)

					'親にデータがあれば消す
					If Not Drow Is Nothing Then
						_orgtable.Rows.Remove(Drow)
					End If
				Next
				'消したら表をクリア
				_table.DataSet.Tables(TableName).Clear()
			End If
		End If

	End Sub
#End Region

#Region "後始末プロシージャー"
	''' <summary>
	''' Drops the delete log table; JoinTableRowDeleting makes it again at the next delete.
	''' </summary>
	Public Sub DropDeleteLogTable(ByRef _table As DataTable)
		Dim T As DataTable
		Dim TableName As String

		TableName = _table.TableName & "_Delete"
		For Each T In _table.DataSet.Tables
			If T.TableName = TableName Then
				' Exit For again avoids changing Tables during the For Each.
				_table.DataSet.Tables.Remove(TableName)
				Exit For
			End If
		Next
	End Sub
#End Region
End Module
