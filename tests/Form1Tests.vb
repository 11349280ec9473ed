Imports System.Reflection
Imports Microsoft.Win32

Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Public shared fields of MainWindow that hold the program's settings and state; constants are
    ''' left out because SetValue cannot write them.
    ''' </summary>
    Private Shared ReadOnly Fields As FieldInfo() = GetType(MainWindow).GetFields(BindingFlags.Public Or BindingFlags.Static).Where(Function(f) Not f.IsLiteral).ToArray()
    ''' <summary>
    ''' xUnit builds a new instance for each test, so this snapshot is taken before the test runs,
    ''' and Dispose writes it back in the same order as Fields.
    ''' </summary>
    Private ReadOnly saved As Object() = Fields.Select(Function(f) f.GetValue(Nothing)).ToArray()
    Private ReadOnly oldDir As String = Environment.CurrentDirectory
    ''' <summary>
    ''' Set by Start; Dispose only shuts the window down when a test got that far.
    ''' </summary>
    Private mw As MainWindow

    ' Each differs from what Load takes when the value is missing.
    Private Shared ReadOnly Expected As Object(,) = {
        {"bolShosai", True}, {"strFileName", "d\B-"}, {"strFileName2", "d\<%n8>"}, {"bAddDateTime", False}, {"bAddNumber", False},
        {"intFormat", 2}, {"bolSingle", True}, {"bolSkipDlg", True}, {"bolHideDlg", True}, {"bolSound", True}, {"bolDoText", True},
        {"bolSaveNextNumber", True}, {"intNumber", 42}, {"bolGrayScale", True}, {"intRotateFlip", 7}, {"intZoomKind", 2},
        {"intZoomWidth", 640}, {"intZoomHeight", 480}, {"intInterpolationMode", 7}, {"intJpegQuality", 55}, {"intDelay", 5},
        {"bolDrawDT_DateTime", True}, {"intDrawDT_Place", 0}, {"strDrawDT_Format", "<%t4y>"},
        {"strDrawDT_FontName", FontFamily.GenericMonospace.Name}, {"intDrawDT_FontSize", 20}, {"bolDrawDT_FontBold", True},
        {"bolDrawDT_FontItalic", True}, {"bolDrawDT_FontUnderline", True}, {"bolDrawDT_FontStrikeout", True},
        {"intDrawDT_FontColor", Color.Red.ToArgb}, {"bolDrawDT_BackFillColor", True}, {"intDrawDT_BGColor", Color.Blue.ToArgb},
        {"boolNoShow", True}, {"bolHotkeyPSShift", True}, {"bolHotkeyPSCtrl", True}, {"bolHotkeyPSAlt", True}, {"intHotkeyPSKeycd", &H7A}}

    Public Sub New()
        ' A fresh empty folder as the current directory gives each test its own relative
        ' CaptureSaveAs.ini. Deleting the registry key as well means Load finds no stored
        ' settings, so the settings dialog opens as on a first start.
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Registry.CurrentUser.DeleteSubKeyTree(MainWindow.strRegName, False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mw IsNot Nothing Then
            ' Exits through the tray menu only if the window is still open; a window closed during
            ' Load is already disposed.
            If Not mw.IsDisposed Then mw.miExit.PerformClick()
            ' Load's own Close leaves the tray icon to a finalizer that fails under Mono.
            mw.NotifyIcon1.Dispose()
        End If
        ' Restores every shared field so values loaded by one test cannot leak into the next test.
        For i = 0 To Fields.Length - 1
            Fields(i).SetValue(Nothing, saved(i))
        Next
        Environment.CurrentDirectory = oldDir
        Registry.CurrentUser.DeleteSubKeyTree(MainWindow.strRegName, False)
    End Sub

    Private Sub Start(ini As Boolean)
        ' This is the default form instance. bUseIni must be set before Show, because Show raises
        ' Load, and Load reads the settings from the registry or the INI file.
        mw = CaptureSaveAs.My.MyProject.Forms.MainWindow
        mw.bUseIni = ini
        mw.Show()
    End Sub

    Private Shared Sub Check()
        For i = 0 To Expected.GetLength(0) - 1
            Dim n = Expected(i, 0)
            ' The name is paired with each value so that a failure message says which field
            ' differs. The boxed values compare by type as well as by value, so each Expected
            ' entry must have the same type as its field.
            Assert.Equal((n, Expected(i, 1)), (n, GetType(MainWindow).GetField(n).GetValue(Nothing)))
        Next
    End Sub

    ' A later start's store: a base name and no start message.
    Private Shared Sub Seed()
        ' Two values only, so that ValueCount = 2 later shows that nothing else was written.
        Using key = Registry.CurrentUser.CreateSubKey(MainWindow.strRegName)
            key.SetValue("FileNameBase", "keep")
            key.SetValue("boolNoShow", 1)
        End Using
    End Sub

    <Theory, InlineData(False), InlineData(True)>
    Sub ConfirmedFirstStartListensAndNextStartReadsEveryValue(ini As Boolean)
        ' Registered before Start, so the timer finds the dialog that the empty store opens during
        ' Load. Each control is set to the matching Expected value.
        WhenShown(Of Form1)(
            Sub(f)
                f.rbShosai.Checked = True : f.txtFileName.Text = "d\B-" : f.txtFileName2.Text = "d\<%n8>"
                f.chkAddDateTime.Checked = False : f.chkAddNumber.Checked = False : f.rbBmp.Checked = True
                f.chkSingle.Checked = True : f.chkSkipDlg.Checked = True : f.chkHideDlg.Checked = True : f.chkSound.Checked = True
                f.chkDoText.Checked = True : f.chkSaveNextNumber.Checked = True : f.nudNextNumber.Value = 42 : f.chkGrayScale.Checked = True
                f.cmbRotateFlip.SelectedIndex = 7 : f.cmbZoomKind.SelectedIndex = 2 : f.nudZoomWidth.Value = 640 : f.nudZoomHeight.Value = 480
                f.cmbInterpolationMode.SelectedIndex = 7 : f.nudJpegQuality.Value = 55 : f.cmbDelay.SelectedIndex = 5
                f.chkDrawDT.Checked = True : f.cmbPlace.SelectedIndex = 0 : f.txtDTFormat.Text = "<%t4y>"
                f.fntDT = New Font(FontFamily.GenericMonospace, 20, FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout)
                f.lblFontColor.BackColor = Color.Red : f.chkBackFill.Checked = True : f.lblBGColor.BackColor = Color.Blue
                f.chkNoShow.Checked = True : f.chkShift.Checked = True : f.chkCtrl.Checked = True : f.chkAlt.Checked = True
                ' Picks the list entry whose key code is &H7A, the value Expected holds for
                ' intHotkeyPSKeycd.
                f.cmbKey.SelectedIndex = SelKeyIndex.IndexOf(&H7A)
                f.btnOK.PerformClick()
            End Sub)
        Start(ini)
        ' OK on the first dialog ends the first-start state, and the window goes on to its waiting
        ' title.
        Assert.False(MainWindow.bFirstBoot)
        Assert.True(MainWindow.bClipboardListening)
        Assert.EndsWith(" - WaitWindow0", mw.Text)
        Check()
        ' Modifiers 7 is Alt(1) + Ctrl(2) + Shift(4), the three boxes checked above.
        ' RegisterHotKey returns 0 when the combination is already taken, which here shows that
        ' the program registered it.
        Assert.Equal(0, SelKeyIndex.RegisterHotKey(mw.Handle, 1, 7, &H7A))
        ' With the INI file in use, nothing may be written to the registry.
        Assert.Equal(ini, Registry.CurrentUser.OpenSubKey(MainWindow.strRegName) Is Nothing)
        mw.miExit.PerformClick()

        ' The second start runs with the same store, so Check now proves that Load read back every
        ' value that OK wrote.
        Start(ini)
        Check()
        ' Opened with these values, OK keeps them and puts the hotkey back in its own place.
        WhenShown(Of Form1)(Sub(f) f.btnOK.PerformClick())
        ' The click blocks in the modal dialog until the handler registered just above presses OK.
        mw.miSettings.PerformClick()
        Check()
        Assert.Equal(0, SelKeyIndex.RegisterHotKey(mw.Handle, 1, 7, &H7A))
    End Sub

    <Fact>
    Sub CancelStoresNothing()
        ' Seeding makes this start a later one, so the settings dialog opens only from the menu.
        Seed()
        Start(False)
        WhenShown(Of Form1)(
            Sub(f)
                f.txtFileName.Text = "other" : f.chkSound.Checked = True
                f.btnCancel.PerformClick()
            End Sub)
        mw.miSettings.PerformClick()
        ' Seed stored "keep", and bolSound keeps its load-time False, so neither edit survived
        ' Cancel.
        Assert.Equal("keep", MainWindow.strFileName)
        Assert.False(MainWindow.bolSound)
        ' Still only the two seeded values: Cancel wrote nothing.
        Assert.Equal(2, Registry.CurrentUser.OpenSubKey(MainWindow.strRegName).ValueCount)
    End Sub

    ''' <summary>
    ''' Cases: simple mode with an empty base name, detailed mode with an empty base name, and
    ''' detailed mode with an empty pattern.
    ''' </summary>
    <Theory, InlineData(False, "", "p"), InlineData(True, "", "p"), InlineData(True, "b", "")>
    Sub EmptyNameIsRefusedWithAMessage(shosai As Boolean, base As String, pattern As String)
        Seed()
        Start(False)
        Dim message As String = Nothing, open As Boolean
        WhenShown(Of Form1)(
            Sub(f)
                f.rbShosai.Checked = shosai : f.rbSimple.Checked = Not shosai
                f.txtFileName.Text = base : f.txtFileName2.Text = pattern
                ' The timer ticks inside the message box's modal loop. It records the title of the
                ' first visible form that is neither dialog nor main window, then closes it.
                Dim tm As New Timer With {.Enabled = True}
                AddHandler tm.Tick,
                    Sub()
                        Dim m = Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso TypeOf x IsNot Form1 AndAlso TypeOf x IsNot MainWindow)
                        If m IsNot Nothing Then tm.Stop() : message = m.Text : m.Close()
                    End Sub
                ' Returns only after the message box has been closed, so open records whether the
                ' settings dialog stayed up after the refusal.
                f.btnOK.PerformClick()
                open = f.Visible
                ' Cancel closes the dialog, and that lets the blocked miSettings click below
                ' return.
                f.btnCancel.PerformClick()
            End Sub)
        mw.miSettings.PerformClick()
        Assert.NotNull(message)
        Assert.True(open)
        Assert.Equal(2, Registry.CurrentUser.OpenSubKey(MainWindow.strRegName).ValueCount)
        Assert.Equal("keep", MainWindow.strFileName)
    End Sub

    <Fact>
    Sub WriteErrorShowsErrorDialogAndKeepsTheDialog()
        ' A folder that has the INI file's name makes the write on OK fail. Start(True) below is a
        ' first start, so the settings dialog opens.
        Directory.CreateDirectory("CaptureSaveAs.ini")
        Dim shown As Boolean, open As Boolean
        WhenShown(Of Form1)(
            Sub(f)
                f.txtFileName.Text = "d\B-"
                ' Registered inside the dialog handler, so it is waiting before OK triggers the
                ' error.
                WhenShown(Of ErrorDialog)(
                    Sub(d)
                        shown = True
                        d.btnOK.PerformClick()
                    End Sub)
                f.btnOK.PerformClick()
                open = f.Visible
                f.btnCancel.PerformClick()
            End Sub)
        Start(True)
        Assert.True(shown)
        Assert.True(open)
        ' The failed write stored nothing, so the program is still on its first start.
        Assert.True(MainWindow.bFirstBoot)
    End Sub
End Class
