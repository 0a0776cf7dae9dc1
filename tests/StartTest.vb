Imports System.IO

''' <summary>
''' Starts FrmMain from ini text and checks the button grid, the startup programs in [Init], the
''' bounds written on close and the scaling of button icons. Ui.Start writes the ini into a fresh
''' folder and makes it current, so Ui.Ini and StartAgain read the same file that the form writes.
''' Script marks count how often each program ran.
''' </summary>
Public Class StartTest
    <Fact>
    Public Sub StartBuildsTheGridRunsStartupProgramsOnceAndReadsBackWhatCloseWrote()
        Ui.Run(Sub()
                   Dim startup = Ui.Script(Ui.NewFolder(), "startup.sh")
                   ' A 2 by 2 grid where only [Rocket1] has a title, which lands on the first
                   ' button.
                   Dim f = Ui.Start(Ui.IniText("[Load]", "row=2", "col=2", "[Rocket1]", "title=ロケット", "[Init]", "prog0=" & startup))
                   Dim buttons = Ui.Buttons(f)
                   Assert.Equal(4, buttons.Count)
                   Assert.Equal("ロケット", buttons(0).Text)
                   Assert.Equal(1, Ui.Runs(startup))
                   ' Waits up to 10 seconds for TicTic to stop, after which PicRocket is expected
                   ' hidden.
                   Dim until = Now.AddSeconds(10)
                   Do While f.TicTic.Enabled AndAlso Now < until
                       Application.DoEvents()
                       Threading.Thread.Sleep(10)
                   Loop
                   Assert.False(f.PicRocket.Visible)

                   ' Close is expected to write this size and location to the ini; a second
                   ' FrmMain started in the same folder must read them back, rebuild 4 buttons and
                   ' run the startup program once more, making 2 runs.
                   f.Size = New Size(300, 150)
                   f.Location = New Point(40, 50)
                   f.Close()
                   Dim again = Ui.StartAgain(Directory.GetCurrentDirectory())
                   Assert.Equal(New Size(300, 150), again.Size)
                   Assert.Equal(New Point(40, 50), again.Location)
                   Assert.Equal(4, Ui.Buttons(again).Count)
                   Assert.Equal(2, Ui.Runs(startup, 2))
               End Sub)
    End Sub

    <Fact>
    Public Sub StartupProgramsStopAtTheFirstEmptyEntry()
        Ui.Run(Sub()
                   Dim dir = Ui.NewFolder()
                   Dim first = Ui.Script(dir, "first.sh"), afterGap = Ui.Script(dir, "after.sh")
                   Ui.Start(Ui.IniText("[Init]", "prog0=" & first, "prog1=", "prog2=" & afterGap))
                   Assert.Equal(1, Ui.Runs(first))
                   ' prog2 never runs because the empty prog1 ends the list.
                   Assert.Equal(0, Ui.Runs(afterGap))
               End Sub)
    End Sub

    <Fact>
    Public Sub ButtonsGoDownEachColumnFirstAndTakeTheirSectionsInThatOrder()
        Ui.Run(Sub()
                   ' With 2 rows, b(1) sits under b(0) and b(2) starts the second column;
                   ' [Rocket2] and [Rocket3] go to b(1) and b(2), so sections follow the button
                   ' index.
                   Dim b = Ui.Buttons(Ui.Start(Ui.IniText("[Load]", "row=2", "col=3", "[Rocket2]", "title=B", "[Rocket3]", "title=C")))
                   Assert.Equal(6, b.Count)
                   Assert.Equal(b(0).Left, b(1).Left)
                   Assert.True(b(1).Top > b(0).Top)
                   Assert.Equal(b(0).Top, b(2).Top)
                   Assert.True(b(2).Left > b(0).Left)
                   Assert.Equal("B", b(1).Text)
                   Assert.Equal("C", b(2).Text)
                   ' Zero columns still shows the window, with no buttons.
                   Dim none = Ui.Start(Ui.IniText("[Load]", "row=2", "col=0"))
                   Assert.True(none.Visible)
                   Assert.Empty(Ui.Buttons(none))
               End Sub)
    End Sub

    <Fact>
    Public Sub IconsScaleByTheLongerSideFillingTheButtonWithoutTitleAndToTheRatioWithOne()
        Ui.Run(Sub()
                   Dim icon = Path.Combine(Ui.NewFolder(), "wide.png")
                   Using bmp As New Bitmap(64, 32)
                       bmp.Save(icon)
                   End Using
                   Dim f = Ui.Start(Ui.IniText("[Load]", "row=1", "col=2", "icon_ratio=50",
                                               "[Rocket1]", "img=" & icon, "[Rocket2]", "title=T", "img=" & icon))
                   Dim b = Ui.Buttons(f)
                   ' The 64 by 32 icon scales its longer side to the button height h; for h = 100,
                   ' half = 50, the untitled button gets 98 by 49 and the titled one, at
                   ' icon_ratio 50, gets 50 by 25.
                   Dim h = b(0).Height, half = CInt(32 * (h / 64))
                   Assert.Equal(New Size(CInt(h * 0.98), CInt(half * 0.98)), b(0).Image.Size)
                   Assert.Equal(New Size(h \ 2, half \ 2), b(1).Image.Size)
                   Dim before = b(0).Image
                   ' Resizing replaces the images and disposes the old one, so reading its Width
                   ' throws ArgumentException.
                   f.Height += 20
                   Assert.Throws(Of ArgumentException)(Function() before.Width)

                   Dim small As Image = Nothing
                   ' csb_SetSmallIcon is expected to put a 16 by 16 image into small from the same
                   ' 64 by 32 file.
                   csb_SetSmallIcon(icon, 16, small)
                   Assert.Equal(New Size(16, 16), small.Size)
               End Sub)
    End Sub
End Class
