Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblTokuisaki As System.Windows.Forms.Label
    Friend WithEvents lblAddr1 As System.Windows.Forms.Label
    Friend WithEvents lblAddr2 As System.Windows.Forms.Label
    Friend WithEvents btnPre As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents QtMaster1 As QueryTable.QTMaster
    Friend WithEvents QtDetail1 As QueryTable.QTDetail

    'フォームは dispose をオーバーライドしてコンポーネントをクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないで下さい。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblCode = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblTokuisaki = New System.Windows.Forms.Label
        Me.lblAddr1 = New System.Windows.Forms.Label
        Me.lblAddr2 = New System.Windows.Forms.Label
        Me.btnPre = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.QtDetail1 = New QueryTable.QTDetail
        Me.QtMaster1 = New QueryTable.QTMaster
        Me.Splitter1 = New System.Windows.Forms.Splitter
        CType(Me.QtDetail1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QtMaster1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCode
        '
        Me.lblCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCode.Location = New System.Drawing.Point(80, 16)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(96, 16)
        Me.lblCode.TabIndex = 1
        '
        'lblDate
        '
        Me.lblDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDate.Location = New System.Drawing.Point(224, 16)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(96, 16)
        Me.lblDate.TabIndex = 2
        '
        'lblName
        '
        Me.lblName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblName.Location = New System.Drawing.Point(80, 48)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(168, 16)
        Me.lblName.TabIndex = 3
        '
        'lblTokuisaki
        '
        Me.lblTokuisaki.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTokuisaki.Location = New System.Drawing.Point(376, 48)
        Me.lblTokuisaki.Name = "lblTokuisaki"
        Me.lblTokuisaki.Size = New System.Drawing.Size(80, 16)
        Me.lblTokuisaki.TabIndex = 4
        '
        'lblAddr1
        '
        Me.lblAddr1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAddr1.Location = New System.Drawing.Point(80, 72)
        Me.lblAddr1.Name = "lblAddr1"
        Me.lblAddr1.Size = New System.Drawing.Size(56, 16)
        Me.lblAddr1.TabIndex = 5
        '
        'lblAddr2
        '
        Me.lblAddr2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAddr2.Location = New System.Drawing.Point(136, 72)
        Me.lblAddr2.Name = "lblAddr2"
        Me.lblAddr2.Size = New System.Drawing.Size(320, 16)
        Me.lblAddr2.TabIndex = 6
        '
        'btnPre
        '
        Me.btnPre.Location = New System.Drawing.Point(360, 8)
        Me.btnPre.Name = "btnPre"
        Me.btnPre.Size = New System.Drawing.Size(48, 24)
        Me.btnPre.TabIndex = 7
        Me.btnPre.Text = "前へ"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(408, 8)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(48, 24)
        Me.btnNext.TabIndex = 8
        Me.btnNext.Text = "次へ"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(24, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "受注コード"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(184, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "受注日"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(24, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 16)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "請求先"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(304, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 16)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "得意先コード"
        '
        'QtDetail1
        '
        Me.QtDetail1.DataMember = ""
        Me.QtDetail1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.QtDetail1.Location = New System.Drawing.Point(8, 96)
        Me.QtDetail1.Name = "QtDetail1"
        Me.QtDetail1.Size = New System.Drawing.Size(456, 184)
        Me.QtDetail1.TabIndex = 13
        '
        'QtMaster1
        '
        Me.QtMaster1.DataMember = ""
        Me.QtMaster1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.QtMaster1.Location = New System.Drawing.Point(352, 8)
        Me.QtMaster1.Name = "QtMaster1"
        Me.QtMaster1.Size = New System.Drawing.Size(120, 32)
        Me.QtMaster1.TabIndex = 14
        Me.QtMaster1.Visible = False
        '
        'Splitter1
        '
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 293)
        Me.Splitter1.TabIndex = 15
        Me.Splitter1.TabStop = False
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(472, 293)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Splitter1, Me.QtMaster1, Me.QtDetail1, Me.lblTokuisaki, Me.Label10, Me.lblName, Me.Label9, Me.lblCode, Me.lblDate, Me.Label8, Me.Label7, Me.btnNext, Me.btnPre, Me.lblAddr2, Me.lblAddr1})
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.QtDetail1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QtMaster1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
