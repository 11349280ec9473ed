Imports Microsoft.Win32
Imports CaptureSaveAs

''' <summary>
''' The jobs that run through MainWindow: the start, the switches, the tray menu, the clipboard.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    Public Sub New()
        ' Each test starts with neither store present and builds only the values it needs. The
        ' Japanese mode gives the Japanese texts asserted below, and the pause flag is shared, so
        ' it is reset for each test.
        Registry.CurrentUser.DeleteSubKeyTree(MainWindow.strRegName, False)
        File.Delete(MainWindow.strIniName)
        Environment.SetEnvironmentVariable("CSA_LANG", "JA")
        MainWindow.modeJP = True
        MainWindow.bPause = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A copy, because closing a form changes OpenForms while it is being enumerated.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        ' Lets the close messages run before the next test builds its forms.
        Application.DoEvents()
    End Sub

    ''' <summary>Stores the settings (registry, or the INI file as /O uses it) and starts the program's main window.</summary>
    Private Shared Function Start(useIni As Boolean, ParamArray settings() As Object) As MainWindow
        ' Written before Show, because Load reads the store when the window is first shown.
        Store(useIni, settings)
        Dim mw As MainWindow = Global.CaptureSaveAs.My.MyProject.Forms.MainWindow
        mw.bUseIni = useIni
        mw.Show()
        Return mw
    End Function

    Private Shared Sub Store(useIni As Boolean, ParamArray settings() As Object)
        Dim cfg As New HybridConfig
        If useIni Then
            cfg.OpenIniFile(MainWindow.strIniName, MainWindow.strIniSection)
        Else
            cfg.OpenRegKey(Registry.CurrentUser.CreateSubKey(MainWindow.strRegName))
        End If
        ' Settings are name/value pairs, so the length must be even. A String value goes through
        ' SetStrValue, and any other value through SetIntValue.
        For i As Integer = 0 To settings.Length - 1 Step 2
            If TypeOf settings(i + 1) Is String Then
                cfg.SetStrValue(settings(i), settings(i + 1))
            Else
                cfg.SetIntValue(settings(i), settings(i + 1))
            End If
        Next
        cfg.Close()
    End Sub

    Private Shared Function Run(arg As String) As Process
        ' Starts a second copy of the program as its own process under mono. The assembly path is
        ' quoted in case it contains spaces.
        Return Process.Start(New ProcessStartInfo("mono", """" & GetType(MainWindow).Assembly.Location & """ " & arg) With {.UseShellExecute = False})
    End Function

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub StartReadsStoredSettingsAndResetsThoseOutOfRange(useIni As Boolean)
        ' Out-of-range values are reset, as the asserts show: RotateFlip 9→0, ZoomWidth 0→100,
        ' JpegQuality 101→80, NextNumber 100000000→1, font size 5→10. In-range values such as
        ' ZoomHeight 250 and Delay 3 are kept, and SaveFormat 2 reads as cBmp.
        Dim mw = Start(useIni, "FileNameBase", "/tmp/shots/Base-", "SaveFormat", 2, "Single", 1, "RotateFlip", 9,
                       "ZoomKind", 1, "ZoomWidth", 0, "ZoomHeight", 250, "JpegQuality", 101, "Delay", 3,
                       "SaveNextNumber", 1, "NextNumber", 100000000, "intDrawDT_FontSize", 5, "boolNoShow", 1)
        Assert.Equal("/tmp/shots/Base-", MainWindow.strFileName)
        Assert.Equal(MainWindow.cBmp, MainWindow.intFormat)
        Assert.True(MainWindow.bolSingle)
        Assert.Equal(0, MainWindow.intRotateFlip)
        Assert.Equal({1, 100, 250}, {MainWindow.intZoomKind, MainWindow.intZoomWidth, MainWindow.intZoomHeight})
        Assert.Equal(80, MainWindow.intJpegQuality)
        Assert.Equal(3, MainWindow.intDelay)
        Assert.Equal(1, MainWindow.intNumber)
        Assert.Equal(10, MainWindow.intDrawDT_FontSize)
        Assert.EndsWith(" - WaitWindow0", mw.Text)
    End Sub

    <Fact>
    Public Sub FirstStartOpensTheSettingsAndEndsWhenTheyAreCancelled()
        Dim opened As Boolean
        ' With nothing stored, Load opens the settings dialog, and the timer cancels it there.
        WhenShown(Of Form1)(Sub(f)
                                opened = True
                                f.CancelButton.PerformClick()
                            End Sub)
        Dim mw = Start(False)
        Assert.True(opened)
        ' Cancelling ends the program, so the window closes or hides and never reaches its waiting
        ' title.
        Assert.True(WaitFor(Function() mw.IsDisposed OrElse Not mw.Visible))
        Assert.DoesNotContain("WaitWindow0", mw.Text)
        ' Mono leaves the tray icon of a form closed during Load, and its finalizer ends the test run badly.
        mw.NotifyIcon1.Dispose()
    End Sub

    <Theory>
    <InlineData(False, True)>
    <InlineData(True, True)>
    <InlineData(False, False)>
    Public Sub ExitWritesTheNextNumberWhenAsked(useIni As Boolean, save As Boolean)
        ' 41 is stored, and 42 is set only after Load, so the stored number can only become 42 by
        ' being written on exit.
        Dim mw = Start(useIni, "FileNameBase", "/tmp/shots/Base-", "SaveNextNumber", If(save, 1, 0), "NextNumber", 41, "boolNoShow", 1)
        MainWindow.intNumber = 42
        mw.miExit.PerformClick()
        Dim cfg As New HybridConfig
        If useIni Then
            cfg.OpenIniFile(MainWindow.strIniName, MainWindow.strIniSection)
        Else
            cfg.OpenRegKey(Registry.CurrentUser.OpenSubKey(MainWindow.strRegName))
        End If
        ' Reopens the same store. With SaveNextNumber 0 the stored 41 must be untouched.
        Assert.Equal(If(save, 42, 41), cfg.GetIntValue("NextNumber", 0))
    End Sub

    <Fact>
    Public Sub MenuOpensTheHelpOrSaysWhyNotAndTheAbout()
        Dim mw = Start(False, "FileNameBase", "/tmp/shots/Base-", "boolNoShow", 1)
        ' Mono 6.8 cannot hand a document to the shell (Process.Start throws), so the help ends in the error dialog.
        Dim errorText As String = Nothing
        WhenShown(Of ErrorDialog)(Sub(f)
                                      errorText = f.lblErrorText.Text
                                      f.btnOK.PerformClick()
                                  End Sub)
        mw.miHelp.PerformClick()
        ' The help menu reports in Japanese because modeJP is on.
        Assert.Equal(".\CaptureSaveAs.chmを開けません。", errorText)

        Dim title As String = Nothing
        WhenShown(Of AboutDialog)(Sub(f)
                                      title = f.lblSoftwareNameVer.Text
                                      f.Close()
                                  End Sub)
        mw.miAbout.PerformClick()
        Assert.Equal("CaptureSaveAs version 2.13", title)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub StartInJapaneseShowsTheNoticeUnlessNoShow(noShow As Boolean)
        Start(False, "FileNameBase", "/tmp/shots/Base-", "boolNoShow", If(noShow, 1, 0))
        ' The notice is shown and visible only when boolNoShow is 0.
        Assert.Equal(Not noShow, MainWindow.dlgOpening IsNot Nothing AndAlso MainWindow.dlgOpening.Visible)
    End Sub

    <Fact>
    Public Sub ClipboardImageOpensACaptureWindowUnlessPaused()
        Start(False, "FileNameBase", "/tmp/shots/Base-", "boolNoShow", 1)
        Clipboard.SetImage(New Bitmap(8, 8))
        ' Each clipboard image opens one capture window in the pool.
        Assert.True(WaitFor(Function() MainWindow.CaptureWindowPool.Count = 1))
        MainWindow.bPause = True
        Clipboard.SetImage(New Bitmap(8, 8))
        ' Only pumps messages for a second, so a capture could arrive while the pause is on.
        WaitFor(Function() False, 1000)
        Assert.Equal(1, MainWindow.CaptureWindowPool.Count)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ClipboardTextBecomesABarcodeImageWhenDoText(doText As Boolean)
        Dim mw = Start(False, "FileNameBase", "/tmp/shots/Base-", "DoText", If(doText, 1, 0), "boolNoShow", 1)
        ' Without barcode support the false case would prove nothing.
        Assert.True(mw.bEnableCreateBarCode)
        Clipboard.SetText("CaptureSaveAs")
        WaitFor(Function() Clipboard.ContainsImage(), 3000)
        ' Without DoText, the text stays text and no image is put on the clipboard.
        Assert.Equal(doText, Clipboard.ContainsImage())
    End Sub

    <Fact>
    Public Sub SwitchesAndHotkeyReachTheRunningInstance()
        ' This hotkey is Ctrl+Shift+P, which xdotool presses below.
        Dim mw = Start(False, "FileNameBase", "/tmp/shots/Base-", "boolNoShow", 1,
                       "bolHotkeyPSCtrl", 1, "bolHotkeyPSShift", 1, "intHotkeyPSKeycd", &H50)
        ' /P toggles the pause; /P:ON pauses, /P:OFF ends the pause.
        Dim switches = {"/P", "/P:ON", "/P:OFF"}
        ' From the start value False, /P toggles to True, /P:ON keeps True, and /P:OFF clears it.
        Dim paused = {True, True, False}
        ' Each switch process, and the instance that /X ends, exits cleanly (code 0).
        For i As Integer = 0 To 2
            ' Copied per iteration so that the lambda reads this pass's value and not the loop
            ' counter.
            Dim expected = paused(i)
            AssertEnds(Run(switches(i)), 20000)
            Assert.True(WaitFor(Function() MainWindow.bPause = expected), switches(i))
        Next
        Process.Start("xdotool", "key ctrl+shift+p").WaitForExit()
        ' Pause was False after /P:OFF, so the hotkey toggled it on.
        Assert.True(WaitFor(Function() MainWindow.bPause))
        mw.miExit.PerformClick()

        ' After the in-test window exits, a separate instance is started with no switch, and /X
        ' then stops it.
        Dim running = Run("")
        Assert.True(WaitFor(Function() MainWindow.FindWindow(Nothing, "CaptureSaveAs - WaitWindow0") <> IntPtr.Zero, 20000))
        AssertEnds(Run("/X"), 20000)
        AssertEnds(running, 10000)
    End Sub

    Private Shared Sub AssertEnds(p As Process, ms As Integer)
        Dim ended = p.WaitForExit(ms)
        ' Killed before the assert so that a hung process does not outlive the test. ExitCode is
        ' only readable once the process has ended.
        If Not ended Then p.Kill()
        Assert.True(ended, "still running")
        Assert.Equal(0, p.ExitCode)
    End Sub

    <Theory>
    <InlineData("/P:ON", False)>
    <InlineData("/P:OFF", True)>
    Public Sub PauseSwitchWithNoInstanceRunningStartsPausedOnlyWhenOn(switch As String, captures As Boolean)
        ' With no date and no number added, a capture window's title is just the base name plus
        ' its extension.
        Store(False, "FileNameBase", "/tmp/shots/Base-", "AddDateTime", 0, "AddNumber", 0, "boolNoShow", 1)
        Dim running = Run(switch)
        Try
            ' With no instance running, the switch starts a new one, which has to reach its
            ' waiting window first.
            Assert.True(WaitFor(Function() MainWindow.FindWindow(Nothing, "CaptureSaveAs - WaitWindow0") <> IntPtr.Zero, 20000))
            Clipboard.SetImage(New Bitmap(8, 8))
            ' /P:ON starts paused, so the image must not open a capture window. /P:OFF starts
            ' unpaused, so it must.
            Assert.Equal(captures, WaitFor(Function() MainWindow.FindWindow(Nothing, "CaptureSaveAs - Base-.jpg") <> IntPtr.Zero, 3000))
        Finally
            ' In Finally so that the instance is stopped even when an assert above fails.
            Run("/X").WaitForExit(20000)
        End Try
        Assert.True(running.WaitForExit(10000))
    End Sub
End Class
