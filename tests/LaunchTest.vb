Public Class LaunchTest
    <Fact>
    Public Sub ClickStartsTheProgramWithTheQuestionMarkAsTheLaunchersDrive()
        Ui.Run(Sub()
                   Dim rocket = Ui.Script(Ui.NewFolder(), "rocket.sh")
                   ' The launcher's drive is "/" here, so "?:" before an absolute path stands for it.
                   Dim f = Ui.Start(Ui.IniText("[Load]", "row=1", "col=1", "[Rocket1]", "prog=?:" & rocket))
                   Ui.Buttons(f)(0).PerformClick()
                   Assert.Equal(1, Ui.Runs(rocket))
               End Sub)
    End Sub

    <Fact>
    Public Sub AMissingProgramShowsItsMessageAndAnEmptyOneDoesNothing()
        Ui.Run(Sub()
                   Dim f = Ui.Start(Ui.IniText("[Load]", "row=1", "col=2", "[Rocket1]", "prog=/nonexistent/tool.sh"))
                   Dim missing = Ui.Message()
                   Ui.Buttons(f)(0).PerformClick()
                   Assert.Equal("実行ディレクトリーが存在しません。", missing())
                   ' A message here would fail the test as unexpected.
                   Ui.Buttons(f)(1).PerformClick()
               End Sub)
    End Sub
End Class
