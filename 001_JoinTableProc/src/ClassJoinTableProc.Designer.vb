Partial Class ClassJoinTableProc
	Inherits System.Windows.Forms.DataGrid

	'Dispose は、コンポーネント一覧をクリーンアップするために オーバーライドされます。
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Windows.Forms フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer

	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		components = New System.ComponentModel.Container()
	End Sub
End Class
