Partial Class FrmInitRun
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnCan As System.Windows.Forms.Button
    Friend WithEvents chkPosSave As System.Windows.Forms.CheckBox
    Friend WithEvents chkTitle As System.Windows.Forms.CheckBox
    Friend WithEvents TxtCol As System.Windows.Forms.TextBox
    Friend WithEvents TxtRow As System.Windows.Forms.TextBox
    Friend WithEvents lstInit As System.Windows.Forms.ListBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmInitRun))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BtnCan = New System.Windows.Forms.Button
        Me.BtnSave = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkPosSave = New System.Windows.Forms.CheckBox
        Me.chkTitle = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtCol = New System.Windows.Forms.TextBox
        Me.TxtRow = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lstInit = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnClear = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.BtnCan)
        Me.Panel1.Controls.Add(Me.BtnSave)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.chkPosSave)
        Me.Panel1.Controls.Add(Me.chkTitle)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TxtCol)
        Me.Panel1.Controls.Add(Me.TxtRow)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(520, 32)
        Me.Panel1.TabIndex = 2
        '
        'BtnCan
        '
        Me.BtnCan.Location = New System.Drawing.Point(464, 4)
        Me.BtnCan.Name = "BtnCan"
        Me.BtnCan.Size = New System.Drawing.Size(48, 20)
        Me.BtnCan.TabIndex = 8
        Me.BtnCan.Text = "終了"
        '
        'BtnSave
        '
        Me.BtnSave.Location = New System.Drawing.Point(412, 4)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(48, 20)
        Me.BtnSave.TabIndex = 7
        Me.BtnSave.Text = "保存"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(141, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "列"
        '
        'chkPosSave
        '
        Me.chkPosSave.Checked = True
        Me.chkPosSave.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPosSave.Location = New System.Drawing.Point(300, 8)
        Me.chkPosSave.Name = "chkPosSave"
        Me.chkPosSave.Size = New System.Drawing.Size(100, 16)
        Me.chkPosSave.TabIndex = 5
        Me.chkPosSave.Text = "表示位置保存"
        '
        'chkTitle
        '
        Me.chkTitle.Checked = True
        Me.chkTitle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTitle.Location = New System.Drawing.Point(188, 8)
        Me.chkTitle.Name = "chkTitle"
        Me.chkTitle.Size = New System.Drawing.Size(116, 16)
        Me.chkTitle.TabIndex = 4
        Me.chkTitle.Text = "タイトルバー表示"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 11)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "ロケット数"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(83, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 11)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "行 X"
        '
        'TxtCol
        '
        Me.TxtCol.Location = New System.Drawing.Point(116, 5)
        Me.TxtCol.Name = "TxtCol"
        Me.TxtCol.Size = New System.Drawing.Size(24, 19)
        Me.TxtCol.TabIndex = 1
        Me.TxtCol.Text = ""
        '
        'TxtRow
        '
        Me.TxtRow.Location = New System.Drawing.Point(59, 5)
        Me.TxtRow.Name = "TxtRow"
        Me.TxtRow.Size = New System.Drawing.Size(24, 19)
        Me.TxtRow.TabIndex = 0
        Me.TxtRow.Text = ""
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.btnClear)
        Me.Panel2.Controls.Add(Me.lstInit)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 32)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(520, 149)
        Me.Panel2.TabIndex = 3
        '
        'lstInit
        '
        Me.lstInit.AllowDrop = True
        Me.lstInit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstInit.ItemHeight = 12
        Me.lstInit.Location = New System.Drawing.Point(0, 16)
        Me.lstInit.Name = "lstInit"
        Me.lstInit.Size = New System.Drawing.Size(516, 124)
        Me.lstInit.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(516, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "初期起動する実行プログラムをドロップしてください。"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(464, 0)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(48, 16)
        Me.btnClear.TabIndex = 8
        Me.btnClear.Text = "clear"
        '
        'FrmInitRun
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(520, 181)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmInitRun"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "初期ロケット設定"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
