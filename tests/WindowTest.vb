Imports System.Threading

''' <summary>
''' Tests the tray menu items, the version box, dragging and resizing the window, and the
''' single-instance mutex.
''' </summary>
Public Class WindowTest
    <Fact>
    Public Sub TrayHidesTheWindowShowsTheIconAndBringsTheWindowBack()
        Ui.Run(Sub()
                   Dim f = Ui.Start(Ui.IniText("[Load]", "row=1", "col=1"))
                   ' MnuTrayIn hides the window and shows the tray icon; TrayExit reverses both.
                   f.MnuTrayIn.PerformClick()
                   Assert.False(f.Visible)
                   Assert.True(f.NotifyIcon1.Visible)
                   f.TrayExit.PerformClick()
                   Assert.True(f.Visible)
                   Assert.False(f.NotifyIcon1.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub VersionNamesTheAssemblysVersion()
        Ui.Run(Sub()
                   Dim f = Ui.Start(Ui.IniText("[Load]", "row=1", "col=1"))
                   ' The version box is modal, so its Message step is queued before the click.
                   Dim box = Ui.Message()
                   f.MnuVer.PerformClick()
                   Assert.Contains("Ver. " & GetType(FrmMain).Assembly.GetName().Version.ToString(), box())
               End Sub)
    End Sub

    <Fact>
    Public Sub LeftDragOnTheBackgroundMovesTheWindowAndResizeLaysTheButtonsOut()
        Ui.Run(Sub()
                   Dim f = Ui.Start(Ui.IniText("[Load]", "row=1", "col=2"))
                   Dim before = f.Location
                   ' A press at (10, 10) and a move to (15, 12) must shift the window by the
                   ' difference, (5, 2).
                   Ui.Raise(f, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                   Ui.Raise(f, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 15, 12, 0))
                   Assert.Equal(New Point(before.X + 5, before.Y + 2), f.Location)
                   Dim second = Ui.Buttons(f)(1).Bounds
                   ' Adding 100 to the width and 40 to the height must move the second button
                   ' right and make it taller.
                   f.Size = New Size(f.Width + 100, f.Height + 40)
                   Assert.True(Ui.Buttons(f)(1).Left > second.Left)
                   Assert.True(Ui.Buttons(f)(1).Height > second.Height)
               End Sub)
    End Sub

    <Fact>
    Public Sub AStartWhileAnotherHoldsTheMutexShowsItsMessageAndEnds()
        Ui.Run(Sub()
                   ' Earlier starts in this process left the mutex with this thread: give it up.
                   Using mine As New Mutex(False, "UsbRocket")
                       ' Releases until ReleaseMutex throws ApplicationException, meaning this
                       ' thread no longer owns the mutex; Ui runs every test on this one thread,
                       ' so earlier FrmMain starts may have left it owned several times.
                       Try
                           Do
                               mine.ReleaseMutex()
                           Loop
                       Catch ex As ApplicationException
                       End Try
                   End Using
                   Using taken As New ManualResetEventSlim(), release As New ManualResetEventSlim()
                       ' Another thread takes the mutex and keeps it until release is set, so the
                       ' next start finds it held.
                       Dim holder As New Thread(Sub()
                                                    Using other As New Mutex(False, "UsbRocket")
                                                        other.WaitOne()
                                                        taken.Set()
                                                        release.Wait()
                                                        other.ReleaseMutex()
                                                    End Using
                                                End Sub)
                       holder.Start()
                       ' The form is started only after the other thread holds the mutex.
                       taken.Wait()
                       Dim box = Ui.Message()
                       Dim startup = Ui.Script(Ui.NewFolder(), "startup.sh")
                       Dim f = Ui.Start(Ui.IniText("[Load]", "row=1", "col=1", "[Init]", "prog0=" & startup))
                       ' The mutex is released and the holder joined before the asserts, so later
                       ' tests can take it.
                       release.Set()
                       holder.Join()
                       Assert.Equal("すでに実行済みです", box())
                       ' A refused start stays hidden, builds no buttons and runs none of its
                       ' startup programs.
                       Assert.False(f.Visible)
                       Assert.Empty(Ui.Buttons(f))
                       Assert.Equal(0, Ui.Runs(startup))
                   End Using
               End Sub)
    End Sub
End Class
