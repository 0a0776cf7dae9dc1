' A settings dialog that collects an executable path, a title and an icon image, and reports the
' outcome in gOk instead of closing. OK sets gOk to True only when an executable is listed, Cancel
' leaves it False, and Clear empties every field before setting True. Each button hides the form
' rather than disposing it, so the caller can still read gOk and the controls afterwards. File
' drops on the list and on the icon label are filtered by extension, and only the first dropped
' file is used.
Imports System.IO
Public Class FrmRocketSet
    Public gOk As Boolean

    Private Sub lstExec_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstExec.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then '/ Set the Effect property to say what our program thinks of the drop effect
            e.Effect = DragDropEffects.Copy '/ Copy the file
        Else
            e.Effect = DragDropEffects.None '/ We don't accept this
        End If
    End Sub

    Private Sub lstExec_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstExec.DragDrop
        Dim MyFiles As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String()) '/ Get the dropped file names

        ' The extension, lowercased, only has to appear somewhere inside FrmMain.gc_recext, so
        ' ".EXE" is tested as ".exe". A file with no extension is rejected before the lookup.
        If Path.GetExtension(MyFiles(0)) <> "" AndAlso FrmMain.gc_recext.IndexOf(Path.GetExtension(MyFiles(0)).ToLower) >= 0 Then
            Dim mycurrent As String
            mycurrent = System.IO.Directory.GetCurrentDirectory()

            ' Clearing first keeps the list to a single entry, which Button1_Click relies on when
            ' it checks for a non-empty list.
            lstExec.Items.Clear()
            ' The first two characters are the drive letter and colon. For "C:\Tools\a.exe" with
            ' current directory "C:\Work", Substring(1) gives ":\Tools\a.exe", and gc_MyDrive is
            ' put in front of it. Paths on another drive are stored unchanged.
            If MyFiles(0).Substring(0, 2) = mycurrent.Substring(0, 2) Then
                mycurrent = MyFiles(0).Substring(1) '/ ディレクトリ部分を取得
                lstExec.Items.Add(gc_MyDrive & mycurrent)
            Else
                lstExec.Items.Add(MyFiles(0))
            End If
        Else
            MessageBox.Show("実行形式のファイルではありません。", "設定")
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        gOk = False
        Me.Visible = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' gOk is reset before validation so that an empty list leaves it False while the dialog
        ' stays visible.
        gOk = False
        If lstExec.Items.Count = 0 Then
            MessageBox.Show("実行ファイルを指定してください。", "チェック")
            Return
        End If

        gOk = True
        Me.Visible = False
    End Sub

    Private Sub FrmRocketSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each load starts with gOk False, so closing the form without pressing a button reads as
        ' not confirmed.
        gOk = False
    End Sub

    ''' <summary>
    ''' This handler and sbPnlIcon_DragDrop have no Handles clause; in this class they run only when
    ''' the lblIconName handlers forward to them.
    ''' </summary>
    Private Sub sbPnlIcon_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then '/ Set the Effect property to say what our program thinks of the drop effect
            e.Effect = DragDropEffects.Copy '/ Copy the file
        Else
            e.Effect = DragDropEffects.None '/ We don't accept this
        End If
    End Sub

    Private Sub sbPnlIcon_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim MyFiles As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String()) '/ Get the dropped file names

        If Path.GetExtension(MyFiles(0)) <> "" AndAlso ".ico.jpg.gif.jpeg.png.bmp".IndexOf(Path.GetExtension(MyFiles(0)).ToLower) >= 0 Then
            ' Image.FromFile keeps the file open while the image is held, so the previous one is released.
            If picIcon.Image IsNot Nothing Then picIcon.Image.Dispose()
            picIcon.Image = Image.FromFile(MyFiles(0))
            Me.lblIconName.Text = MyFiles(0)

        Else
            MessageBox.Show("イメージ形式のファイルではありません。", "設定")
        End If
    End Sub


    Private Sub lblIconName_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblIconName.DragEnter
        Call sbPnlIcon_DragEnter(sender, e)
    End Sub

    Private Sub lblIconName_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblIconName.DragDrop
        Call sbPnlIcon_DragDrop(sender, e)
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Me.TxtTitle.Text = ""
        If picIcon.Image IsNot Nothing Then picIcon.Image.Dispose()
        picIcon.Image = Nothing
        Me.lblIconName.Text = ""

        Me.lstExec.Items.Clear()
        ' Clear counts as a confirmed result, so the caller receives the emptied title, icon and
        ' executable list.
        gOk = True
        Me.Visible = False
    End Sub

    Private Sub lblIconName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIconName.Click

    End Sub
End Class
