' Runs a single-instance launcher window that shows a grid of buttons, each starting a program set
' in an INI file in the current working directory. On load it takes a named mutex, reads the
' window settings, starts the programs listed under the Init section, then builds the buttons and
' lays them out column by column. Each button reads its title, program and image from its own
' Rocket section through the shared gRocket slot, so that section must be loaded right before the
' slot is used. Context menus open settings dialogs, write their results back to the INI file and
' update or rebuild the buttons. Window size is saved on exit or close, and window position is
' saved under a section named after the machine.
Option Explicit On
Option Strict On

Imports System.IO.File
Imports System.Runtime.InteropServices
Imports System.Threading
Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The layout matches the shell's SHFILEINFO record so SHGetFileInfo can fill it in place. The
    ''' two strings are fixed-length inline buffers of 260 and 80 characters.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As IntPtr

        Public dwAttributes As Integer

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
        Public szDisplayName As String

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)>
        Public szTypeName As String

    End Structure

    ''' <summary>
    ''' Asked for an icon, it returns nonzero on success and leaves an icon handle in hIcon.
    ''' </summary>
    Private Declare Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String,
                                    ByVal dwFileAttributes As Integer,
                                    ByRef psfi As SHFILEINFO,
                                    ByVal cbFileInfo As Integer,
                                    ByVal uFlags As Integer
                                    ) As IntPtr

    ''' <summary>
    ''' fnGetIcon passes only SHGFI_ICON. Because SHGFI_LARGEICON is zero, that asks for the large
    ''' icon.
    ''' </summary>
    Const SHGFI_ICON As Integer = &H100
    Const SHGFI_LARGEICON As Integer = &H0 ' 32x32
    Const SHGFI_SMALLICON As Integer = &H1 ' 16x16

    ''' <summary>
    ''' There is one button per grid cell, indexed from 0. Button i shows section Rocket{i+1}, and
    ''' its Name holds i as text so the event handlers can map back to it.
    ''' </summary>
    Private objBtnRocket() As Button

    Private gMouse_RightPoint As System.Drawing.Point
    ''' <summary>
    ''' Holds the negated mouse position of the last left press on the form, used by
    ''' FrmMain_MouseMove to drag the window.
    ''' </summary>
    Private gMouse_LeftPoint As System.Drawing.Point
    ''' <summary>
    ''' Index of the button last right-clicked. MnuRocketSet_Click edits that button.
    ''' </summary>
    Private giButtonPos As Integer
    ''' <summary>
    ''' Equals the row count times the column count. It stays 0 until sbBottonSet runs, and the
    ''' resize code checks it before touching the buttons.
    ''' </summary>
    Private giBtnCount As Integer
    Private giBtnRowCount As Integer
    Private giBtnColCount As Integer
    ''' <summary>
    ''' Kept in a field so the named mutex stays owned for as long as the form lives.
    ''' </summary>
    Private objMutex As System.Threading.Mutex
    Private gs_CurrentDir As String
    ''' <summary>
    ''' Resolved against gIni.current_dir, the working directory at load time, not the folder of the
    ''' executable.
    ''' </summary>
    Private Const gc_inifile As String = "UsbRocket.ini"

    Public Const gc_MaxRow As Integer = 5
    Public Const gc_MaxCol As Integer = 5
    ''' <summary>
    ''' Used as the last index of the Init loops, so at most prog0 through prog25 are read.
    ''' </summary>
    Public Const gc_MaxCount As Integer = 25
    Public Const gc_TitleText As String = "UsbRocket"
    Public Const gc_recext As String = ".exe.bat"
    Public gIni As inifile

    ''' <summary>
    ''' Holds the Load section settings plus the window position from a section named after the
    ''' machine. title_bar and pos_save act as flags where nonzero means on, and iconRatio is a
    ''' percentage.
    ''' </summary>
    Public Structure inifile
        ''' <summary>
        ''' Drive of the working directory, for example "E:", used to resolve paths that start with
        ''' gc_MyDrive.
        ''' </summary>
        Public current_vol As String
        Public current_dir As String
        Public rocket_qty_row As Integer
        Public rocket_qty_col As Integer
        Public title_bar As Integer
        Public pos_save As Integer
        Public pos_disp_x As Integer
        Public pos_disp_y As Integer
        Public pos_width As Integer
        Public pos_height As Integer
        Public iconRatio As Integer
    End Structure

    Private gRocket As rocket
    ''' <summary>
    ''' Holds one button's prog, title and img from section Rocket{n}. gRocket is a single shared
    ''' slot: each sbRocketLoad overwrites it, so callers use it right after loading the section
    ''' they need.
    ''' </summary>
    Private Structure rocket
        Public prog As String
        Public title As String
        Public img As String
    End Structure

    <DllImport("KERNEL32.DLL", EntryPoint:="WritePrivateProfileString")>
    Public Shared Function WritePrivateProfileString(ByVal lpAppName As String,
      ByVal lpKeyName As String,
      ByVal lpString As String,
      ByVal lpFileName As String) As Integer
    End Function
    ''' <summary>
    ''' Copies at most nSize-1 characters into the builder, so values longer than 254 characters
    ''' come back cut short. lpDefault is returned when the key is missing.
    ''' </summary>
    <DllImport("KERNEL32.DLL", EntryPoint:="GetPrivateProfileString", CharSet:=CharSet.Auto)>
    Public Shared Function GetPrivateProfileString(ByVal lpAppName As String,
       ByVal lpKeyName As String,
       ByVal lpDefault As String,
       ByVal lpReturnedString As System.Text.StringBuilder,
       ByVal nSize As Integer,
       ByVal lpFileName As String) As Integer
    End Function
    ''' <summary>
    ''' Returns nDefault when the key is missing.
    ''' </summary>
    <DllImport("KERNEL32.DLL", EntryPoint:="GetPrivateProfileInt", CharSet:=CharSet.Auto)>
    Public Shared Function GetPrivateProfileInt(ByVal lpAppName As String,
    ByVal lpKeyName As String,
    ByVal nDefault As Integer,
    ByVal lpFileName As String) As Integer
    End Function

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Asks the shell for the icon of psExec and converts it to a bitmap. poImg changes only when
    ''' the call succeeds, and the return value tells the caller whether it did.
    ''' </summary>
    Public Function fnGetIcon(ByVal psExec As String, ByRef poImg As Image) As Boolean
        Dim lpHandle As IntPtr
        Dim uImg As Image
        Dim sfi As SHFILEINFO

        sfi = New SHFILEINFO

        lpHandle = SHGetFileInfo(psExec,
                                   0,
                                   sfi,
                                   Marshal.SizeOf(sfi),
                                   SHGFI_ICON
                                 )
        If lpHandle.Equals(IntPtr.Zero) = False Then
            ' 抽出したアイコンをpoImgに設定する.
            Dim uIcon As Icon = Icon.FromHandle(sfi.hIcon)
            poImg = uIcon.ToBitmap
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Must run before anything builds the INI path, because it sets current_dir. Missing keys fall
    ''' back to the defaults given, which is 1 row by 3 columns in a 228x120 window with icons at 60
    ''' percent.
    ''' </summary>
    Private Sub sbIniFileLoad()
        Dim uname As String

        uname = System.Environment.MachineName   'マシン名
        gIni.current_dir = System.IO.Directory.GetCurrentDirectory
        ' GetPathRoot gives "E:\" for "E:\tools", and the first two characters keep "E:".
        gIni.current_vol = Mid(System.IO.Path.GetPathRoot(gIni.current_dir), 1, 2)

        gIni.rocket_qty_row = GetPrivateProfileInt("Load", "row", 1, gIni.current_dir + "\" + gc_inifile)
        gIni.rocket_qty_col = GetPrivateProfileInt("Load", "col", 3, gIni.current_dir + "\" + gc_inifile)
        gIni.title_bar = GetPrivateProfileInt("Load", "title_bar", 1, gIni.current_dir + "\" + gc_inifile)
        gIni.pos_save = GetPrivateProfileInt("Load", "pos_save", 1, gIni.current_dir + "\" + gc_inifile)
        gIni.pos_width = GetPrivateProfileInt("Load", "pos_width", 228, gIni.current_dir + "\" + gc_inifile)
        gIni.pos_height = GetPrivateProfileInt("Load", "pos_height", 120, gIni.current_dir + "\" + gc_inifile)
        gIni.iconRatio = GetPrivateProfileInt("Load", "icon_ratio", 60, gIni.current_dir + "\" + gc_inifile)
        ' Position comes from a section named after the machine, so each computer the program runs
        ' on keeps its own window position.
        gIni.pos_disp_x = GetPrivateProfileInt(uname, "pos_disp_x", 100, gIni.current_dir + "\" + gc_inifile)
        gIni.pos_disp_y = GetPrivateProfileInt(uname, "pos_disp_y", 100, gIni.current_dir + "\" + gc_inifile)

    End Sub
    ''' <summary>
    ''' Saves the flags, the grid size and the form's current size every time. Position is written
    ''' only when pos_save is nonzero; otherwise the stored position is left as it was.
    ''' </summary>
    Private Sub sbIniFileWrite()
        Dim ret As Integer
        Dim uname As String

        uname = System.Environment.MachineName   'マシン名
        ret = WritePrivateProfileString("Load", "row", CStr(gIni.rocket_qty_row), gIni.current_dir + "\" + gc_inifile)
        ret = WritePrivateProfileString("Load", "col", CStr(gIni.rocket_qty_col), gIni.current_dir + "\" + gc_inifile)
        ret = WritePrivateProfileString("Load", "title_bar", CStr(gIni.title_bar), gIni.current_dir + "\" + gc_inifile)
        ret = WritePrivateProfileString("Load", "pos_save", CStr(gIni.pos_save), gIni.current_dir + "\" + gc_inifile)
        ret = WritePrivateProfileString("Load", "pos_width", CStr(MyBase.Width), gIni.current_dir + "\" + gc_inifile)
        ret = WritePrivateProfileString("Load", "pos_height", CStr(MyBase.Height), gIni.current_dir + "\" + gc_inifile)
        If gIni.pos_save <> 0 Then
            ret = WritePrivateProfileString(uname, "pos_disp_x", CStr(MyBase.Location.X), gIni.current_dir + "\" + gc_inifile)
            ret = WritePrivateProfileString(uname, "pos_disp_y", CStr(MyBase.Location.Y), gIni.current_dir + "\" + gc_inifile)
        End If

    End Sub
    ''' <summary>
    ''' Fills the list with prog0, prog1 and so on in order, and stops at the first empty value,
    ''' which is the end marker written by sbIniExecWrite.
    ''' </summary>
    Private Sub sbIniExecLoad(ByRef pLst As ListBox)
        Dim retCount As Integer
        Dim i As Integer
        ' The builder is reused: each call replaces its contents, so nothing is cleared between
        ' keys.
        Dim strRet As New System.Text.StringBuilder(255)

        pLst.Items.Clear()
        For i = 0 To gc_MaxCount
            retCount = GetPrivateProfileString("Init", "prog" + CStr(i), "", strRet, strRet.Capacity, gIni.current_dir + "\" + gc_inifile)
            If strRet.ToString = "" Then Exit For
            pLst.Items.Add(strRet.ToString)
        Next
    End Sub
    Private Sub sbIniExecWrite(ByRef pLst As ListBox)
        Dim ret As Integer
        Dim i As Integer
        Dim s As String

        ' An empty entry after the last one ends the reading loops, so entries left from a longer
        ' list are not run; an empty list is stored as an empty prog0.
        If pLst.Items.Count = 0 Then
            ret = WritePrivateProfileString("Init", "prog0", "", gIni.current_dir + "\" + gc_inifile)
        Else
            For i = 0 To pLst.Items.Count - 1
                s = CStr(pLst.Items.Item(i))
                ret = WritePrivateProfileString("Init", "prog" + CStr(i), s, gIni.current_dir + "\" + gc_inifile)
            Next
            ' After the loop, i equals the item count. Three items fill prog0 to prog2 and blank
            ' prog3.
            ret = WritePrivateProfileString("Init", "prog" + CStr(i), "", gIni.current_dir + "\" + gc_inifile)
        End If
    End Sub

    ''' <summary>
    ''' Blank input does nothing. The file must exist. It is started through Shell with quotes
    ''' around the path so spaces survive, with normal focus and without waiting for it to finish.
    ''' Failures are shown in a message box rather than passed on.
    ''' </summary>
    Private Sub sbShell(ByVal psProg As String)
        Dim result As Integer
        Dim sExec As String
        Dim s As String

        Try
            If Trim(psProg) = "" Then
                Exit Sub
            End If

            ' A path whose first character is gc_MyDrive takes the current drive in place of its
            ' first two characters. With current_vol "E:", gc_MyDrive + ":\tools\a.exe" becomes
            ' "E:\tools\a.exe".
            If Mid(psProg, 1, 1) = gc_MyDrive Then
                sExec = gIni.current_vol + Mid(psProg, 3)
            Else
                sExec = psProg
            End If

            s = IO.Path.GetDirectoryName(sExec)
            If System.IO.File.Exists(sExec) Then
                result = Shell("""" + sExec + """", AppWinStyle.NormalFocus, False)
            Else
                MessageBox.Show("実行ディレクトリーが存在しません。", "起動")
            End If

        Catch exf As System.IO.FileNotFoundException
            MessageBox.Show("アプリケーションを起動できませんでした。（ファイル：" + sExec + "）", "起動")
        Catch exh As System.Exception
            MessageBox.Show("アプリケーションを起動できませんでした。（" + sExec + "）", "起動")

        End Try
    End Sub

    ''' <summary>
    ''' Starts each Init program in order at load. Unlike sbIniExecLoad, it trims before testing for
    ''' empty, so a value of only spaces also ends the run.
    ''' </summary>
    Private Sub sbIniExec()
        '#### INIファイルより起動処理を行う
        Dim retCount As Integer
        Dim i As Integer
        Dim strRet As New System.Text.StringBuilder(255)

        For i = 0 To gc_MaxCount
            retCount = GetPrivateProfileString("Init", "prog" + CStr(i), "", strRet, strRet.Capacity, gIni.current_dir + "\" + gc_inifile)
            If Trim(strRet.ToString) = "" Then Exit For
            sbShell(strRet.ToString)
        Next
    End Sub


    ''' <summary>
    ''' Fills gRocket from section Rocket{pi}. pi is 1-based, so button index i reads Rocket{i+1}.
    ''' Missing keys give empty strings.
    ''' </summary>
    Private Sub sbRocketLoad(ByVal pi As Integer)
        Dim strRet As New System.Text.StringBuilder(255)

        GetPrivateProfileString("Rocket" + CStr(pi), "prog", "", strRet, strRet.Capacity, gIni.current_dir + "\" + gc_inifile)
        gRocket.prog = strRet.ToString
        GetPrivateProfileString("Rocket" + CStr(pi), "title", "", strRet, strRet.Capacity, gIni.current_dir + "\" + gc_inifile)
        gRocket.title = strRet.ToString
        GetPrivateProfileString("Rocket" + CStr(pi), "img", "", strRet, strRet.Capacity, gIni.current_dir + "\" + gc_inifile)
        gRocket.img = strRet.ToString
    End Sub
    ''' <summary>
    ''' prog and title are stored as given. img is rewritten to start with gc_MyDrive when its first
    ''' character matches the current drive letter under a case-sensitive compare. With current_vol
    ''' "E:", "E:\icons\a.png" is stored as gc_MyDrive + ":\icons\a.png", and sbBtnImgSet maps it
    ''' back.
    ''' </summary>
    Private Sub sbRocketWrite(ByVal pi As Integer)
        Dim ret As Integer

        ret = WritePrivateProfileString("Rocket" + CStr(pi), "prog", gRocket.prog, gIni.current_dir + "\" + gc_inifile)
        ret = WritePrivateProfileString("Rocket" + CStr(pi), "title", gRocket.title, gIni.current_dir + "\" + gc_inifile)
        If Mid(gIni.current_vol, 1, 1) = Mid(gRocket.img, 1, 1) Then
            ret = WritePrivateProfileString("Rocket" + CStr(pi), "img", gc_MyDrive + Mid(gRocket.img, 2), gIni.current_dir + "\" + gc_inifile)
        Else
            ret = WritePrivateProfileString("Rocket" + CStr(pi), "img", gRocket.img, gIni.current_dir + "\" + gc_inifile)
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. The mutex check runs first so a second copy never starts the Init
    ''' programs again. Settings are read before the form uses them, and the startup programs run
    ''' before the buttons are built.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        objMutex = New System.Threading.Mutex(False, gc_TitleText)

        ' WaitOne(0) does not block. It tries once to take ownership and returns False at once if
        ' another process holds the mutex.
        If objMutex.WaitOne(0, False) = False Then
            'ミューテックスオブジェクトの所有権が取得できない時は、
            '既に同じアプリケーションが起動しているとみなし、終了する。
            MessageBox.Show("すでに実行済みです", "起動")
            Application.Exit()
            Exit Sub
        End If
        sbIniFileLoad()

        With Me
            .MaximizeBox = False '最大化ボタンを無効にする
            .MinimizeBox = False '小ボタンを無効にする
            If gIni.pos_save <> 0 Then
                .Location = New System.Drawing.Point(gIni.pos_disp_x, gIni.pos_disp_y)
            Else
                .StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
            End If
            If gIni.title_bar <> 0 Then
                .ControlBox = True      'フォームのタイトルバーを表示する
                .Text = gc_TitleText
            Else
                .ControlBox = False     'フォームのタイトルバーを非表示にする
                .Text = ""
            End If
            .Size = New System.Drawing.Size(gIni.pos_width, gIni.pos_height)
        End With

        'トレイタスクにアイコンを表示する
        With NotifyIcon1
            .Icon = Me.Icon
            .Text = gc_TitleText
            .ContextMenu = TrayShortCut
            ' The tray icon stays hidden until the form is minimized or sent to the tray.
            .Visible = False
        End With

        sbIniExec()
        sbBottonSet()
        ' Turns the picture a quarter turn clockwise, once, at load.
        Me.PicRocket.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)

    End Sub

    ''' <summary>
    ''' Each tick shrinks PicRocket by one pixel in both dimensions and moves it 4 pixels right.
    ''' Starting at Left 0 in a 228-pixel-wide form, it reaches Left 232 after 58 ticks, and the
    ''' next tick stops the timer and hides the picture.
    ''' </summary>
    Private Sub TicTic_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TicTic.Tick
        '右端まで流したから消す
        If PicRocket.Left > MyBase.Size.Width Then
            TicTic.Enabled = False
            Me.PicRocket.Visible = False
            Exit Sub
        End If

        PicRocket.Size = New System.Drawing.Size(Me.PicRocket.Size.Width - 1, Me.PicRocket.Size.Height - 1)
        PicRocket.Location = New System.Drawing.Point(Me.PicRocket.Location.X + 4, Me.PicRocket.Location.Y)
    End Sub

    ''' <summary>
    ''' Disposes buttons 0 to pi-1; disposing a control also removes it from the form's Controls.
    ''' Callers pass the count from before the grid changed, so every old button goes.
    ''' </summary>
    Public Sub sbButtonRemove(ByVal pi As Integer)
        Dim i As Integer
        For i = 0 To pi - 1
            objBtnRocket(i).Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Needs gRocket loaded for this button first. An empty img or a missing file leaves the
    ''' button's current image in place.
    ''' </summary>
    Public Sub sbBtnImgSet(ByRef poBtn As Button)
        Dim uImg As Image
        Dim w As Integer
        Dim h As Integer
        Dim sImg As String

        If Trim(gRocket.img) = "" Then
            Exit Sub
        End If

        ' An img starting with gc_MyDrive gets its first character replaced by the current drive
        ' letter, which reverses what sbRocketWrite stored.
        If Mid(gRocket.img, 1, 1) = gc_MyDrive Then
            sImg = Mid(gIni.current_vol, 1, 1) + Mid(gRocket.img, 2)
        Else
            sImg = gRocket.img
        End If

        If System.IO.File.Exists(sImg) = False Then Exit Sub

        ' A bitmap loaded from a file keeps that file open until uImg is disposed below.
        uImg = New System.Drawing.Bitmap(sImg)
        w = uImg.Width
        h = uImg.Height
        ' Scales to the button's height and keeps the aspect ratio. Square images become height by
        ' height, tall ones take the full height, and wide ones take the height as their width. An
        ' 80x40 image on a 40-pixel-high button gives w = 40 and h = 40 * 40 / 80 = 20.
        If w = h Then
            w = poBtn.Height
            h = poBtn.Height
        Else
            If w < h Then
                If h < poBtn.Height Then
                    w = CInt(w * (poBtn.Height / h))
                Else
                    w = CInt(w * (poBtn.Height / h))
                End If
                h = poBtn.Height
            Else
                If w < poBtn.Height Then
                    h = CInt(h * (poBtn.Height / w))
                Else
                    h = CInt(h * (poBtn.Height / w))
                End If
                w = poBtn.Height
            End If
        End If


        ' With no title the image fills the button at 98%. With a title it shrinks to iconRatio
        ' percent and sits at the left, leaving room for the right-aligned text. The 40x20 example
        ' becomes 39x20 without a title, or 24x12 at the default ratio of 60.
        ' The previous image and the loaded file are released, as this runs on every resize.
        If poBtn.Image IsNot Nothing Then poBtn.Image.Dispose()
        If Trim(gRocket.title) = "" Then
            Dim uBmp As System.Drawing.Bitmap
            uBmp = New System.Drawing.Bitmap(uImg, CInt(w * 0.98), CInt(h * 0.98))
            poBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
            poBtn.Image = uBmp
        Else
            Dim uBmp As System.Drawing.Bitmap
            uBmp = New System.Drawing.Bitmap(uImg, CInt(Int(w * gIni.iconRatio / 100)), CInt(Int(h * gIni.iconRatio / 100)))
            poBtn.Image = uBmp
            poBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        End If
        uImg.Dispose()

    End Sub

    ''' <summary>
    ''' Uses the same drive mapping and scaling as sbBtnImgSet, applied to psImg with piH as the
    ''' target. poImg gets a new bitmap only when the file exists. When a control's Image property
    ''' is passed ByRef, as MnuRocketSet_Click does, the result is written back to that property
    ''' when the call returns.
    ''' </summary>
    Public Sub sbImgSet(ByRef poImg As Image, ByVal psImg As String, ByVal piW As Integer, ByVal piH As Integer)
        Dim uImg As Image
        Dim w As Integer
        Dim h As Integer
        Dim sImg As String
        If Trim(psImg) = "" Then Exit Sub
        If Mid(psImg, 1, 1) = gc_MyDrive Then
            sImg = Mid(gIni.current_vol, 1, 1) + Mid(psImg, 2)
        Else
            sImg = psImg
        End If

        If System.IO.File.Exists(sImg) = False Then Exit Sub

        uImg = New System.Drawing.Bitmap(sImg)
        w = uImg.Width
        h = uImg.Height
        If w = h Then
            w = piH
            h = piH
        Else
            If w < h Then
                If h < piH Then
                    w = CInt(w * (piH / h))
                Else
                    w = CInt(w * (piH / h))
                End If
                h = piH
            Else
                If w < piH Then
                    h = CInt(h * (piH / w))
                Else
                    h = CInt(h * (piH / w))
                End If
                w = piH
            End If
        End If

        Dim uBmp As System.Drawing.Bitmap
        uBmp = New System.Drawing.Bitmap(uImg, w, h)
        uImg.Dispose()

        poImg = uBmp

    End Sub

    ''' <summary>
    ''' Maps gc_MyDrive paths like the others but returns the file's image at full size.
    ''' Image.FromFile keeps the file locked while that image lives.
    ''' </summary>
    Public Sub sbImgSet1(ByRef poimg As Image, ByVal psImg As String)
        If psImg = "" Then Exit Sub
        Dim sBtn As String
        Dim myImg As PictureBox
        If Mid(psImg, 1, 1) = gc_MyDrive Then
            sBtn = Mid(gIni.current_vol, 1, 1) + Mid(psImg, 2)
        Else
            sBtn = psImg
        End If

        If System.IO.File.Exists(sBtn) = False Then Exit Sub
        myImg = New PictureBox
        myImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        myImg.Image = Image.FromFile(sBtn)

        poimg = myImg.Image
        myImg.Dispose()

    End Sub

    ''' <summary>
    ''' Builds row times column buttons, takes each one's text and image from its Rocket section,
    ''' connects the click and right-click handlers, adds the buttons to the form and then lays them
    ''' out. Images set here use the new button's default size, and sbBottonResize sets them again
    ''' at the real size.
    ''' </summary>
    Public Sub sbBottonSet()
        Dim i As Integer

        giBtnRowCount = gIni.rocket_qty_row
        giBtnColCount = gIni.rocket_qty_col
        giBtnCount = giBtnRowCount * giBtnColCount
        ' With zero rows or columns this makes an empty array, and the resize code then does
        ' nothing.
        ReDim objBtnRocket(giBtnCount - 1)

        Me.SuspendLayout()

        For i = 0 To objBtnRocket.Length - 1
            objBtnRocket(i) = New Button
            objBtnRocket(i).Name = CStr(i)
            objBtnRocket(i).TextAlign = ContentAlignment.MiddleRight

            sbRocketLoad(i + 1)
            objBtnRocket(i).Text = gRocket.title
            objBtnRocket(i).ImageAlign = ContentAlignment.MiddleLeft
            If gRocket.img <> "" Then sbBtnImgSet(objBtnRocket(i))
            AddHandler objBtnRocket(i).Click, AddressOf objBtnRocket_Click
            AddHandler objBtnRocket(i).MouseDown, AddressOf objBtnRocket_MouseDown
        Next

        Me.Controls.AddRange(objBtnRocket)

        sbBottonResize()
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Splits the client area, less a 5-pixel margin, into equal cells and places buttons column by
    ''' column, so ids run down each column. With 2 rows, 3 columns and a 220x115 client area, cells
    ''' are CInt(215/3) = 72 wide and CInt(110/2) = 55 high, and id 3 (column 1, row 1) sits at (75,
    ''' 58).
    ''' </summary>
    Public Sub sbBottonResize()
        Dim col As Integer
        Dim row As Integer
        Dim id As Integer
        Dim rowCount As Integer
        Dim colCount As Integer
        Dim sizeHight As Integer
        Dim sizeWigth As Integer
        Dim pointHight As Integer
        Dim pointWigth As Integer
        If giBtnCount = 0 Then Exit Sub

        rowCount = giBtnRowCount
        colCount = CInt(giBtnCount / rowCount)

        sizeHight = CInt((Me.ClientSize.Height - 5) / giBtnRowCount)
        sizeWigth = CInt((Me.ClientSize.Width - 5) / colCount)

        id = 0

        Me.SuspendLayout()
        For col = 0 To colCount - 1
            For row = 0 To rowCount - 1
                pointWigth = col * sizeWigth + 3
                pointHight = row * sizeHight + 3
                ' Reloads each section so sbBtnImgSet rescales the right image. This means every
                ' resize rereads the INI file and every image file.
                sbRocketLoad(id + 1)
                objBtnRocket(id).Size = New System.Drawing.Size(sizeWigth, sizeHight)
                objBtnRocket(id).Location = New System.Drawing.Point(pointWigth, pointHight)
                sbBtnImgSet(objBtnRocket(id))
                If objBtnRocket.Length < id Then
                    Exit For
                End If
                id = id + 1
            Next
            If objBtnRocket.Length < id Then
                Exit For
            End If
        Next

        Me.ResumeLayout(False)
    End Sub

    Private Sub objBtnRocket_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim btn As Button = CType(sender, Button)

        'Buttonの既定の描画をキャンセルする
        e.Graphics.DrawImage(btn.BackgroundImage, btn.ClientRectangle)
    End Sub

    ''' <summary>
    ''' The button's Name holds its index. The matching Rocket section is loaded and its program
    ''' started.
    ''' </summary>
    Private Sub objBtnRocket_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim id As Integer
        If CType(sender, Button).Name <> "" Then
            id = CInt(Val(CType(sender, Button).Name))
            sbRocketLoad(id + 1)
            sbShell(gRocket.prog)
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' This also handles the form's own MouseDown, so the type check drops events not raised by a
    ''' button. A right click stores the index for MnuRocketSet_Click and opens the menu at the
    ''' button's top-left corner in form coordinates.
    ''' </summary>
    Private Sub objBtnRocket_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If sender.GetType.Name <> "Button" Then Exit Sub
        If (e.Button() And Windows.Forms.MouseButtons.Right) = Windows.Forms.MouseButtons.Right Then
            giButtonPos = CInt(CType(sender, Button).Name)
            Me.MainShortCut.Show(Me, objBtnRocket(giButtonPos).Location)
        End If

    End Sub

    ''' <summary>
    ''' Minimizing sends the window to the tray. The count check skips layout for resizes that come
    ''' before the buttons exist, such as those during form setup.
    ''' </summary>
    Private Sub FrmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Visible = False
            NotifyIcon1.Visible = True
        End If

        If giBtnCount = 0 Then Exit Sub
        sbBottonResize()
    End Sub

    ''' <summary>
    ''' Saves settings before End stops the process.
    ''' </summary>
    Private Sub MnuEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEnd.Click
        sbIniFileWrite()
        End
    End Sub

    ''' <summary>
    ''' Brings the window back from the tray and hides the tray icon.
    ''' </summary>
    Private Sub TrayExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrayExit.Click
        Me.Visible = True
        NotifyIcon1.Visible = False
    End Sub

    Private Sub MnuTrayIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTrayIn.Click
        Me.Visible = False
        NotifyIcon1.Visible = True
    End Sub

    ''' <summary>
    ''' Storing the negated press point lets MouseMove add the current point and get the distance
    ''' moved.
    ''' </summary>
    Private Sub FrmMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If (e.Button() And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            gMouse_LeftPoint = New Point(-e.X, -e.Y)
        Else
        End If

    End Sub
    ''' <summary>
    ''' Dragging with the left button moves the form by the distance from the press point. Pressed
    ''' at (10, 5) and now at (14, 8), the form shifts by (4, 3). Because e is relative to the form,
    ''' which moves with the pointer, each step measures from the same spot.
    ''' </summary>
    Private Sub FrmMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If (e.Button() And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            Me.SetDesktopLocation(Me.Left + gMouse_LeftPoint.X + e.X, Me.Top + gMouse_LeftPoint.Y + e.Y)
        Else
        End If
    End Sub

    Private Sub NotifyIcon1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.Click
        Me.Visible = True
        NotifyIcon1.Visible = False
    End Sub


    ''' <summary>
    ''' Saves settings and ends, like MnuEnd_Click, but hides the tray icon first.
    ''' </summary>
    Private Sub MnuTrayExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTrayExit.Click
        sbIniFileWrite()
        ' Under Mono a tray icon still shown when End runs makes the process fail as it ends.
        NotifyIcon1.Visible = False
        End
    End Sub


    ''' <summary>
    ''' Shows the general settings dialog. maxObj is taken before any change, so sbButtonRemove
    ''' disposes the buttons that exist now. On OK the grid is rebuilt and the Init list saved. The
    ''' row and column counts reach the INI file only through sbIniFileWrite on exit or close.
    ''' </summary>
    Private Sub MnuInitStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuInitStart.Click
        Dim frmInit As New FrmInitRun()
        Dim maxObj As Integer
        frmInit.TxtRow.Text = CStr(gIni.rocket_qty_row)
        frmInit.TxtCol.Text = CStr(gIni.rocket_qty_col)
        maxObj = gIni.rocket_qty_row * gIni.rocket_qty_col

        If gIni.pos_save = 1 Then
            frmInit.chkPosSave.Checked = True
        Else
            frmInit.chkPosSave.Checked = False
        End If
        If gIni.title_bar = 1 Then
            frmInit.chkTitle.Checked = True
        Else
            frmInit.chkTitle.Checked = False
        End If
        sbIniExecLoad(frmInit.lstInit)
        frmInit.ShowDialog(Me)
        ' Under Mono a dialog that ends by hiding itself leaves its owner disabled.
        Me.Enabled = True
        If frmInit.gOk = True Then
            ' Val reads only a leading number, so text without one gives 0 and an empty grid.
            gIni.rocket_qty_col = CInt(Val(frmInit.TxtCol.Text))
            gIni.rocket_qty_row = CInt(Val(frmInit.TxtRow.Text))
            If frmInit.chkPosSave.Checked = True Then
                gIni.pos_save = 1
            Else
                gIni.pos_save = 0
            End If
            If frmInit.chkTitle.Checked = True Then
                gIni.title_bar = 1
                Me.ControlBox = True      'フォームのタイトルバーを表示する
                Me.Text = gc_TitleText
            Else
                gIni.title_bar = 0
                Me.ControlBox = False     'フォームのタイトルバーを非表示にする
                Me.Text = ""
            End If
            sbButtonRemove(maxObj)
            sbBottonSet()

            sbIniExecWrite(frmInit.lstInit)
        End If
        frmInit.Dispose()
    End Sub

    ''' <summary>
    ''' Edits the button last right-clicked. Only the first entry of the dialog's program list is
    ''' kept, an empty image name clears the button's picture, and the section is written at once.
    ''' </summary>
    Private Sub MnuRocketSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRocketSet.Click
        Dim frmRocket As New FrmRocketSet()

        sbRocketLoad(giButtonPos + 1)
        frmRocket.TxtTitle.Text = gRocket.title
        frmRocket.lstExec.Items.Add(gRocket.prog)
        If gRocket.img <> "" Then
            frmRocket.lblIconName.Text = gRocket.img
            sbImgSet(frmRocket.picIcon.Image, gRocket.img, frmRocket.picIcon.Width, frmRocket.picIcon.Height)
        End If
        frmRocket.ShowDialog(Me)
        ' Under Mono a dialog that ends by hiding itself leaves its owner disabled.
        Me.Enabled = True
        If frmRocket.gOk = True Then
            gRocket.title = frmRocket.TxtTitle.Text
            If frmRocket.lstExec.Items.Count > 0 Then
                gRocket.prog = CStr(frmRocket.lstExec.Items.Item(0))
            Else
                gRocket.prog = ""
            End If
            gRocket.img = frmRocket.lblIconName.Text
            sbRocketWrite(giButtonPos + 1)
            objBtnRocket(giButtonPos).Text = gRocket.title
            If gRocket.img <> "" Then
                sbBtnImgSet(objBtnRocket(giButtonPos))
            Else
                objBtnRocket(giButtonPos).Image = Nothing
            End If
        End If
        frmRocket.Dispose()


    End Sub

    ''' <summary>
    ''' Saves settings on a normal close.
    ''' </summary>
    Private Sub FrmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        sbIniFileWrite()
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    ''' <summary>
    ''' Shows the executing assembly's version in a message box.
    ''' </summary>
    Private Sub MnuVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuVer.Click
        Dim ver As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim msg As String = "USBランチャー(UsbRocket)" + " Ver. " + ver.GetName().Version.ToString + vbCrLf + vbCrLf
        msg = msg + "--------(C)CopyRight Quabeto.Bribeto" + vbCrLf
        msg = msg + "--------www.fennofen.example"
        MessageBox.Show(msg, "Version")
    End Sub

End Class
