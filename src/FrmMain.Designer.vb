Partial Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents MainShortCut As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuInitStart As System.Windows.Forms.MenuItem
    Friend WithEvents MnuRocketSet As System.Windows.Forms.MenuItem
    Friend WithEvents TicTic As System.Windows.Forms.Timer
    Friend WithEvents PicRocket As System.Windows.Forms.PictureBox
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents MnuEnd As System.Windows.Forms.MenuItem
    Friend WithEvents TrayShortCut As System.Windows.Forms.ContextMenu
    Friend WithEvents TrayExit As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTrayIn As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTrayExit As System.Windows.Forms.MenuItem
    Friend WithEvents OPD_Rocket As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MnuVer As System.Windows.Forms.MenuItem
    Friend WithEvents FBD_Rocket As System.Windows.Forms.FolderBrowserDialog
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMain))
        Me.MainShortCut = New System.Windows.Forms.ContextMenu()
        Me.MnuInitStart = New System.Windows.Forms.MenuItem()
        Me.MnuRocketSet = New System.Windows.Forms.MenuItem()
        Me.MnuTrayIn = New System.Windows.Forms.MenuItem()
        Me.MnuVer = New System.Windows.Forms.MenuItem()
        Me.MnuEnd = New System.Windows.Forms.MenuItem()
        Me.TicTic = New System.Windows.Forms.Timer(Me.components)
        Me.PicRocket = New System.Windows.Forms.PictureBox()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TrayShortCut = New System.Windows.Forms.ContextMenu()
        Me.TrayExit = New System.Windows.Forms.MenuItem()
        Me.MnuTrayExit = New System.Windows.Forms.MenuItem()
        Me.OPD_Rocket = New System.Windows.Forms.OpenFileDialog()
        Me.FBD_Rocket = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'MainShortCut
        '
        Me.MainShortCut.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuInitStart, Me.MnuRocketSet, Me.MnuTrayIn, Me.MnuVer, Me.MnuEnd})
        '
        'MnuInitStart
        '
        Me.MnuInitStart.Index = 0
        Me.MnuInitStart.Text = "初期ロケット設定"
        '
        'MnuRocketSet
        '
        Me.MnuRocketSet.Index = 1
        Me.MnuRocketSet.Text = "ロケット設定"
        '
        'MnuTrayIn
        '
        Me.MnuTrayIn.Index = 2
        Me.MnuTrayIn.Text = "タスクトレイに入れる"
        '
        'MnuVer
        '
        Me.MnuVer.Index = 3
        Me.MnuVer.Text = "バージョン"
        '
        'MnuEnd
        '
        Me.MnuEnd.Index = 4
        Me.MnuEnd.Text = "終了"
        '
        'TicTic
        '
        Me.TicTic.Enabled = True
        Me.TicTic.Interval = 50
        '
        'PicRocket
        '
        Me.PicRocket.Image = CType(resources.GetObject("PicRocket.Image"), System.Drawing.Image)
        Me.PicRocket.Location = New System.Drawing.Point(0, 4)
        Me.PicRocket.Name = "PicRocket"
        Me.PicRocket.Size = New System.Drawing.Size(40, 40)
        Me.PicRocket.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicRocket.TabIndex = 2
        Me.PicRocket.TabStop = False
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Text = "NotifyIcon1"
        '
        'TrayShortCut
        '
        Me.TrayShortCut.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.TrayExit, Me.MnuTrayExit})
        '
        'TrayExit
        '
        Me.TrayExit.Index = 0
        Me.TrayExit.Text = "トレイから出す"
        '
        'MnuTrayExit
        '
        Me.MnuTrayExit.Index = 1
        Me.MnuTrayExit.Text = "終了"
        '
        'OPD_Rocket
        '
        Me.OPD_Rocket.InitialDirectory = "F:"
        '
        'FrmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(104, 49)
        Me.Controls.Add(Me.PicRocket)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmMain"
        ' The form has no taskbar button; it is reached through the tray icon or its own
        ' context menu.
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
