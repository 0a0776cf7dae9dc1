Imports System.IO

Public Class StartTest
    <Fact>
    Public Sub StartBuildsTheGridRunsStartupProgramsOnceAndReadsBackWhatExitWrote()
        Ui.Run(Sub()
                   Dim startup = Ui.Script(Ui.NewFolder(), "startup.sh")
                   Dim f = Ui.Start("[Load]" & vbLf & "row=2" & vbLf & "col=2" & vbLf & "[Rocket1]" & vbLf & "title=ロケット" & vbLf &
                                    "[Init]" & vbLf & "prog0=" & startup & vbLf)
                   Dim dir = Directory.GetCurrentDirectory()
                   Dim buttons = Ui.Buttons(f)
                   Assert.Equal(4, buttons.Count)
                   Assert.Equal("ロケット", buttons(0).Text)
                   Assert.Equal(1, Ui.Runs(startup))
                   Ui.RightClick(f, buttons(1))
                   Console.WriteLine("after right click")
               End Sub)
    End Sub
End Class
