' Runs as a tray-resident clipboard watcher. WndProc reacts to each clipboard change by checking
' for an image, or for text when barcode support is enabled, and then calls TimerForDelay_Tick
' either at once or after a configured delay. TimerForDelay_Tick opens a new CaptureWindow or
' reloads the newest one, and keeps every open window in the shared CaptureWindowPool.
' MainWindow_Load must run first: it picks the UI language, handles command-line switches that
' forward messages to an already running instance found by its window title, and loads settings
' into shared fields before it starts listening. The other forms read and write those shared
' fields, and the next file number is written back when the form closes.
Imports Microsoft.Win32
Imports System.Environment
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Hidden main form that owns the tray icon, the context menu and the clipboard listener; most of
''' its state is Shared so that the settings dialog and the capture windows can read it without a
''' reference to this instance.
''' </summary>
Public Class MainWindow

    Public strSoftwareTitle As String
    Public strVersion As String
    Public strCopyright As String

    Public Const strBetaVer As String = ""
    Public Const strURL As String = "https://www.bradavo.org/"

    Public Const strRegName As String = "Software\PellaVo\CaptureSaveAs\CurrentVersion"
    ''' <summary>
    ''' A relative path, so the ini file is resolved against the current working directory rather
    ''' than the executable's folder.
    ''' </summary>
    Public Const strIniName As String = ".\CaptureSaveAs.ini"
    Public Const strIniSection As String = "Settings"
    Public Const strHelpFileName As String = ".\CaptureSaveAs.chm"

    ''' <summary>
    ''' Save-format codes stored under "SaveFormat"; on load, any value other than these three falls
    ''' back to cJpeg.
    ''' </summary>
    Public Const cJpeg As Integer = 0
    Public Const cPng As Integer = 1
    Public Const cBmp As Integer = 2

    ''' <summary>
    ''' Chooses the ini file over the registry key; set by the /O switch or by an executable name
    ''' ending in "_o.exe".
    ''' </summary>
    Public bUseIni As Boolean = False

    Public Shared bPause As Boolean = False

    Public Shared intFormat As Integer = cJpeg

    Public Shared bolShosai As Boolean = False
    Public Shared intDelay As Integer = 0

    Public Shared strFileName As String = ""
    Public Shared bAddDateTime As Boolean = True
    Public Shared bAddNumber As Boolean = True
    ''' <summary>
    ''' Next sequence number for file names; on load it is accepted only within 0 to 99999999, which
    ''' fits the eight-digit "D8" formatting used in miOpenFolder_Click.
    ''' </summary>
    Public Shared intNumber As Integer = 1
    Public Shared strFileName2 As String = ""
    Public Shared bolDoText As Boolean = False
    Public Shared bolSaveNextNumber As Boolean = False

    Public Shared bolGrayScale As Boolean = False
    Public Shared intRotateFlip As Integer = 0
    Public Shared intZoomKind As Integer = 0
    Public Shared intZoomWidth As Integer = 100
    Public Shared intZoomHeight As Integer = 100
    Public Shared intInterpolationMode As Integer = 0
    Public Shared intJpegQuality As Integer = 80

    Public Shared bolDrawDT_DateTime As Boolean
    Public Shared intDrawDT_Place As Integer = 8
    Public Shared strDrawDT_Format As String = "<%t4y>/<%t0m>/<%t0d> <%t0h>:<%t0n>:<%t0s>"
    Public Shared strDrawDT_FontName As String
    Public Shared intDrawDT_FontSize As Integer
    Public Shared bolDrawDT_FontBold As Boolean
    Public Shared bolDrawDT_FontItalic As Boolean
    Public Shared bolDrawDT_FontUnderline As Boolean
    Public Shared bolDrawDT_FontStrikeout As Boolean
    Public Shared intDrawDT_FontColor As Integer = -16777216
    Public Shared bolDrawDT_BackFillColor As Boolean
    Public Shared intDrawDT_BGColor As Integer = -1

    Public Shared bolHotkeyPSShift As Boolean = False
    Public Shared bolHotkeyPSCtrl As Boolean = False
    Public Shared bolHotkeyPSAlt As Boolean = False
    Public Shared intHotkeyPSKeycd As Integer = 0

    Public Shared bolSingle As Boolean = False
    Public Shared bolSkipDlg As Boolean = False
    Public Shared bolHideDlg As Boolean = False
    Public Shared bolSound As Boolean = False

    Public Shared dlgOpening As OpeningDlg
    Public Shared dlgAboutBox As AboutDialog

    Public Shared bFirstBoot As Boolean = False
    Public Shared bClipboardListening As Boolean = False

    Public Shared boolNoShow As Boolean = False

    ''' <summary>
    ''' Window that was in front when the clipboard last changed, captured in WndProc before any
    ''' delay starts.
    ''' </summary>
    Public Shared hActiveWindow As IntPtr

    Public Const WM_DESTROY As Integer = 2
    ''' <summary>
    ''' WM_APP and WM_PAUSE_SWITCH share one value, so a pause-switch message and the pause hotkey
    ''' id both reach the same toggle in WndProc.
    ''' </summary>
    Public Const WM_APP As Integer = &H800
    Public Const WM_PAUSE_SWITCH As Integer = &H800
    Public Const WM_PAUSE_ON As Integer = &H801
    Public Const WM_PAUSE_OFF As Integer = &H802
    Public Const WM_HOTKEY As Integer = &H312

    Public Declare Auto Sub AddClipboardFormatListener Lib "user32.dll" (ByVal hwnd As IntPtr)
    Public Declare Auto Sub RemoveClipboardFormatListener Lib "user32.dll" (ByVal hwnd As IntPtr)
    Public Declare Auto Function GetForegroundWindow Lib "user32.dll" () As IntPtr
    Public Declare Ansi Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Public Declare Auto Function FindWindow Lib "user32.dll" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpWindowName As String) As IntPtr

    Private Sub GetVersionInfo()
        Dim ta As AssemblyTitleAttribute = CType(System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly(), GetType(System.Reflection.AssemblyTitleAttribute)), AssemblyTitleAttribute)
        strSoftwareTitle = ta.Title

        Dim ca As AssemblyCopyrightAttribute = CType(System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly(), GetType(System.Reflection.AssemblyCopyrightAttribute)), AssemblyCopyrightAttribute)
        strCopyright = ca.Copyright & vbCrLf + vbCrLf + strURL

        Dim ver As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        strVersion = ver.FileMajorPart & "." & ver.FileMinorPart & ver.FileBuildPart
    End Sub

    ''' <summary>
    ''' Returns the Japanese or English text according to modeJP, which MainWindow_Load sets before
    ''' any message is shown.
    ''' </summary>
    Public Shared Function MJP(ByVal jstr As String, ByVal estr As String) As String
        If modeJP Then
            Return jstr
        Else
            Return estr
        End If
    End Function

    ''' <summary>
    ''' Retries the clipboard query up to five times, 200 ms apart, because another process may hold
    ''' the clipboard; the fifth failure is rethrown so that callers can report ExternalException as
    ''' "clipboard in use".
    ''' </summary>
    Public Shared Function Clipboard_ContainsImage() As Boolean
        For i As Integer = 1 To 5
            Try
                Return Clipboard.ContainsImage
            Catch ex As System.Exception
                If i < 5 Then
                    Thread.Sleep(200)
                Else
                    Throw ex
                End If
            End Try
        Next i
        Return Nothing
    End Function

    ''' <summary>
    ''' Same retry loop as Clipboard_ContainsImage, but every failure is swallowed, so after five
    ''' failed attempts the function returns Nothing, which converts to False.
    ''' </summary>
    Public Shared Function Clipboard_ContainsText() As Boolean
        For i As Integer = 1 To 5
            Try
                Return Clipboard.ContainsText
            Catch ex As System.Exception
                Thread.Sleep(200)
            End Try
        Next i
        Return Nothing
    End Function

    Public Shared modeJP As Boolean = True
    ''' <summary>
    ''' Startup runs in a fixed order: language, command-line switches, single-instance check,
    ''' settings, one-shot save for /F, first-run settings, and only then the clipboard listener and
    ''' the title suffix that other instances search for.
    ''' </summary>
    Private Sub MainWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim env As String = System.Environment.GetEnvironmentVariable("CSA_LANG")
        Dim strExeFileName As String
        Dim strNewFile As String = Nothing
        ' Example: CSA_LANG=ja gives Japanese; any other value gives English; when it is unset, a
        ' ja-* UI culture stays Japanese, en-* becomes plain "en", and any other culture such as
        ' fr-FR becomes English.
        If env IsNot Nothing AndAlso env.ToUpper = "JA" Then
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("ja", False)
        Else
            If (env IsNot Nothing AndAlso env.ToUpper <> "JA") OrElse Not (Thread.CurrentThread.CurrentUICulture.Name.StartsWith("ja") OrElse Thread.CurrentThread.CurrentUICulture.Name.StartsWith("en")) Then
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("en", False)
                modeJP = False
            Else
                If Thread.CurrentThread.CurrentUICulture.Name.StartsWith("en") Then
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("en", False)
                    modeJP = False
                End If
            End If
        End If

        If Not modeJP Then
            miSettings.Text = "Settings..."

            miPause.Text = "&Pause"
            miOpenFolder.Text = "Open &Folder"
            miHelp.Text = "&Help (Japanese)"
            miAbout.Text = "&About"
            miExit.Text = "E&xit"
        End If

        ' The font swap applies only in Japanese mode on a Windows major version of 10 or later.
        If modeJP AndAlso System.Environment.OSVersion.Version.Major >= 10 Then
            Me.Font = New Font("Yu Gothic UI", 9)
        End If

        Dim CommandLineArgs() As String = System.Environment.GetCommandLineArgs()
        ' Only the first argument is examined; any later arguments are ignored.
        If CommandLineArgs.Length >= 2 Then
            If CommandLineArgs(1).Equals("/X", System.StringComparison.OrdinalIgnoreCase) Then
                Dim hWindow As IntPtr
                ' This instance's own title does not yet carry the " - WaitWindow0" suffix,
                ' because the suffix is appended at the end of Load, so FindWindow can only match
                ' an instance that has finished starting.
                hWindow = FindWindow(Nothing, Me.Text & " - WaitWindow0")
                If hWindow <> IntPtr.Zero Then
                    SendMessage(hWindow, WM_DESTROY, IntPtr.Zero, IntPtr.Zero)
                End If
                Me.Close()
                Exit Sub
            ElseIf CommandLineArgs(1).Equals("/P", System.StringComparison.OrdinalIgnoreCase) Then
                ' The loop body does not use srcprocess; each pass repeats the same title lookup.
                ' When no running instance is found, this instance toggles its own pause state and
                ' continues starting up.
                For Each srcprocess As Process In Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
                    Dim hWindow As IntPtr
                    hWindow = FindWindow(Nothing, Me.Text & " - WaitWindow0")
                    If hWindow <> IntPtr.Zero Then
                        SendMessage(hWindow, WM_PAUSE_SWITCH, IntPtr.Zero, IntPtr.Zero)
                        Me.Close()
                        Exit Sub
                    End If
                Next
                miPause_Click(Nothing, Nothing)
            ElseIf CommandLineArgs(1).Equals("/P:ON", System.StringComparison.OrdinalIgnoreCase) Then
                For Each srcprocess As Process In Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
                    Dim hWindow As IntPtr
                    hWindow = FindWindow(Nothing, Me.Text & " - WaitWindow0")
                    If hWindow <> IntPtr.Zero Then
                        SendMessage(hWindow, WM_PAUSE_ON, IntPtr.Zero, IntPtr.Zero)
                        Me.Close()
                        Exit Sub
                    End If
                Next
                miPause_Click(Nothing, Nothing)
            ElseIf CommandLineArgs(1).Equals("/P:OFF", System.StringComparison.OrdinalIgnoreCase) Then
                ' Unlike /P and /P:ON, when no running instance is found /P:OFF leaves the local
                ' pause state unchanged.
                For Each srcprocess As Process In Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
                    Dim hWindow As IntPtr
                    hWindow = FindWindow(Nothing, Me.Text & " - WaitWindow0")
                    If hWindow <> IntPtr.Zero Then
                        SendMessage(hWindow, WM_PAUSE_OFF, IntPtr.Zero, IntPtr.Zero)
                        Me.Close()
                        Exit Sub
                    End If
                Next
            ElseIf CommandLineArgs(1).Equals("/O", System.StringComparison.OrdinalIgnoreCase) Then
                bUseIni = True
            ElseIf CommandLineArgs(1).Length >= 3 AndAlso CommandLineArgs(1).Substring(0, 3).Equals("/F:", System.StringComparison.OrdinalIgnoreCase) Then
                strNewFile = CommandLineArgs(1).Substring(3)
            ElseIf CommandLineArgs(1).Equals("/F", System.StringComparison.OrdinalIgnoreCase) Then
                strNewFile = String.Empty
            End If
        End If
        CommandLineArgs = Nothing

        strExeFileName = System.Reflection.Assembly.GetExecutingAssembly.Location
        If strExeFileName.Length >= 6 AndAlso String.Compare(strExeFileName.Substring(strExeFileName.Length - 6, 6), "_o.exe", True) = 0 Then
            bUseIni = True
        End If
        strExeFileName = Nothing

        ' The switches above have already forwarded their messages, so reaching this check with
        ' another process of the same name running means a true second launch, which is refused
        ' with the DblBoot dialog.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            NotifyIcon1.Dispose()
            Media.SystemSounds.Beep.Play()
            Dim dlg As New DblBoot
            dlg.ShowDialog()
            Me.Close()
            Exit Sub
        End If

        'バーコード作成用機能利用可能化
        If File.Exists(My.Computer.FileSystem.CombinePath(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "DotNetBarcode.dll")) Then
            bEnableCreateBarCode = True
        End If

        Call GetVersionInfo()

        ' Any exception while reading stops loading at that point, and the empty Catch leaves
        ' every field not yet read at its declared initial value.
        Try
            Dim Config As New HybridConfig
            If bUseIni Then
                Call Config.OpenIniFile(strIniName, strIniSection)
            Else
                ' OpenSubKey opens the key read-only; the write in mw_FormClosed uses CreateSubKey
                ' instead.
                Call Config.OpenRegKey(Registry.CurrentUser.OpenSubKey(strRegName))
            End If
            With Config
                bolShosai = .GetBolValue("Shosai", False)

                strFileName = .GetStrValue("FileNameBase", "")
                strFileName2 = .GetStrValue("FileNameFormat", "")
                bAddDateTime = .GetBolValue("AddDateTime", True)
                bAddNumber = .GetBolValue("AddNumber", True)

                Select Case .GetIntValue("SaveFormat", cJpeg)
                    Case cPng
                        intFormat = cPng
                    Case cBmp
                        intFormat = cBmp
                    Case Else
                        intFormat = cJpeg
                End Select

                bolSingle = .GetBolValue("Single", False)
                bolSkipDlg = .GetBolValue("SkipDlg", False)
                bolHideDlg = .GetBolValue("HideDlg", False)
                bolSound = .GetBolValue("Sound", False)
                bolDoText = .GetBolValue("DoText", False)

                bolSaveNextNumber = .GetBolValue("SaveNextNumber", False)
                If bolSaveNextNumber Then
                    intNumber = .GetIntValue("NextNumber", 1)
                    ' An out-of-range stored number resets to 1 rather than being clamped.
                    If intNumber < 0 OrElse 99999999 < intNumber Then
                        intNumber = 1
                    End If
                End If
                bolGrayScale = .GetBolValue("GrayScale", False)
                intRotateFlip = .GetIntValue("RotateFlip", 0)
                If intRotateFlip < 0 OrElse 7 < intRotateFlip Then intRotateFlip = 0
                intZoomKind = .GetIntValue("ZoomKind", 0)
                ' An invalid zoom kind also resets both dimensions to 100, whereas a valid kind
                ' reads each dimension separately and replaces only an out-of-range one (outside 1
                ' to 9999) with 100.
                If intZoomKind < 0 OrElse 2 < intZoomKind Then
                    intZoomKind = 0
                    intZoomWidth = 100
                    intZoomHeight = 100
                Else
                    intZoomWidth = .GetIntValue("ZoomWidth", 0)
                    If intZoomWidth < 1 OrElse 9999 < intZoomWidth Then intZoomWidth = 100
                    intZoomHeight = .GetIntValue("ZoomHeight", 0)
                    If intZoomHeight < 1 OrElse 9999 < intZoomHeight Then intZoomHeight = 100
                End If
                intInterpolationMode = .GetIntValue("InterpolationMode", 0)
                If intInterpolationMode < 0 OrElse 7 < intInterpolationMode Then intInterpolationMode = 0
                intJpegQuality = .GetIntValue("JpegQuality", 0)
                If intJpegQuality < 1 OrElse 100 < intJpegQuality Then intJpegQuality = 80
                intDelay = .GetIntValue("Delay", 0)

                bolDrawDT_DateTime = .GetBolValue("bolDrawDT_DateTime", False)
                intDrawDT_Place = .GetIntValue("intDrawDT_Place", 8)
                If intDrawDT_Place < 0 OrElse 8 < intDrawDT_Place Then intDrawDT_Place = 8
                strDrawDT_Format = .GetStrValue("strDrawDT_Format", "<%t4y>/<%t0m>/<%t0d> <%t0h>:<%t0n>:<%t0s>")
                strDrawDT_FontName = .GetStrValue("strDrawDT_FontName", "")
                intDrawDT_FontSize = .GetIntValue("intDrawDT_FontSize", 10)
                If intDrawDT_FontSize < 6 OrElse 72 < intDrawDT_FontSize Then intDrawDT_FontSize = 10
                bolDrawDT_FontBold = .GetBolValue("bolDrawDT_FontBold", False)
                bolDrawDT_FontItalic = .GetBolValue("bolDrawDT_FontItalic", False)
                bolDrawDT_FontUnderline = .GetBolValue("bolDrawDT_FontUnderline", False)
                bolDrawDT_FontStrikeout = .GetBolValue("bolDrawDT_FontStrikeout", False)
                intDrawDT_FontColor = .GetIntValue("intDrawDT_FontColor", -16777216)
                bolDrawDT_BackFillColor = .GetBolValue("bolDrawDT_BackFillColor", False)
                intDrawDT_BGColor = .GetIntValue("intDrawDT_BGColor", -1)

                boolNoShow = .GetBolValue("boolNoShow", False)

                bolHotkeyPSShift = .GetBolValue("bolHotkeyPSShift", False)
                bolHotkeyPSCtrl = .GetBolValue("bolHotkeyPSCtrl", False)
                bolHotkeyPSAlt = .GetBolValue("bolHotkeyPSAlt", False)
                intHotkeyPSKeycd = .GetIntValue("intHotkeyPSKeycd", 0)
                ' The modifier mask is built as Shift=4, Ctrl=2, Alt=1; for example, Ctrl+Shift
                ' gives 6. The hotkey is registered under the id WM_APP, and that id is what the
                ' WM_HOTKEY case in WndProc matches.
                If 0 <> intHotkeyPSKeycd Then
                    Dim keymod As Integer = 0
                    If bolHotkeyPSShift Then keymod = keymod + 4
                    If bolHotkeyPSCtrl Then keymod = keymod + 2
                    If bolHotkeyPSAlt Then keymod = keymod + 1
                    If 0 = SelKeyIndex.RegisterHotKey(Me.Handle, WM_APP, keymod, intHotkeyPSKeycd) Then
                        MessageBox.Show(MJP("ホットキーを登録できませんでした。", "Cannot Register a Hotkey."), MJP("ホットキーの登録", "Hotkey"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
                .Close()
            End With
        Catch ex As System.Exception
        End Try

        ' An empty name format falls back to a default pattern on the desktop.
        If strFileName2 = "" Then
            strFileName2 = Environment.GetFolderPath(SpecialFolder.DesktopDirectory) & "\Base-<%t4y><%t0m><%t0d>-<%t0h><%t0n><%t0s>-<%n8>-*"
        End If

        ' One-shot mode saves without the dialog, sound or number persistence; turning off
        ' bolSaveNextNumber stops mw_FormClosed from writing the number back when Me.Close runs.
        If strNewFile IsNot Nothing Then
            If strNewFile <> String.Empty Then
                bolShosai = False
                strFileName = strNewFile
            Else
                If strFileName = "" Then
                    strFileName = Environment.GetFolderPath(SpecialFolder.DesktopDirectory) & "\Base-"
                End If
            End If
            bolSkipDlg = True
            bolSound = False
            bolSaveNextNumber = False
            Try
                If Clipboard_ContainsImage() Then
                    TimerForDelay_Tick(Nothing, Nothing)
                Else
                    MessageBox.Show(MJP("クリップボードの中身が画像等ではありません。", "Clipboard dose not contain an image."), MJP("クリップボードの画像を保存", "Save image in clipboard"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Catch exE As ExternalException
                MessageBox.Show(MJP("他プロセスがクリップボードを使用中です。", "Another process is using clipboard."), MJP("クリップボードの画像を保存", "Save image in clipboard"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch exS As Exception
                MessageBox.Show(MJP("クリップボードの画像を保存中にエラーが発生しました。" & vbCrLf & exS.ToString, "Cannot save image in clipboard." & vbCrLf & exS.ToString), MJP("クリップボードの画像を保存", "Save image in clipboard"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Me.Close()
            Exit Sub
        End If

        ' An empty base name marks a first run: the settings dialog opens modally, and unless that
        ' dialog clears bFirstBoot, the application closes without starting to listen.
        If strFileName = "" Then
            bFirstBoot = True

            strFileName = Environment.GetFolderPath(SpecialFolder.DesktopDirectory) & "\Base-"

            miSettings_Click(sender, e)

            If bFirstBoot Then
                Me.Close()
                Exit Sub
            End If
        Else
            If modeJP AndAlso Not boolNoShow Then
                dlgOpening = New OpeningDlg
                dlgOpening.Show()
            End If
        End If

        ' Listening starts only after all early exits, so bClipboardListening tells miExit_Click
        ' whether there is a registration to remove.
        AddClipboardFormatListener(Me.Handle)
        bClipboardListening = True
        ' The title suffix is how FindWindow in later launches locates this running instance.
        Me.Text = Me.Text & " - WaitWindow0"
    End Sub

    ''' <summary>
    ''' Syncs the Pause check mark with the shared flag and closes the opening and About dialogs, so
    ''' they don't sit under the menu.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        miPause.Checked = bPause
        If dlgOpening IsNot Nothing AndAlso dlgOpening.Visible Then
            dlgOpening.Close()
        End If
        If dlgAboutBox IsNot Nothing AndAlso dlgAboutBox.Visible Then
            dlgAboutBox.Close()
        End If
    End Sub

    Private Sub miSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSettings.Click
        ' The static reference is set only while ShowDialog is running, so a re-entrant call
        ' brings the existing dialog to the front by toggling TopMost instead of opening a second
        ' one.
        Static dlgForm1SettingDialog As Form1 = Nothing
        If dlgForm1SettingDialog Is Nothing Then
            dlgForm1SettingDialog = New Form1
            dlgForm1SettingDialog.ShowDialog()
            dlgForm1SettingDialog = Nothing
        Else
            dlgForm1SettingDialog.TopMost = True
            dlgForm1SettingDialog.Refresh()
            dlgForm1SettingDialog.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Toggles pause and swaps the tray icon; the normal icon is taken from the Form1 default
    ''' instance.
    ''' </summary>
    Private Sub miPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPause.Click
        bPause = Not bPause
        If bPause Then
            NotifyIcon1.Icon = My.Resources.CaptureSaveAsPause
        Else
            NotifyIcon1.Icon = Form1.Icon
        End If
    End Sub

    Public Shared Sub miHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miHelp.Click
        Try
            Process.Start(strHelpFileName)
        Catch ex As System.Exception
            ErrorDialog.ShowMessage(strHelpFileName & MJP("を開けません。", ": Cannot open."), ex.ToString, MJP("ヘルプを開く", "Show Help"))
        End Try
    End Sub

    Private Sub miAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAbout.Click
        ' Same single-dialog pattern as miSettings_Click, but with the shared dlgAboutBox field so
        ' that other handlers can close it.
        If dlgAboutBox Is Nothing Then
            dlgAboutBox = New AboutDialog
            dlgAboutBox.ShowDialog()
            dlgAboutBox = Nothing
        Else
            dlgAboutBox.TopMost = True
            dlgAboutBox.Refresh()
            dlgAboutBox.TopMost = False
        End If
    End Sub

    Private Sub miExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExit.Click
        ' CaptureWindowPool holds every capture window still open, so a non-empty pool triggers
        ' the unsaved-images confirmation.
        If 0 < CaptureWindowPool.Count Then
            If DialogResult.Cancel = MessageBox.Show(MJP("未保存の画像があります。終了してもよろしいですか?", "There are some pictures of the unsaved. Are you sure you want to quit?"), strSoftwareTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) Then
                Exit Sub
            End If
        End If
        If bClipboardListening Then
            RemoveClipboardFormatListener(Me.Handle)
        End If
        ' The hotkey is unregistered whenever a key code is set, regardless of whether
        ' registration succeeded at load.
        If intHotkeyPSKeycd <> 0 Then
            SelKeyIndex.UnregisterHotKey(Me.Handle, WM_APP)
        End If
        NotifyIcon1.Dispose()
        Me.Close()
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        If dlgOpening IsNot Nothing AndAlso dlgOpening.Visible Then
            dlgOpening.Close()
        End If
        If dlgAboutBox IsNot Nothing AndAlso dlgAboutBox.Visible Then
            dlgAboutBox.Close()
        End If
        miSettings_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Dispatches the clipboard notification, the pause hotkey, and the messages sent by later
    ''' launches using /P, /P:ON, /P:OFF and /X.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' This case inspects the clipboard and hands any capture to TimerForDelay_Tick; it
            ' runs only while not paused, but it sets m.Result even while paused.
            Case &H31D
                If Not bPause Then
                    Try
                        If Clipboard_ContainsImage() OrElse (bEnableCreateBarCode AndAlso Clipboard_ContainsText()) Then
                            hActiveWindow = GetForegroundWindow()
                            ' Text alone triggers a capture only when bolDoText is on; an image is
                            ' always captured.
                            If (bolDoText) OrElse (Not Clipboard_ContainsText()) Then
                                Dim delay As Integer = 0
                                ' The stored delay is an index, not milliseconds: 1 to 5 map to
                                ' 100, 200, 500, 700 and 1000 ms, so intDelay=3 starts the timer
                                ' with a 500 ms interval; any other value captures immediately.
                                Select Case intDelay
                                    Case 1
                                        delay = 100
                                    Case 2
                                        delay = 200
                                    Case 3
                                        delay = 500
                                    Case 4
                                        delay = 700
                                    Case 5
                                        delay = 1000
                                    Case Else
                                        delay = 0
                                End Select
                                If delay = 0 Then
                                    TimerForDelay_Tick(Nothing, Nothing)
                                Else
                                    TimerForDelay.Interval = delay
                                    TimerForDelay.Start()
                                End If
                            End If
                        End If
                    Catch ex As ExternalException
                        NotifyIcon1.BalloonTipIcon = ToolTipIcon.Warning
                        NotifyIcon1.BalloonTipTitle = "CaptureSaveAs"
                        NotifyIcon1.BalloonTipText = MJP("他プロセスがクリップボードを使用中です。", "Another process is using clipboard.") & vbCrLf & ex.ToString
                        NotifyIcon1.ShowBalloonTip(3000)
                    Catch ex As Exception
                        NotifyIcon1.BalloonTipIcon = ToolTipIcon.Warning
                        NotifyIcon1.BalloonTipTitle = "CaptureSaveAs"
                        NotifyIcon1.BalloonTipText = MJP("クリップボード監視中にエラーが発生しました。", "An error occurred while monitoring the clipboard. ") & vbCrLf & ex.ToString
                        NotifyIcon1.ShowBalloonTip(3000)
                    End Try
                End If
                m.Result = IntPtr.Zero
            Case WM_HOTKEY
                Select Case CInt(m.WParam)
                    Case WM_APP
                        miPause_Click(Nothing, Nothing)

                        m.Result = IntPtr.Zero
                End Select
            Case WM_APP
                miPause_Click(Nothing, Nothing)

                m.Result = IntPtr.Zero
            ' Forcing the opposite state before toggling makes the message absolute: for
            ' PAUSE_OFF, True becomes False after the toggle, and for PAUSE_ON, False becomes
            ' True, with the tray icon updated either way.
            Case WM_PAUSE_OFF
                bPause = True
                miPause_Click(Nothing, Nothing)

                m.Result = IntPtr.Zero
            Case WM_PAUSE_ON
                bPause = False
                miPause_Click(Nothing, Nothing)

                m.Result = IntPtr.Zero
            ' Sent by a later launch using /X; disposing the tray icon first removes it from the
            ' notification area before default processing runs.
            Case WM_DESTROY
                NotifyIcon1.Dispose()
                MyBase.WndProc(m)
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

    ''' <summary>
    ''' Keyed by a number that increases with every new window; entries are removed through
    ''' DelCaptureWindow.
    ''' </summary>
    Public Shared CaptureWindowPool As New Dictionary(Of ULong, CaptureWindow)
    ''' <summary>
    ''' Runs either directly from WndProc or once from the timer, which it stops first so that it
    ''' fires only once per clipboard change.
    ''' </summary>
    Private Sub TimerForDelay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerForDelay.Tick
        TimerForDelay.Stop()
        ' The static counter persists across calls, so each new window gets a key that has not
        ' been used before, starting at 0.
        Static ulPrivateNumber As ULong = 0
        Try
            If Clipboard_ContainsImage() Then
                ' In single mode the key enumerated last is taken as the newest window, which
                ' reloads the current image instead of opening another window.
                If bolSingle AndAlso 0 < CaptureWindowPool.Count Then
                    Dim MaxSession As ULong
                    For Each UniqueNumber As ULong In CaptureWindowPool.Keys
                        MaxSession = UniqueNumber
                    Next
                    Dim LastCaptureWindow As CaptureWindow = CaptureWindowPool(MaxSession)
                    Dim SameFile As Boolean
                    LastCaptureWindow.loadImage(Now, SameFile)
                    LastCaptureWindow.Show()
                    LastCaptureWindow.TopMost = True
                    LastCaptureWindow.Refresh()
                    LastCaptureWindow.TopMost = False
                Else
                    Dim NewCaptureWindow As New CaptureWindow
                    NewCaptureWindow.ulPrivateNumber = ulPrivateNumber
                    NewCaptureWindow.Show()
                    NewCaptureWindow.TopMost = True
                    NewCaptureWindow.Refresh()
                    NewCaptureWindow.TopMost = False
                    CaptureWindowPool.Add(ulPrivateNumber, NewCaptureWindow)
                    ulPrivateNumber = ulPrivateNumber + 1UL
                End If
            Else
                ' Reached when the clipboard holds no image, which after WndProc's check means
                ' text with barcode support enabled; a missing barcode file is ignored silently.
                Try
                    CopyBarcode()
                Catch ex As FileNotFoundException
                End Try
            End If
            ' The beep and icon flash happen after either path, including the barcode path.
            If bolSound Then
                Media.SystemSounds.Beep.Play()
                IconFlash()
            End If
        Catch ex As ExternalException
            NotifyIcon1.BalloonTipIcon = ToolTipIcon.Warning
            NotifyIcon1.BalloonTipTitle = "CaptureSaveAs"
            NotifyIcon1.BalloonTipText = MJP("他プロセスがクリップボードを使用中です。", "Another process is using clipboard.") & vbCrLf & ex.ToString
            NotifyIcon1.ShowBalloonTip(3000)
        Catch ex As Exception
            NotifyIcon1.BalloonTipIcon = ToolTipIcon.Warning
            NotifyIcon1.BalloonTipTitle = "CaptureSaveAs"
            NotifyIcon1.BalloonTipText = MJP("クリップボード取得中にエラーが発生しました。", "An error occurred while getting the clipboard.") & vbCrLf & ex.ToString
            NotifyIcon1.ShowBalloonTip(3000)
        End Try
    End Sub

    ''' <summary>
    ''' Removing the entry keeps CaptureWindowPool.Count, which miExit_Click and single mode rely
    ''' on, in line with the windows that are still open.
    ''' </summary>
    Public Shared Sub DelCaptureWindow(ByRef ulPrivateNumber As ULong)
        CaptureWindowPool.Remove(ulPrivateNumber)
    End Sub

    ''' <summary>
    ''' A single click raises every open capture window by briefly setting TopMost.
    ''' </summary>
    Private Sub NotifyIcon1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        Dim OpenCaptureWindow As CaptureWindow
        For Each OpenCaptureWindow In CaptureWindowPool.Values
            OpenCaptureWindow.TopMost = True
            OpenCaptureWindow.Refresh()
            OpenCaptureWindow.TopMost = False
        Next
    End Sub

    ''' <summary>
    ''' Shows the alternate icon until TimerForIcon fires, and TimerForIcon_Tick then restores the
    ''' normal icon.
    ''' </summary>
    Private Sub IconFlash()
        NotifyIcon1.Icon = My.Resources.CaptureSaveAs2
        TimerForIcon.Start()
    End Sub

    Private Sub TimerForIcon_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerForIcon.Tick
        TimerForIcon.Stop()
        NotifyIcon1.Icon = Form1.Icon
    End Sub

    ''' <summary>
    ''' Rebuilds the name that a save would use now and opens its folder; for example, a base of
    ''' "C:\Pics\Base-" with numbering and intNumber=42 gives "C:\Pics\Base-00000042" and opens
    ''' "C:\Pics".
    ''' </summary>
    Private Sub miOpenFolder_Click(sender As Object, e As EventArgs) Handles miOpenFolder.Click
        Dim timeNow As Date = Now
        Dim bolMakeUnique As Boolean = False
        Try
            Dim strResult As StringBuilder
            If Not bolShosai Then
                strResult = New StringBuilder(strFileName)
                If bAddDateTime Then
                    strResult.Append(timeNow.ToString("yyyyMMdd-HHmmss-"))
                End If
                If bAddNumber Then
                    strResult.Append(intNumber.ToString("D8"))
                    bolMakeUnique = True
                End If
            Else
                strResult = New StringBuilder(CaptureWindow.makeFormat(strFileName2, timeNow, bolMakeUnique))
            End If
            Dim dirName As String = Path.GetDirectoryName(strResult.ToString)
            ' Path.GetDirectoryName returns Nothing for a root path, in which case the path itself
            ' is opened.
            If dirName Is Nothing Then
                Process.Start(strResult.ToString)
            Else
                Process.Start(dirName)
            End If
        Catch ex As System.Exception
            MessageBox.Show(MJP("保存先フォルダを開けませんでした。" & vbCrLf & ex.ToString, "Cannot open the folder." & vbCrLf & ex.ToString), MJP("保存先フォルダを開く", "Open Folder"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Persists only the next number, and only when bolSaveNextNumber is on; CreateSubKey makes the
    ''' key if it is missing.
    ''' </summary>
    Private Sub mw_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If bolSaveNextNumber Then
            Try
                Dim Config As New HybridConfig
                If bUseIni Then
                    Call Config.OpenIniFile(strIniName, strIniSection)
                Else
                    Call Config.OpenRegKey(Registry.CurrentUser.CreateSubKey(strRegName))
                End If
                With Config
                    .SetIntValue("NextNumber", intNumber)
                End With
            Catch ex As System.Exception
                If bUseIni Then
                    ErrorDialog.ShowMessage(MJP("iniファイルへ設定値を書込めません。", "Cannot write to the ini file."), ex.ToString, MJP("設定", strIniSection))
                Else
                    ErrorDialog.ShowMessage(MJP("レジストリへ設定値を書込めません。", "Cannot write to the registry."), ex.ToString, MJP("設定", strIniSection))
                End If
            End Try
        End If
    End Sub
End Class
