Imports System.IO

''' <summary>
''' Tests FrmRocketSet, which opens from MnuRocketSet after a right-click on a rocket button and
''' then reads and writes that button's [Rocket] section. Ui.RightClick closes the context menu from
''' another thread, so the menu item is clicked directly afterwards. Answer steps are queued before
''' each modal click, and in the second test each Message step follows the step whose drop raises
''' that box.
''' </summary>
Public Class RocketSetTest
    <Fact>
    Public Sub SettingsWriteTheRocketAndUpdateItsButtonDeleteEmptiesItAndCancelChangesNothing()
        Ui.Run(Sub()
                   Dim dir = Ui.NewFolder()
                   Dim tool = Ui.Script(dir, "tool.bat")
                   ' A real 32 by 32 PNG, so the dialog takes it as an image file and the button
                   ' gets an image.
                   Dim icon = Path.Combine(dir, "icon.png")
                   Using bmp As New Bitmap(32, 32)
                       bmp.Save(icon)
                   End Using
                   ' With two columns and only [Rocket2] set, the second button b(1) is the one
                   ' tied to that section.
                   Dim f = Ui.Start(Ui.IniText("[Load]", "row=1", "col=2", "[Rocket2]", "title=old", "prog=/old.sh"))
                   Dim b = Ui.Buttons(f)
                   Dim shown As String = Nothing
                   Ui.RightClick(f, b(1))
                   Ui.Answer(Of FrmRocketSet)(Sub(d)
                                                  ' Records the opening values to check they come from
                                                  ' [Rocket2]: its title and its program as the list's
                                                  ' first entry.
                                                  shown = d.TxtTitle.Text & " " & CStr(d.lstExec.Items(0))
                                                  Ui.Drop(d.lstExec, tool)
                                                  Ui.Drop(d.lblIconName, icon)
                                                  d.TxtTitle.Text = "新しい"
                                                  ' Button1 saves here; Button2 below cancels.
                                                  d.Button1.PerformClick()
                                              End Sub)
                   f.MnuRocketSet.PerformClick()
                   Assert.Equal("old /old.sh", shown)
                   Dim saved = Ui.Ini()
                   Assert.Contains("prog=" & tool & vbLf, saved)
                   Assert.Contains("title=新しい" & vbLf, saved)
                   ' An icon on the launcher's drive is written with "?" for it and read back.
                   Assert.Contains("img=?" & icon.Substring(1) & vbLf, saved)
                   ' The live button takes the new title and image at once, with no restart or
                   ' rebuild.
                   Assert.Equal("新しい", b(1).Text)
                   Assert.NotNull(b(1).Image)
                   b(1).PerformClick()
                   Assert.Equal(1, Ui.Runs(tool))

                   ' Editing the title and then cancelling must leave the ini byte for byte and
                   ' the button's title as they were.
                   Ui.RightClick(f, b(1))
                   Ui.Answer(Of FrmRocketSet)(Sub(d)
                                                  d.TxtTitle.Text = "other"
                                                  d.Button2.PerformClick()
                                              End Sub)
                   f.MnuRocketSet.PerformClick()
                   Assert.Equal(saved, Ui.Ini())
                   Assert.Equal("新しい", b(1).Text)
                   b(1).PerformClick()
                   Assert.Equal(2, Ui.Runs(tool, 2))

                   ' Clear alone writes title, prog and img empty and strips the button's text and
                   ' image, with no further save click in the step.
                   Ui.RightClick(f, b(1))
                   Ui.Answer(Of FrmRocketSet)(Sub(d) d.btnClear.PerformClick())
                   f.MnuRocketSet.PerformClick()
                   Assert.Contains("[Rocket2]" & vbLf & "title=" & vbLf & "prog=" & vbLf & "img=" & vbLf, Ui.Ini())
                   Assert.Equal("", b(1).Text)
                   Assert.Null(b(1).Image)
               End Sub)
    End Sub

    <Fact>
    Public Sub DialogsRefuseDroppedFilesOfAnotherType()
        Ui.Run(Sub()
                   Dim note = Path.Combine(Ui.NewFolder(), "note.txt")
                   File.WriteAllText(note, "")
                   Dim f = Ui.Start(Ui.IniText("[Load]", "row=1", "col=1"))
                   Ui.RightClick(f, Ui.Buttons(f)(0))
                   ' A .txt dropped on the program list is refused with a message; the box is
                   ' answered by the Message step queued next.
                   Ui.Answer(Of FrmRocketSet)(Sub(d) Ui.Drop(d.lstExec, note))
                   Dim program = Ui.Message()
                   Ui.Answer(Of FrmRocketSet)(Sub(d) Ui.Drop(d.lblIconName, note))
                   Dim image = Ui.Message()
                   ' Button2 closes the rocket dialog so the menu click returns before the startup
                   ' dialog is tried with the same file.
                   Ui.Answer(Of FrmRocketSet)(Sub(d) d.Button2.PerformClick())
                   f.MnuRocketSet.PerformClick()
                   Ui.Answer(Of FrmInitRun)(Sub(d) Ui.Drop(d.lstInit, note))
                   Dim startup = Ui.Message()
                   Ui.Answer(Of FrmInitRun)(Sub(d) d.BtnCan.PerformClick())
                   f.MnuInitStart.PerformClick()
                   Assert.Equal("実行形式のファイルではありません。", program())
                   Assert.Equal("イメージ形式のファイルではありません。", image())
                   Assert.Equal("実行形式のファイルではありません。", startup())
               End Sub)
    End Sub
End Class
