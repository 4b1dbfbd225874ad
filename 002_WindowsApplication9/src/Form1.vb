' Shows one order header at a time in labels and a grid of that order's detail lines below. On
' load, both query controls share one connection and DataSet. The master rows are fetched and
' bound to the labels, and the details are then fetched filtered by the code shown in lblCode. The
' previous and next buttons move the CurrencyManager, which refreshes the bound labels. The detail
' filter is then rebuilt from lblCode.Text, so the move must happen before the label is read.
Partial Public Class Form1
    ''' <summary>
    ''' Assigned in Form1_Load; both button handlers read and move its Position, so the buttons
    ''' depend on Load having run.
    ''' </summary>
    Dim CurrMan As CurrencyManager
    Dim DS As New DataSet
    Dim Conn As New OleDb.OleDbConnection
    <STAThread()> Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'DB接続用OLEDBコネクション文字列生成
        Conn.ConnectionString = GetConnStr()
        QtMaster1.Name = "master"
        QtMaster1.Connection = Conn
        QtMaster1.DataSet = DS
        QtMaster1.GetResultSet()
        ' Mono's DataGrid refuses a position change until its window handle exists, and the hidden
        ' QtMaster1 never gets one by itself; reading Handle creates it, so 次へ and 前へ can move.
        Dim MasterHandle As IntPtr = QtMaster1.Handle
        'バインドする
        lblCode.DataBindings.Add(New Binding("Text", QtMaster1.DataTable, "受注コード"))
        lblDate.DataBindings.Add(New Binding("Text", QtMaster1.DataTable, "受注日"))
        lblName.DataBindings.Add(New Binding("Text", QtMaster1.DataTable, "得意先名"))
        lblTokuisaki.DataBindings.Add(New Binding("Text", QtMaster1.DataTable, "得意先コード"))
        lblAddr1.DataBindings.Add(New Binding("Text", QtMaster1.DataTable, "都道府県"))
        lblAddr2.DataBindings.Add(New Binding("Text", QtMaster1.DataTable, "住所1"))
        '単一オブジェクトを監理するオブジェクトcurrencymanagerのインスタンスを取得
        CurrMan = CType(Me.BindingContext(QtMaster1.DataTable), CurrencyManager)
        CurrMan.Position = 0

        QtDetail1.Name = "detail"
        QtDetail1.Connection = Conn
        QtDetail1.DataSet = DS
        QtDetail1.Order = "受注コード,受注明細.商品コード"
        ' This relies on the bindings and Position = 0 having already put the first row's order
        ' code into lblCode; CInt needs that text to be numeric.
        QtDetail1.Where = "受注コード = " & CInt(lblCode.Text)
        QtDetail1.GetResultSet()

    End Sub

    Private Sub btnPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPre.Click
        If CurrMan.Position = 0 Then
            MsgBox("先頭レコードです")
        Else
            CurrMan.Position -= 1
            QtDetail1.Where = "受注コード = " & CInt(lblCode.Text)
            QtDetail1.GetResultSet()
        End If
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' The last index is Count - 1; with 5 rows, Next stops at position 4.
        If CurrMan.Position = CurrMan.Count - 1 Then
            MsgBox("最終レコードです")
        Else
            CurrMan.Position += 1
            QtDetail1.Where = "受注コード = " & CInt(lblCode.Text)
            QtDetail1.GetResultSet()
        End If
    End Sub
    Private Function GetConnStr() As String
        Dim CurrentPath As String
        Dim AppLen As Integer

        CurrentPath = System.Reflection.Assembly.GetExecutingAssembly.Location
        ' With a path such as C:\app\WindowsApplication1.exe, this drops the 23-character file
        ' name and keeps C:\app\, including the trailing separator.
        AppLen = Len(CurrentPath) - Len("WindowsApplication1.exe")
        CurrentPath = Strings.Left(CurrentPath, AppLen)
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CurrentPath & "Northwind.mdb"

    End Function


End Class
