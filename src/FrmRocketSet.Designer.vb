<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRocketSet
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TxtTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lstExec As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lblIconName As System.Windows.Forms.Label
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmRocketSet))
        Me.TxtTitle = New System.Windows.Forms.TextBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.lblIconName = New System.Windows.Forms.Label
        Me.lstExec = New System.Windows.Forms.ListBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtTitle
        '
        Me.TxtTitle.Location = New System.Drawing.Point(68, 8)
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.Size = New System.Drawing.Size(220, 19)
        Me.TxtTitle.TabIndex = 0
        Me.TxtTitle.Text = ""
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(8, 12)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(56, 16)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "タイトル名"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.picIcon)
        Me.GroupBox1.Controls.Add(Me.lblIconName)
        Me.GroupBox1.Controls.Add(Me.lstExec)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 88)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "実行ファイルをドロップして下さい。"
        '
        'picIcon
        '
        Me.picIcon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picIcon.Location = New System.Drawing.Point(4, 60)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(28, 24)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIcon.TabIndex = 10
        Me.picIcon.TabStop = False
        '
        'lblIconName
        '
        Me.lblIconName.AllowDrop = True
        Me.lblIconName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblIconName.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblIconName.Location = New System.Drawing.Point(36, 60)
        Me.lblIconName.Name = "lblIconName"
        Me.lblIconName.Size = New System.Drawing.Size(260, 24)
        Me.lblIconName.TabIndex = 9
        Me.lblIconName.Text = "表示アイコンをドロップしてください。"
        Me.lblIconName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstExec
        '
        Me.lstExec.AllowDrop = True
        Me.lstExec.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstExec.HorizontalScrollbar = True
        Me.lstExec.ItemHeight = 12
        Me.lstExec.Location = New System.Drawing.Point(3, 15)
        Me.lstExec.Name = "lstExec"
        Me.lstExec.Size = New System.Drawing.Size(298, 40)
        Me.lstExec.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(174, 124)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "設定"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(238, 124)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "終了"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(4, 124)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(64, 24)
        Me.btnClear.TabIndex = 6
        Me.btnClear.Text = "削除"
        '
        'FrmRocketSet
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(304, 155)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.TxtTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmRocketSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ロケット設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
