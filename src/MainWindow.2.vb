Option Explicit On
Option Strict On

Imports System.DotNetBarcode
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.IO
Imports System.Reflection
Imports System.Reflection.Assembly
Imports System.Runtime.InteropServices

Public Class MainWindow

    '---作品情報---------------------------------------------------------------------------------------------------------------------
    'ソフトの情報
    Public strSoftwareTitle As String

    'バージョン
    Public strVersion As String

    'バージョン名称
    Public Const strBetaVer As String = "" 'Betaバージョンは " Beta 0" のようにする

    'ライセンス文
    Public strCopyright As String

    'URL
    Public Const strURL As String = "http://www.bradavo.example/"

    'レジストリキー
    Public Const strRegName As String = "Software\BradaVoAns\CaptureSaveAs\CurrentVersion"

    'ヘルプファイル
    Public Const strHelpFileName As String = ".\CaptureSaveAs.chm"
    '-------------------------------------------------------------------------------------------------------------

    Public bEnableCreateBarCode As Boolean = False

    ' WM_CLIPBOARDUPDATE
    ' Vista以降 AddClipboardFormatListener等
    Declare Auto Sub AddClipboardFormatListener Lib "user32.dll" (ByVal hwnd As IntPtr)
    Declare Auto Sub RemoveClipboardFormatListener Lib "user32.dll" (ByVal hwnd As IntPtr)

    '---環境設定値-------------------------------------------------------------------------------------------------------------------
    '一時停止
    Public Shared bPause As Boolean = False

    'ファイルフォーマット
    Public Shared intFormat As Integer = 0
    Public Shared bolShosai As Boolean = False

    '取り込み遅延時間
    Public Shared intDelay As Integer = 0

    'ファイル名
    Public Shared strFileName As String = ""
    Public Shared bAddDateTime As Boolean = True
    Public Shared bAddNumber As Boolean = True
    Public Shared intNumber As Integer = 1

    '補足
    Public Shared strFileName2 As String = ""
    Public Shared bolSingle As Boolean = False
    Public Shared bolSound As Boolean = False
    Public Shared bolGrayScale As Boolean = False
    Public Shared intRotateFlip As Integer = 0
    Public Shared intZoomKind As Integer = 0
    Public Shared intZoomWidth As Integer = 100
    Public Shared intZoomHeight As Integer = 100
    Public Shared intInterpolationMode As Integer = 0
    Public Shared intJpegQuality As Integer = 80

    '検討中
    Public Shared bolDoText As Boolean = False

    '---日時の書き込み
    Public Shared bolDrawDT_DateTime As Boolean
    Public Shared intDrawDT_Place As Integer = 8
    Public Shared strDrawDT_Format As String = "<%t4y>/<%t0m>/<%t0d> <%t0h>:<%t0n>:<%t0s>"
    Public Shared strDrawDT_FontName As String
    Public Shared intDrawDT_FontSize As Integer
    Public Shared bolDrawDT_FontBold As Boolean
    Public Shared bolDrawDT_FontItalic As Boolean
    Public Shared bolDrawDT_FontUnderline As Boolean
    Public Shared bolDrawDT_FontStrikeout As Boolean
    Public Shared intDrawDT_FontColor As Integer = Color.Black.ToArgb()
    Public Shared bolDrawDT_BackFillColor As Boolean
    Public Shared intDrawDT_BGColor As Integer = Color.White.ToArgb()

    '---変数-------------------------------------------------------------------------------------------------------------------------

    '初回起動
    Public Shared bFirstBoot As Boolean = False

    'クリップボード監視有効フラグ
    Public Shared bClipboardListening As Boolean = False

    Public Shared CaptureWindowPool As New Dictionary(Of ULong, CaptureWindow)

    Private Sub GetVersionInfo()

        'ソフトの情報
        Dim assemblyTitle As AssemblyTitleAttribute
        Dim assemblyCopyright As AssemblyCopyrightAttribute

        assemblyTitle = DirectCast(Attribute.GetCustomAttribute(GetExecutingAssembly(), GetType(AssemblyTitleAttribute)), AssemblyTitleAttribute)
        strSoftwareTitle = assemblyTitle.Title

        assemblyCopyright = DirectCast(Attribute.GetCustomAttribute(GetExecutingAssembly(), GetType(AssemblyCopyrightAttribute)), AssemblyCopyrightAttribute)
        strCopyright = assemblyCopyright.Copyright & ControlChars.NewLine & ControlChars.NewLine & strURL

        'バージョン
        Dim vi As FileVersionInfo

        vi = FileVersionInfo.GetVersionInfo(GetExecutingAssembly().Location)

        ' The minor and build parts are joined without a separator, so file version 1.2.3 gives
        ' "1.23" (after strBetaVer).
        strVersion = strBetaVer & vi.FileMajorPart & "." & vi.FileMinorPart & vi.FileBuildPart & ""

    End Sub
    ''' <summary>
    ''' Any nonzero value is True, not only 1.
    ''' </summary>
    Private Function toTF(ByVal i As Integer) As Boolean
        If i = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub MainWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'プロセス数
        Dim myPS() As Process
        ' The count includes this process, so a value above 1 means another process with the same
        ' name is already running.
        myPS = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)

        If myPS.Length > 1 Then
            ' The tray icon is disposed first so it does not remain in the tray after this
            ' instance closes.
            NotifyIcon1.Dispose()
            MessageBox.Show("多重起動はできません。", strSoftwareTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End If

        'バーコード作成用機能利用可能化
        If File.Exists(My.Computer.FileSystem.CombinePath(Path.GetDirectoryName(GetExecutingAssembly().Location), "DotNetBarcode.dll")) Then
            bEnableCreateBarCode = True
        End If

        GetVersionInfo()

        Dim regkey As RegistryKey

        ' Any read or conversion error stops loading at that point. Values read before the error
        ' are kept, and the rest keep their defaults.
        Try
            '設定をファイルから読み込む
            regkey = Registry.CurrentUser.OpenSubKey(strRegName)
            If regkey IsNot Nothing Then
                With regkey
                    bolShosai = toTF(CInt(.GetValue("Shosai", 0)))
                    strFileName = CStr(.GetValue("FileNameBase", ""))
                    strFileName2 = CStr(.GetValue("FileNameFormat", ""))
                    bAddDateTime = toTF(CInt(.GetValue("AddDateTime", 1)))
                    bAddNumber = toTF(CInt(.GetValue("AddNumber", 1)))
                    ' Any nonzero SaveFormat becomes 1, so intFormat is always 0 or 1.
                    If CInt(.GetValue("SaveFormat", 0)) = 0 Then
                        intFormat = 0
                    Else
                        intFormat = 1
                    End If
                    bolSingle = toTF(CInt(.GetValue("Single", 0)))
                    bolSound = toTF(CInt(.GetValue("Sound", 0)))
                    bolDoText = toTF(CInt(.GetValue("DoText", 0)))
                    bolGrayScale = toTF(CInt(.GetValue("GrayScale", 0)))
                    intRotateFlip = CInt(.GetValue("RotateFlip", 0))
                    If intRotateFlip < 0 OrElse 7 < intRotateFlip Then
                        ' 0-7
                        intRotateFlip = 0
                    End If
                    intZoomKind = CInt(.GetValue("ZoomKind", 0))
                    ' An invalid ZoomKind resets the width and height to 100 without reading them.
                    If intZoomKind < 0 OrElse 2 < intZoomKind Then
                        ' 0-2
                        intZoomKind = 0
                        intZoomWidth = 100
                        intZoomHeight = 100
                    Else
                        ' A missing value reads as 0, which fails the 1 to 9999 check and becomes
                        ' 100.
                        intZoomWidth = CInt(.GetValue("ZoomWidth", 0))
                        If intZoomWidth < 1 OrElse 9999 < intZoomWidth Then
                            intZoomWidth = 100
                        End If
                        intZoomHeight = CInt(.GetValue("ZoomHeight", 0))
                        If intZoomHeight < 1 OrElse 9999 < intZoomHeight Then
                            intZoomHeight = 100
                        End If
                    End If
                    intInterpolationMode = CInt(.GetValue("InterpolationMode", 0))
                    If intInterpolationMode < 0 OrElse 7 < intInterpolationMode Then
                        intInterpolationMode = 0
                    End If
                    ' A missing value reads as 0, which fails the 1 to 100 check and becomes 80.
                    intJpegQuality = CInt(.GetValue("JpegQuality", 0))
                    If intJpegQuality < 1 OrElse 100 < intJpegQuality Then
                        intJpegQuality = 80
                    End If
                    ' Delay is not range-checked here. WndProc treats unknown values as zero
                    ' delay.
                    intDelay = CInt(.GetValue("Delay", 0))
                    bolDrawDT_DateTime = toTF(CInt(.GetValue("bolDrawDT_DateTime", 0)))
                    intDrawDT_Place = CInt(.GetValue("intDrawDT_Place", 8))
                    If intDrawDT_Place < 0 OrElse 8 < intDrawDT_Place Then
                        intDrawDT_Place = 8
                    End If
                    strDrawDT_Format = CStr(.GetValue("strDrawDT_Format", "<%t4y>/<%t0m>/<%t0d> <%t0h>:<%t0n>:<%t0s>"))
                    strDrawDT_FontName = CStr(.GetValue("strDrawDT_FontName", ""))
                    intDrawDT_FontSize = CInt(.GetValue("intDrawDT_FontSize", 10))
                    If intDrawDT_FontSize < 6 OrElse 72 < intDrawDT_FontSize Then
                        intDrawDT_FontSize = 10
                    End If
                    bolDrawDT_FontBold = toTF(CInt(.GetValue("bolDrawDT_FontBold", 0)))
                    bolDrawDT_FontItalic = toTF(CInt(.GetValue("bolDrawDT_FontItalic", 0)))
                    bolDrawDT_FontUnderline = toTF(CInt(.GetValue("bolDrawDT_FontUnderline", 0)))
                    bolDrawDT_FontStrikeout = toTF(CInt(.GetValue("bolDrawDT_FontStrikeout", 0)))
                    ' Colours are stored as ARGB integers from Color.ToArgb.
                    intDrawDT_FontColor = CInt(.GetValue("intDrawDT_FontColor", Color.Black.ToArgb()))
                    bolDrawDT_BackFillColor = toTF(CInt(.GetValue("bolDrawDT_BackFillColor", 0)))
                    intDrawDT_BGColor = CInt(.GetValue("intDrawDT_BGColor", Color.White.ToArgb()))

                    .Close()
                End With
            End If
        Catch ex As Exception
        End Try

        If strFileName2 = "" Then
            strFileName2 = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\Base-<%t4y><%t0m><%t0d>-<%t0h><%t0n><%t0s>-<%n8>-*"
        End If
        ' An empty FileNameBase is treated as the first run.
        If strFileName = "" Then
            bFirstBoot = True
            strFileName = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\Base-"
            '設定ウィンドウを開く
            miSettings_Click(sender, e)
            ' If bFirstBoot is still True after the settings dialog returns, the application exits
            ' without ever registering for clipboard updates.
            If bFirstBoot = True Then
                Me.Close()
                Exit Sub
            End If
        End If

        ' WM_CLIPBOARDUPDATE
        AddClipboardFormatListener(Me.Handle)
        bClipboardListening = True

    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        miPause.Checked = bPause
    End Sub

    Private Sub miSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miSettings.Click
        ' The instance is non-Nothing only while the modal dialog is open. A second request, such
        ' as a tray double-click, brings that dialog forward instead of opening another.
        Static Form1Instance As Form1 = Nothing
        If Form1Instance Is Nothing Then
            Form1Instance = New Form1()
            Form1Instance.ShowDialog()
            Form1Instance = Nothing
        Else
            ' Setting TopMost to True and then False raises the window to the front without
            ' keeping it above other windows.
            Form1Instance.TopMost = True
            Form1Instance.Refresh()
            Form1Instance.TopMost = False
        End If
    End Sub

    Private Sub miPause_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miPause.Click
        bPause = Not bPause

        If bPause Then
            NotifyIcon1.Icon = My.Resources.CaptureSaveAsPause
        Else
            ' Restores the normal icon, taken from Form1's icon.
            NotifyIcon1.Icon = Form1.Icon
        End If

    End Sub

    Public Shared Sub miHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miHelp.Click
        Try
            ' The relative path is resolved against the current working directory, not the
            ' executable's folder.
            Process.Start(strHelpFileName)
        Catch ex As Exception
            ErrorDialog.ShowMessage(strHelpFileName & "を開けません。", ex.ToString(), "ヘルプを開く")
        End Try
    End Sub

    Private Sub miAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAbout.Click
        Static AboutDialogInstance As AboutDialog = Nothing
        If AboutDialogInstance Is Nothing Then
            AboutDialogInstance = New AboutDialog()
            AboutDialogInstance.ShowDialog()
            AboutDialogInstance = Nothing
        Else
            AboutDialogInstance.TopMost = True
            AboutDialogInstance.Refresh()
            AboutDialogInstance.TopMost = False
        End If
    End Sub

    Private Sub miExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miExit.Click
        ' Each pooled window is an image that has not been saved yet.
        If CaptureWindowPool.Count > 0 Then
            If DialogResult.Cancel = MessageBox.Show("未保存の画像があります。終了してもよろしいですか?", strSoftwareTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) Then
                Exit Sub
            End If
        End If

        If bClipboardListening Then RemoveClipboardFormatListener(Me.Handle)

        NotifyIcon1.Dispose()

        Me.Close()
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        miSettings_Click(sender, e)
    End Sub

    ''' <summary> WndProc </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_CLIPBOARDUPDATE As Integer = &H31D

        If m.Msg = WM_CLIPBOARDUPDATE Then

            If bPause = False Then
                If Clipboard.ContainsImage OrElse (bEnableCreateBarCode AndAlso Clipboard.ContainsText) Then
                    ' Whenever the clipboard holds text, even alongside an image, nothing happens
                    ' unless bolDoText is set.
                    If bolDoText OrElse Not Clipboard.ContainsText Then

                        Dim intDelay2 As Integer
                        ' Maps Delay 1 to 5 onto 100, 200, 500, 700 and 1000 ms. Every other
                        ' stored value, including negatives, means no delay.
                        Select Case intDelay
                            Case 1
                                intDelay2 = 100
                            Case 2
                                intDelay2 = 200
                            Case 3
                                intDelay2 = 500
                            Case 4
                                intDelay2 = 700
                            Case 5
                                intDelay2 = 1000
                            Case Else
                                intDelay2 = 0
                        End Select

                        If intDelay2 = 0 Then
                            ' Called directly with Nothing arguments. The handler's first Stop has
                            ' no effect on a timer that is not running.
                            TimerForDelay_Tick(Nothing, Nothing)
                        Else
                            TimerForDelay.Interval = intDelay2
                            TimerForDelay.Start()
                        End If
                    End If
                End If
            End If

            ' The message is marked as handled and is not passed on to the base WndProc.
            m.Result = IntPtr.Zero
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub CopyBarcode()
        Dim barcode As New DotNetBarcode(CType(4, DotNetBarcode.Types))
        barcode.CopyToClipboard(Clipboard.GetText(), 640, 640)
    End Sub

    Private Sub TimerForDelay_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerForDelay.Tick
        TimerForDelay.Stop()
        ' The key keeps its value across calls and only grows, so it is never reused after
        ' DelCaptureWindow removes an entry, and Add never meets a duplicate.
        Static CaptureWindowKey As ULong = 0

        ' This is checked again at tick time because the clipboard may have changed during the
        ' delay. If there is no image, the text path is taken.
        If Clipboard.ContainsImage Then
            If bolSingle AndAlso CaptureWindowPool.Count > 0 Then
                ' 1枚モード

                Dim bRet As Boolean
                Dim windowNum As ULong
                ' After the loop, windowNum holds the last key the dictionary enumerates. The pool
                ' is non-empty here, so that key exists.
                For Each num As ULong In CaptureWindowPool.Keys
                    windowNum = num
                Next

                Dim win As New CaptureWindow()
                win = CaptureWindowPool(windowNum)
                win.loadImage(Now, bRet)

                win.Show()
                win.TopMost = True
                win.Refresh()
                win.TopMost = False

            Else
                ' 2枚以上モード

                Dim CaptureWindowInstance As New CaptureWindow()

                ' Set before the window is added to the pool, so the window holds the key it needs
                ' to remove itself through DelCaptureWindow.
                CaptureWindowInstance.ulPrivateNumber = CaptureWindowKey

                CaptureWindowInstance.Show()
                CaptureWindowInstance.TopMost = True
                CaptureWindowInstance.Refresh()
                CaptureWindowInstance.TopMost = False

                CaptureWindowPool.Add(CaptureWindowKey, CaptureWindowInstance)
                CaptureWindowKey += 1UL
            End If
        Else
            Try
                ' CopyBarcode is a separate method so that a missing DotNetBarcode.dll fails when
                ' that method is JIT-compiled, which raises FileNotFoundException here inside this
                ' Try rather than when this method is compiled.
                CopyBarcode()
            Catch ex As FileNotFoundException
            End Try
        End If

        ' The beep and the icon flash both depend on bolSound.
        If bolSound Then
            System.Media.SystemSounds.Beep.Play()
            IconFlash()
        End If
    End Sub

    Public Shared Sub DelCaptureWindow(ByRef ulPrivateNumber As ULong)
        'ウィンドウの登録を削除
        CaptureWindowPool.Remove(ulPrivateNumber)
    End Sub

    Private Sub NotifyIcon1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        '画像ウィンドウを表示する
        For Each CaptureWindowInstance As CaptureWindow In CaptureWindowPool.Values
            CaptureWindowInstance.TopMost = True
            CaptureWindowInstance.Refresh()
            CaptureWindowInstance.TopMost = False
        Next
    End Sub

    Private Sub IconFlash()
        NotifyIcon1.Icon = My.Resources.CaptureSaveAs2
        ' The flash icon reverts on the first tick, 500 ms later.
        TimerForIcon.Start()
    End Sub

    Private Sub TimerForIcon_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerForIcon.Tick
        TimerForIcon.Stop()
        NotifyIcon1.Icon = Form1.Icon
    End Sub
End Class
