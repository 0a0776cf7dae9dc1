''' <summary>
''' Drives the startup-settings dialog FrmInitRun from FrmMain's MnuInitStart item and checks what
''' Save and Cancel do to the grid, the title bar and the [Init] section of UsbRocket.ini. Each
''' Ui.Answer or Ui.Message step is queued before the menu click, because the click opens a modal
''' dialog and returns only after a queued step has closed it. Steps run in queue order, one per
''' form that comes on top, so a refused Save that leaves the dialog open lets the next Answer step
''' act on the same dialog. Message texts are read only after the click has returned.
''' </summary>
Public Class InitRunTest
    <Fact>
    Public Sub SaveRebuildsTheGridSetsTheTitleBarAndWritesInitAndCancelChangesNothing()
        Ui.Run(Sub()
                   Dim dir = Ui.NewFolder()
                   Dim boot = Ui.Script(dir, "boot.bat"), rocket = Ui.Script(dir, "rocket.sh"), old = Ui.Script(dir, "old.sh")
                   ' Two old startup entries are present so the saved [Init] shows the dropped
                   ' list replacing them rather than adding to them.
                   Dim f = Ui.Start(Ui.IniText("[Load]", "row=1", "col=1", "[Rocket1]", "prog=" & rocket, "[Init]", "prog0=" & old, "prog1=" & old))
                   Dim shown As String = Nothing
                   Ui.Answer(Of FrmInitRun)(Sub(d)
                                                ' Captured as the dialog opens, to check that its
                                                ' fields start from [Load] (1 by 1) and that the
                                                ' title-bar box starts checked.
                                                shown = d.TxtRow.Text & "x" & d.TxtCol.Text & " " & d.chkTitle.Checked
                                                d.TxtRow.Text = "2"
                                                d.TxtCol.Text = "3"
                                                d.chkTitle.Checked = False
                                                Ui.Drop(d.lstInit, boot)
                                                d.BtnSave.PerformClick()
                                            End Sub)
                   f.MnuInitStart.PerformClick()
                   Assert.Equal("1x1 True", shown)
                   ' The new 2 rows by 3 columns gives 6 buttons.
                   Assert.Equal(6, Ui.Buttons(f).Count)
                   Assert.False(f.ControlBox)
                   Assert.Equal("", f.Text)
                   Dim saved = Ui.Ini()
                   ' prog1 is written empty, not kept as old.sh, because the one dropped program
                   ' is the whole new list.
                   Assert.Contains("[Init]" & vbLf & "prog0=" & boot & vbLf & "prog1=" & vbLf, saved)
                   Ui.Buttons(f)(0).PerformClick()
                   Assert.Equal(1, Ui.Runs(rocket))

                   ' Row is changed and the list cleared, and then Cancel must undo both, leaving
                   ' the grid and the file exactly as saved.
                   Ui.Answer(Of FrmInitRun)(Sub(d)
                                                d.TxtRow.Text = "1"
                                                d.btnClear.PerformClick()
                                                d.BtnCan.PerformClick()
                                            End Sub)
                   f.MnuInitStart.PerformClick()
                   Assert.Equal(6, Ui.Buttons(f).Count)
                   Assert.Equal(saved, Ui.Ini())
                   Ui.Buttons(f)(0).PerformClick()
                   ' Runs waits for a second mark line, showing that the first button still starts
                   ' [Rocket1] after both dialogs.
                   Assert.Equal(2, Ui.Runs(rocket, 2))
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveRefusesEmptyOrZeroRowsAndColumnsAndMoreThan25RocketsKeepingTheDialogOpen()
        Ui.Run(Sub()
                   Dim f = Ui.Start(Ui.IniText("[Load]", "row=1", "col=1"))
                   ' An empty column count is refused first; its message box opens over the
                   ' dialog, which stays open for the next step.
                   Ui.Answer(Of FrmInitRun)(Sub(d)
                                                d.TxtCol.Text = ""
                                                d.BtnSave.PerformClick()
                                            End Sub)
                   Dim columns = Ui.Message()
                   Ui.Answer(Of FrmInitRun)(Sub(d)
                                                d.TxtCol.Text = "5"
                                                d.TxtRow.Text = "0"
                                                d.BtnSave.PerformClick()
                                            End Sub)
                   Dim rows = Ui.Message()
                   ' With columns already 5, 6 rows make 30 rockets, over the 25 allowed.
                   Ui.Answer(Of FrmInitRun)(Sub(d)
                                                d.TxtRow.Text = "6"
                                                d.BtnSave.PerformClick()
                                            End Sub)
                   Dim total = Ui.Message()
                   Ui.Answer(Of FrmInitRun)(Sub(d) d.BtnCan.PerformClick())
                   f.MnuInitStart.PerformClick()
                   Assert.Equal("カラム(1-5)が範囲を超えています。再度入力してください。", columns())
                   Assert.Equal("行が範囲(1-5)を超えています。再度入力してください。", rows())
                   Assert.Equal("ロケット総数が(1-5)を超えています。再度入力してください。", total())
                   ' After three refusals and a Cancel, the grid still has its single button.
                   Assert.Single(Ui.Buttons(f))
               End Sub)
    End Sub
End Class
