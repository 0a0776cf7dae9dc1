' Collects a column count, a row count and a dropped program path in a dialog that hides itself
' instead of closing. BtnSave checks the two counts and sets gOk to True only when every check
' passes, so gOk tells a save apart from a cancel or a refused entry. Dropping a .exe or .bat file
' onto lstInit replaces its contents with that single path. The drive part of the path is
' rewritten when it matches the current directory's drive.
Imports System.IO

Public Class FrmInitRun

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化の後で初期化を追加します。

    End Sub

    Public gOk As Boolean
    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub

    Private Sub BtnCan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCan.Click
        Visible = False

    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        gOk = False
        ' Val gives 0 for empty or non-numeric text, so such input is refused, as is anything that
        ' would not make at least one button.
        If Val(TxtCol.Text) < 1 Then
            MessageBox.Show("カラム(1-5)が範囲を超えています。再度入力してください。", "チェック")
            Return
        End If

        If Val(TxtRow.Text) < 1 Then
            MessageBox.Show("行が範囲(1-5)を超えています。再度入力してください。", "チェック")
            Return
        End If
        ' Caps the total number of buttons: for example, 3 rows by 2 columns gives 6, which is
        ' refused if FrmMain.gc_MaxCount is below 6.
        If Val(TxtRow.Text) * Val(TxtCol.Text) > FrmMain.gc_MaxCount Then
            MessageBox.Show("ロケット総数が(1-5)を超えています。再度入力してください。", "チェック")
            Return
        End If

        gOk = True
        Visible = False

    End Sub

    Private Sub lstInit_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstInit.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub lstInit_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstInit.DragDrop
        Dim filePath() As String
        Dim sCur As String, sRoot As String
        filePath = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

        ' Only the first dropped file is examined, and ToLower makes the extension test
        ' case-insensitive.
        If Path.GetExtension(filePath(0)).ToLower = ".exe" Or _
            Path.GetExtension(filePath(0)).ToLower = ".bat" Then
            sCur = Directory.GetCurrentDirectory()
            lstInit.Items.Clear()
            ' Same drive as the current directory: for C:\tools\a.exe with current directory
            ' C:\work, Substring(1) leaves :\tools\a.exe, and gc_MyDrive is put in front of it.
            If filePath(0).Substring(0, 2) = sCur.Substring(0, 2) Then
                sRoot = filePath(0).Substring(1)
                lstInit.Items.Add(gc_MyDrive & sRoot)
            Else
                lstInit.Items.Add(filePath(0))

            End If
        Else
            MessageBox.Show("実行形式のファイルではありません。", "設定")
        End If
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        lstInit.Items.Clear()
    End Sub


End Class
