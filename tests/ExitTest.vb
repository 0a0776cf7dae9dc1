Imports System.IO

''' <summary>
''' 終了 ends the whole process with End, so these start the program in a process of its own, as
''' the README does, and use its menus with xdotool. The window opens at its default place
''' (100, 100); the system tray (trayer) sits at the screen's top left.
''' </summary>
Public Class ExitTest
    Private Shared Function Launch(ini As String) As Process
        Dim dir = Ui.LauncherFolder(ini)
        Dim p = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UsbLocket.exe") & """") With {.WorkingDirectory = dir, .UseShellExecute = False})
        Xdo("search --sync --onlyvisible --name ^UsbRocket$")
        Threading.Thread.Sleep(1000)
        Return p
    End Function

    Private Shared Sub Xdo(args As String)
        Dim x = Process.Start("xdotool", args)
        If Not x.WaitForExit(15000) Then x.Kill()
        Threading.Thread.Sleep(500)
    End Sub

    Private Shared Function Ended(p As Process) As String
        If Not p.WaitForExit(10000) Then p.Kill()
        Assert.Equal(0, p.ExitCode)
        Return File.ReadAllText(Path.Combine(p.StartInfo.WorkingDirectory, "UsbRocket.ini"))
    End Function

    <Fact>
    Public Sub MenuExitWritesLoadAndThePositionUnderTheMachineAndEnds()
        Dim startup = Ui.Script(Ui.NewFolder(), "startup.sh")
        Dim p = Launch(Ui.IniText("[Load]", "row=1", "col=1", "[Init]", "prog0=" & startup))
        Xdo("mousemove 110 110 click 3")
        Xdo("mousemove 130 192 click 1")
        Dim ini = Ended(p)
        Assert.Contains("[Load]" & vbLf & "row=1" & vbLf & "col=1" & vbLf & "title_bar=1" & vbLf & "pos_save=1" & vbLf & "pos_width=228" & vbLf & "pos_height=120" & vbLf, ini)
        Assert.Contains("[" & Environment.MachineName & "]" & vbLf & "pos_disp_x=100" & vbLf & "pos_disp_y=100" & vbLf, ini)
        Assert.Equal(1, Ui.Runs(startup))
    End Sub

    <Fact>
    Public Sub TrayMenuExitSavesAndEnds()
        Dim p = Launch(Ui.IniText("[Load]", "row=1", "col=1"))
        Xdo("mousemove 110 110 click 3")
        Xdo("mousemove 130 154 click 1")
        Xdo("mousemove 12 12 click 3")
        Xdo("mousemove 40 44 click 1")
        Assert.Contains("pos_width=228", Ended(p))
    End Sub
End Class
