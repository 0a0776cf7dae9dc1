Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs each test on one long-lived UI thread, as the program runs on its one thread, so the mutex
''' "UsbRocket" that every FrmMain takes stays with that thread. Modal dialogs and message boxes are
''' answered by steps that run once a form of the expected kind is on top.
''' </summary>
Module Ui
    ' Launchers start in folders under /var/tmp and their programs lie under the temp folder: the
    ' first two characters differ, so the dialogs keep dropped paths whole (another drive on Windows).
    Private Const LauncherRoot As String = "/var/tmp"
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Steps As New Queue(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private WithEvents Ticker As Windows.Forms.Timer
    Private UiThread As Thread
    Private Failed As Exception
    Private Unexpected As String

    Public Sub Run(body As Action)
        SyncLock Work
            If UiThread Is Nothing Then
                UiThread = New Thread(Sub()
                                          For Each a In Work.GetConsumingEnumerable()
                                              a()
                                          Next
                                      End Sub) With {.IsBackground = True}
                UiThread.SetApartmentState(ApartmentState.STA)
                UiThread.Start()
            End If
        End SyncLock
        Using done As New ManualResetEventSlim()
            Work.Add(Sub()
                         Try
                             If Ticker Is Nothing Then Ticker = New Windows.Forms.Timer() With {.Interval = 50}
                             Ticker.Start()
                             body()
                             If Unexpected IsNot Nothing Then Throw New Xunit.Sdk.XunitException("Unexpected message: " & Unexpected)
                         Catch ex As Exception
                             If Failed Is Nothing Then Failed = ex
                         Finally
                             Ticker.Stop()
                             Steps.Clear()
                             Unexpected = Nothing
                             For Each f In Application.OpenForms.Cast(Of Form).ToList()
                                 f.Dispose()
                             Next
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        Dim failure = Interlocked.Exchange(Failed, Nothing)
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>A new empty folder for programs, icons and marks.</summary>
    Public Function NewFolder(Optional root As String = Nothing) As String
        Dim dir = Path.Combine(If(root, Path.GetTempPath()), "usblocket-" & Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>
    ''' Writes UsbRocket.ini into a new folder, makes that folder current and shows FrmMain, as a
    ''' start from that folder does.
    ''' </summary>
    Public Function Start(ini As String) As FrmMain
        Return StartAgain(LauncherFolder(ini))
    End Function

    ''' <summary>A new folder for a launcher, holding the given UsbRocket.ini.</summary>
    Public Function LauncherFolder(ini As String) As String
        Dim dir = NewFolder(LauncherRoot)
        File.WriteAllText(Path.Combine(dir, "UsbRocket.ini"), ini)
        Return dir
    End Function

    Public Function StartAgain(dir As String) As FrmMain
        Directory.SetCurrentDirectory(dir)
        Dim f As New FrmMain()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Public Function IniText(ParamArray lines() As String) As String
        Return String.Join(vbLf, lines) & vbLf
    End Function

    Public Function Ini() As String
        Return File.ReadAllText(Path.Combine(Directory.GetCurrentDirectory(), "UsbRocket.ini"))
    End Function

    ''' <summary>A script with a #! line and the run bit that adds a line to its mark file.</summary>
    Public Function Script(dir As String, name As String) As String
        Dim file = Path.Combine(dir, name)
        IO.File.WriteAllText(file, "#!/bin/sh" & vbLf & "echo run >> """ & file & ".mark""" & vbLf)
        Process.Start("chmod", "+x """ & file & """").WaitForExit()
        Return file
    End Function

    ''' <summary>How often the script ran, waiting a little for programs that were just started.</summary>
    Public Function Runs(script As String, Optional expected As Integer = 1) As Integer
        Dim mark = script & ".mark"
        For i = 1 To 40
            If File.Exists(mark) AndAlso File.ReadAllLines(mark).Length >= expected Then Exit For
            Thread.Sleep(50)
        Next
        Thread.Sleep(200)
        Return If(File.Exists(mark), File.ReadAllLines(mark).Length, 0)
    End Function

    Public Function Buttons(f As FrmMain) As List(Of Button)
        Return f.Controls.OfType(Of Button)().OrderBy(Function(b) CInt(b.Name)).ToList()
    End Function

    ''' <summary>Answers the next modal form of type T, once it is on top, with act.</summary>
    Public Sub Answer(Of T As Form)(act As Action(Of T))
        Enqueue(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>Closes the next message box; the function returned gives its text.</summary>
    Public Function Message() As Func(Of String)
        Dim text As String = Nothing
        Enqueue(Function(f) f.GetType().Name = "MessageBoxForm",
                Sub(f)
                    text = TextOf(f)
                    f.Close()
                End Sub)
        Return Function() text
    End Function

    Private Sub Enqueue(fits As Func(Of Form, Boolean), act As Action(Of Form))
        Steps.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(fits, act))
    End Sub

    ''' <summary>
    ''' Runs the next step once its form is on top, through the message loop so that the step may
    ''' open modal forms of its own. A message box that no step expects fails the test.
    ''' </summary>
    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso Not TypeOf f Is FrmMain)
        If top Is Nothing Then Return
        If Steps.Count = 0 Then
            If top.GetType().Name <> "MessageBoxForm" Then Return
            Unexpected = TextOf(top)
            top.Close()
        ElseIf Steps.Peek().Key.Invoke(top) Then
            Dim act = Steps.Dequeue().Value
            top.BeginInvoke(Sub()
                                Try
                                    act(top)
                                Catch ex As Exception
                                    If Failed Is Nothing Then Failed = ex
                                    top.Close()
                                End Try
                            End Sub)
        End If
    End Sub

    Private Function TextOf(box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>Raises a control's own protected On... method, as the window system does.</summary>
    Public Sub Raise(c As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>Right-clicks a rocket button; the menu that opens there is closed again.</summary>
    Public Sub RightClick(f As FrmMain, b As Button)
        ' The menu runs a loop of its own that fires no timers, so another thread closes it.
        Dim hide As Action = Sub() GetType(ContextMenu).GetMethod("Hide", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.MainShortCut, Nothing)
        Call New Thread(Sub()
                            Thread.Sleep(300)
                            f.BeginInvoke(hide)
                        End Sub).Start()
        Raise(b, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
    End Sub

    Public Sub Drop(c As Control, file As String)
        Raise(c, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {file}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub
End Module
