Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports CaptureSaveAs

''' <summary>CaptureWindow's jobs.</summary>
Public Class CaptureWindowTests
    Implements IDisposable

    Private ReadOnly dir As String = Path.GetFullPath("cw")
    Private ReadOnly dt As New Date(2024, 3, 5, 7, 8, 9)

    Public Sub New()
        Reset(dir & "/new/s-")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        Application.DoEvents()
        Environment.SetEnvironmentVariable("CSA_LANG", Nothing)
        Reset("")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
    End Sub

    ' No stored settings; defaults of the fields changed here.
    Private Shared Sub Reset(base As String)
        Registry.CurrentUser.DeleteSubKeyTree(MainWindow.strRegName, False)
        MainWindow.CaptureWindowPool.Clear()
        MainWindow.modeJP = True
        MainWindow.bolSingle = False
        MainWindow.strFileName = base
        MainWindow.bolShosai = False
        MainWindow.bAddDateTime = True
        MainWindow.intNumber = 1
        MainWindow.intFormat = MainWindow.cJpeg
        MainWindow.intJpegQuality = 80
        MainWindow.bolGrayScale = False
        MainWindow.intRotateFlip = 0
        MainWindow.intZoomKind = 0
        MainWindow.intInterpolationMode = 0
        MainWindow.bolDrawDT_DateTime = False
        MainWindow.bolSkipDlg = False
        MainWindow.bolHideDlg = False
        MainWindow.hActiveWindow = IntPtr.Zero
    End Sub

    ' White, red at (0, 0).
    Private Shared Function Img(Optional w As Integer = 4, Optional h As Integer = 2) As Bitmap
        Dim b As New Bitmap(w, h)
        Using g = Graphics.FromImage(b)
            g.Clear(Color.White)
        End Using
        b.SetPixel(0, 0, Color.Red)
        Return b
    End Function

    ' Single mode: the next image goes to the pooled window, its name moved on.
    <Fact>
    Public Sub ClipboardImagesGoToOnePooledWindowInSingleMode()
        Using k = Registry.CurrentUser.CreateSubKey(MainWindow.strRegName)
            k.SetValue("FileNameBase", dir & "/s-")
            k.SetValue("AddDateTime", 0)
            k.SetValue("Single", 1)
        End Using
        Environment.SetEnvironmentVariable("CSA_LANG", "EN")
        Dim mw = Global.CaptureSaveAs.My.MyProject.Forms.MainWindow
        mw.Show()
        Clipboard.SetImage(Img())
        Assert.True(WaitFor(Function() MainWindow.CaptureWindowPool.Count = 1))
        Dim cw = MainWindow.CaptureWindowPool.Values.Single
        Assert.Equal({"CaptureSaveAs - s-00000001.jpg", "&Save"}, {cw.Text, cw.btnSave.Text})
        Directory.CreateDirectory(dir)
        File.WriteAllText(dir & "/s-00000001.jpg", "")
        Clipboard.SetImage(Img())
        Assert.True(WaitFor(Function() cw.Text.EndsWith("00000002.jpg")))
        Assert.Single(MainWindow.CaptureWindowPool)
        cw.btnClose.PerformClick()
        Assert.Empty(MainWindow.CaptureWindowPool)
        mw.miExit.PerformClick()
    End Sub

    ' SameFile tells whether the name stayed; HideDlg closes after MainWindow pooled it.
    <Fact>
    Public Sub PooledWindowTakesTheNextImage()
        Dim cw As New CaptureWindow With {.ulPrivateNumber = 7}
        cw.Show()
        MainWindow.CaptureWindowPool.Add(7, cw)
        Dim same As Boolean
        cw.setImage(Img(), dt, same)
        Assert.False(same)
        cw.setImage(Img(6, 6), dt, same)
        Assert.True(same)
        Assert.Equal(New Size(6, 6), cw.PictureBox1.Image.Size)
        MainWindow.bolSkipDlg = True
        MainWindow.bolHideDlg = True
        cw.setImage(Img(), dt, same)
        Assert.True(File.Exists(dir & "/new/s-20240305-070809-00000001.jpg"))
        Assert.Same(cw, MainWindow.CaptureWindowPool(7))
        Assert.True(WaitFor(Function() cw.IsDisposed AndAlso MainWindow.CaptureWindowPool.Count = 0))
    End Sub

    <Theory>
    <InlineData("<%t4y><%t0m><%t0d><%t0h><%t0n><%t0s>", "20240305070809", False)>
    <InlineData("a<%n3>b<%n10>", "a042b0000000042", True)>
    <InlineData("w-*", "w-abc", False)>
    Public Sub MakeFormatExpandsTheTokens(pattern As String, expected As String, unique As Boolean)
        MainWindow.intNumber = 42
        Using f As New Form With {.Text = "a\b/c:*?""<>|"}
            MainWindow.hActiveWindow = f.Handle
            Dim u As Boolean
            Assert.Equal(expected, CaptureWindow.makeFormat(pattern, dt, u))
            Assert.Equal(unique, u)
        End Using
    End Sub

    ' Red (0, 0) of a white 4x2 image is argb at (x, y) of the w x h result.
    <Theory>
    <InlineData(False, 1, 0, 0, 0, 0, 2, 4, 1, 0, &HFFFF0000)>
    <InlineData(True, 5, 0, 0, 0, 0, 2, 4, 0, 0, &HFF4C4C4C)>
    <InlineData(False, 1, 1, 400, 200, 5, 8, 8, 7, 1, &HFFFF0000)>
    <InlineData(False, 7, 2, 10, 8, 5, 10, 8, 9, 7, &HFFFF0000)>
    Public Sub ImageSettingsApplyInOrder(gray As Boolean, rotate As Integer, zoom As Integer, zw As Integer, zh As Integer, mode As Integer, w As Integer, h As Integer, x As Integer, y As Integer, argb As Integer)
        MainWindow.bolGrayScale = gray
        MainWindow.intRotateFlip = rotate
        MainWindow.intZoomKind = zoom
        MainWindow.intZoomWidth = zw
        MainWindow.intZoomHeight = zh
        MainWindow.intInterpolationMode = mode
        Dim b As Bitmap = Shown(Img())
        Assert.Equal(New Size(w, h), b.Size)
        Assert.Equal(argb, b.GetPixel(x, y).ToArgb)
    End Sub

    ' After the grey scale: a lime box at its place in the 3x3 grid, blue text on it.
    <Theory>
    <InlineData(1)>
    <InlineData(5)>
    <InlineData(6)>
    Public Sub DateTimeStampIsDrawnAtItsPlace(place As Integer)
        MainWindow.bolGrayScale = True
        MainWindow.bolDrawDT_DateTime = True
        MainWindow.strDrawDT_Format = "<%t0s>"
        MainWindow.strDrawDT_FontName = ""
        MainWindow.intDrawDT_FontSize = 8
        MainWindow.intDrawDT_FontColor = Color.Blue.ToArgb
        MainWindow.bolDrawDT_BackFillColor = True
        MainWindow.intDrawDT_BGColor = Color.Lime.ToArgb
        MainWindow.intDrawDT_Place = place
        Dim b As Bitmap = Shown(Img(60, 40))
        Dim box = Find(b, Function(c) c.ToArgb = Color.Lime.ToArgb)
        Dim x = box.Min(Function(p) p.X), y = box.Min(Function(p) p.Y)
        Assert.Equal(place Mod 3, CInt(2 * x / (60 - (box.Max(Function(p) p.X) - x + 1))))
        Assert.Equal(place \ 3, CInt(2 * y / (40 - (box.Max(Function(p) p.Y) - y + 1))))
        Assert.NotEmpty(Find(b, Function(c) c.B > c.G))
    End Sub

    ' Saved at once in the format, folder made, under the first free counter, which moves on.
    <Theory>
    <InlineData(0, False, 5, "", "new/s-00000005.jpg", 6)>
    <InlineData(1, False, 99999999, "new/s-99999999.png", "new/s-00000000.png", 1)>
    <InlineData(2, True, 5, "b05.bmp", "b06.bmp", 7)>
    Public Sub SkipDlgSavesUnderTheFirstFreeName(format As Integer, shosai As Boolean, number As Integer, taken As String, name As String, after As Integer)
        MainWindow.intFormat = format
        MainWindow.intJpegQuality = 100
        MainWindow.bolShosai = shosai
        MainWindow.bAddDateTime = False
        MainWindow.strFileName2 = dir & "/b<%n2>"
        MainWindow.intNumber = number
        MainWindow.bolSkipDlg = True
        If taken <> "" Then
            Directory.CreateDirectory(dir & "/new")
            File.WriteAllText(dir & "/" & taken, "")
        End If
        Shown(Img())
        Dim data = File.ReadAllBytes(dir & "/" & name)
        Assert.Equal({ImageFormat.Jpeg, ImageFormat.Png, ImageFormat.Bmp}(format).Guid, Image.FromStream(New MemoryStream(data)).RawFormat.Guid)
        ' Quality 100: 1s in the quantization table.
        If format = 0 Then Assert.Equal(1, data(Array.IndexOf(data, CByte(&HDB)) + 4))
        Assert.Equal(after, MainWindow.intNumber)
    End Sub

    ' Nothing to save, or no folder: a message, the counter kept.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub SkipDlgReportsWhatItCannotSave(withImage As Boolean)
        MainWindow.strFileName = "/proc/x/s-"
        MainWindow.bolSkipDlg = True
        Dim msg As Form = Nothing
        WhenShown(Of Form)(Sub(f)
                               msg = f
                               f.Close()
                           End Sub)
        Shown(If(withImage, Img(), Nothing))
        Assert.Equal(withImage, TypeOf msg Is ErrorDialog)
        Assert.Equal(1, MainWindow.intNumber)
    End Sub

    Private Function Shown(img As Bitmap) As Bitmap
        Dim cw As New CaptureWindow
        cw.setImage(img, dt, False)
        Return cw.PictureBox1.Image
    End Function

    Private Shared Function Find(b As Bitmap, cond As Func(Of Color, Boolean)) As List(Of Point)
        Return (From x In Enumerable.Range(0, b.Width) From y In Enumerable.Range(0, b.Height) Where cond(b.GetPixel(x, y)) Select New Point(x, y)).ToList
    End Function
End Class
