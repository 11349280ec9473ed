Imports Microsoft.Win32

Public Class Form1

    ''' <summary>
    ''' The date-time font, made from the stored name as CaptureWindow makes it, so an empty name
    ''' shows and stores the font that is drawn. Its colours are the BackColor of lblFontColor
    ''' and lblBGColor.
    ''' </summary>
    Friend fntDT As Font

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If MainWindow.modeJP AndAlso Environment.OSVersion.Version.Major >= 10 Then
            Me.Font = New Font("Yu Gothic UI", 9)
        End If
        Text = MainWindow.MJP("CaptureSaveAs の設定", "CaptureSaveAs Settings")
        gbFileName.Text = MainWindow.MJP("ファイル名", "File Name")
        rbSimple.Text = MainWindow.MJP("簡易指定", "Simple")
        lblFileName.Text = MainWindow.MJP("ベース名:", "Base name:")
        chkAddDateTime.Text = MainWindow.MJP("日時を付ける", "Add date and time")
        chkAddNumber.Text = MainWindow.MJP("連番を付ける", "Add a number")
        rbShosai.Text = MainWindow.MJP("詳細指定", "Detailed")
        lblFileName2.Text = MainWindow.MJP("パターン:", "Pattern:")
        lblNextNumber.Text = MainWindow.MJP("次の番号:", "Next number:")
        chkSaveNextNumber.Text = MainWindow.MJP("次回に引き継ぐ", "Keep for next start")
        gbFormat.Text = MainWindow.MJP("保存形式", "Format")
        lblJpegQuality.Text = MainWindow.MJP("JPEG品質:", "JPEG quality:")
        gbImage.Text = MainWindow.MJP("画像処理", "Image")
        chkGrayScale.Text = MainWindow.MJP("グレースケールにする", "Gray scale")
        lblRotateFlip.Text = MainWindow.MJP("回転・反転:", "Rotate/flip:")
        lblZoom.Text = MainWindow.MJP("拡大縮小:", "Zoom:")
        lblInterpolationMode.Text = MainWindow.MJP("補間方法:", "Interpolation:")
        gbDrawDT.Text = MainWindow.MJP("日時の書き込み", "Date and Time Stamp")
        chkDrawDT.Text = MainWindow.MJP("画像に日時を書き込む", "Write the date and time on the image")
        lblDTFormat.Text = MainWindow.MJP("書式:", "Format:")
        lblPlace.Text = MainWindow.MJP("位置:", "Place:")
        btnFont.Text = MainWindow.MJP("フォント...", "Font...")
        btnFontColor.Text = MainWindow.MJP("文字色...", "Color...")
        chkBackFill.Text = MainWindow.MJP("背景を塗る", "Fill back")
        btnBGColor.Text = MainWindow.MJP("背景色...", "Back...")
        gbOther.Text = MainWindow.MJP("その他", "Others")
        chkSingle.Text = MainWindow.MJP("取り込んだ画像を同じウィンドウに表示する", "Show each capture in the same window")
        chkSkipDlg.Text = MainWindow.MJP("確認せずにすぐ保存する", "Save at once without asking")
        chkHideDlg.Text = MainWindow.MJP("すぐ保存したらウィンドウを閉じる", "Then close the window")
        chkSound.Text = MainWindow.MJP("取り込み時に音を鳴らす", "Beep on capture")
        chkDoText.Text = MainWindow.MJP("テキストを含むデータも取り込む", "Also capture data that holds text")
        chkNoShow.Text = MainWindow.MJP("起動時のメッセージを表示しない", "Do not show the start message")
        lblDelay.Text = MainWindow.MJP("取り込みの遅延:", "Capture delay:")
        gbHotkey.Text = MainWindow.MJP("一時停止のホットキー", "Pause Hotkey")
        btnCancel.Text = MainWindow.MJP("キャンセル", "Cancel")

        If MainWindow.bolShosai Then rbShosai.Checked = True Else rbSimple.Checked = True
        txtFileName.Text = MainWindow.strFileName
        chkAddDateTime.Checked = MainWindow.bAddDateTime
        chkAddNumber.Checked = MainWindow.bAddNumber
        txtFileName2.Text = MainWindow.strFileName2
        nudNextNumber.Value = MainWindow.intNumber
        chkSaveNextNumber.Checked = MainWindow.bolSaveNextNumber
        rbJpeg.Checked = MainWindow.intFormat = MainWindow.cJpeg
        rbPng.Checked = MainWindow.intFormat = MainWindow.cPng
        rbBmp.Checked = MainWindow.intFormat = MainWindow.cBmp
        nudJpegQuality.Value = MainWindow.intJpegQuality
        chkGrayScale.Checked = MainWindow.bolGrayScale
        SetItems(cmbRotateFlip, "なし,右90°回転,180°回転,左90°回転,左右反転,右90°回転して左右反転,上下反転,左90°回転して左右反転", "None,Rotate 90° right,Rotate 180°,Rotate 90° left,Flip horizontally,Rotate 90° right and flip,Flip vertically,Rotate 90° left and flip", MainWindow.intRotateFlip)
        SetItems(cmbZoomKind, "しない,倍率(%),サイズ(px)", "None,Percent,Pixels", MainWindow.intZoomKind)
        nudZoomWidth.Value = MainWindow.intZoomWidth
        nudZoomHeight.Value = MainWindow.intZoomHeight
        SetItems(cmbInterpolationMode, "既定,低品質,高品質,バイリニア,バイキュービック,ニアレストネイバー,高品質バイリニア,高品質バイキュービック", "Default,Low,High,Bilinear,Bicubic,Nearest neighbor,High quality bilinear,High quality bicubic", MainWindow.intInterpolationMode)
        chkDrawDT.Checked = MainWindow.bolDrawDT_DateTime
        txtDTFormat.Text = MainWindow.strDrawDT_Format
        SetItems(cmbPlace, "左上,上,右上,左,中央,右,左下,下,右下", "Top left,Top,Top right,Left,Center,Right,Bottom left,Bottom,Bottom right", MainWindow.intDrawDT_Place)
        fntDT = CaptureWindow.DrawDTFont()
        ShowFont()
        lblFontColor.BackColor = Color.FromArgb(MainWindow.intDrawDT_FontColor)
        chkBackFill.Checked = MainWindow.bolDrawDT_BackFillColor
        lblBGColor.BackColor = Color.FromArgb(MainWindow.intDrawDT_BGColor)
        chkSingle.Checked = MainWindow.bolSingle
        chkSkipDlg.Checked = MainWindow.bolSkipDlg
        chkHideDlg.Checked = MainWindow.bolHideDlg
        chkSound.Checked = MainWindow.bolSound
        chkDoText.Checked = MainWindow.bolDoText
        chkNoShow.Checked = MainWindow.boolNoShow
        ' Load does not check Delay; WndProc takes a value outside 1 to 5 as none.
        SetItems(cmbDelay, "なし,0.1秒,0.2秒,0.5秒,0.7秒,1秒", "None,0.1 s,0.2 s,0.5 s,0.7 s,1 s", MainWindow.intDelay)
        chkShift.Checked = MainWindow.bolHotkeyPSShift
        chkCtrl.Checked = MainWindow.bolHotkeyPSCtrl
        chkAlt.Checked = MainWindow.bolHotkeyPSAlt
        cmbKey.Items.AddRange(SelKeyIndex.KeyNames)
        cmbKey.SelectedIndex = SelKeyIndex.IndexOf(MainWindow.intHotkeyPSKeycd)
    End Sub

    Private Sub SetItems(ByVal cmb As ComboBox, ByVal jstr As String, ByVal estr As String, ByVal index As Integer)
        cmb.Items.AddRange(MainWindow.MJP(jstr, estr).Split(","c))
        cmb.SelectedIndex = If(index < 0 OrElse cmb.Items.Count <= index, 0, index)
    End Sub

    Private Sub ShowFont()
        lblFont.Text = fntDT.Name & ", " & fntDT.Size & "pt"
        lblFont.Font = New Font(fntDT.Name, 9, fntDT.Style)
    End Sub

    Private Sub btnFont_Click(sender As Object, e As EventArgs) Handles btnFont.Click
        FontDialog1.Font = fntDT
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            fntDT = FontDialog1.Font
            ShowFont()
        End If
    End Sub

    Private Sub btnColor_Click(sender As Object, e As EventArgs) Handles btnFontColor.Click, btnBGColor.Click
        Dim lbl As Label = If(sender Is btnFontColor, lblFontColor, lblBGColor)
        ColorDialog1.Color = lbl.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then lbl.BackColor = ColorDialog1.Color
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Load takes an empty base name for a first start, so it is refused in both modes.
        If txtFileName.Text = "" OrElse (rbShosai.Checked AndAlso txtFileName2.Text = "") Then
            MessageBox.Show(MainWindow.MJP("ファイル名を入力してください。", "Enter a file name."), Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim intFormat As Integer = If(rbPng.Checked, MainWindow.cPng, If(rbBmp.Checked, MainWindow.cBmp, MainWindow.cJpeg))
        Dim intKeycd As Integer = SelKeyIndex.KeyCodes(cmbKey.SelectedIndex)
        ' Everything is written before any field is set, so a failed write leaves the program's
        ' settings as they were and the dialog open.
        Try
            Dim Config As New HybridConfig
            If MainWindow.bUseIni Then
                Call Config.OpenIniFile(MainWindow.strIniName, MainWindow.strIniSection)
            Else
                Call Config.OpenRegKey(Registry.CurrentUser.CreateSubKey(MainWindow.strRegName))
            End If
            With Config
                .SetBolValue("Shosai", rbShosai.Checked)
                .SetStrValue("FileNameBase", txtFileName.Text)
                .SetStrValue("FileNameFormat", txtFileName2.Text)
                .SetBolValue("AddDateTime", chkAddDateTime.Checked)
                .SetBolValue("AddNumber", chkAddNumber.Checked)
                .SetIntValue("SaveFormat", intFormat)
                .SetBolValue("Single", chkSingle.Checked)
                .SetBolValue("SkipDlg", chkSkipDlg.Checked)
                .SetBolValue("HideDlg", chkHideDlg.Checked)
                .SetBolValue("Sound", chkSound.Checked)
                .SetBolValue("DoText", chkDoText.Checked)
                .SetBolValue("SaveNextNumber", chkSaveNextNumber.Checked)
                .SetIntValue("NextNumber", CInt(nudNextNumber.Value))
                .SetBolValue("GrayScale", chkGrayScale.Checked)
                .SetIntValue("RotateFlip", cmbRotateFlip.SelectedIndex)
                .SetIntValue("ZoomKind", cmbZoomKind.SelectedIndex)
                .SetIntValue("ZoomWidth", CInt(nudZoomWidth.Value))
                .SetIntValue("ZoomHeight", CInt(nudZoomHeight.Value))
                .SetIntValue("InterpolationMode", cmbInterpolationMode.SelectedIndex)
                .SetIntValue("JpegQuality", CInt(nudJpegQuality.Value))
                .SetIntValue("Delay", cmbDelay.SelectedIndex)
                .SetBolValue("bolDrawDT_DateTime", chkDrawDT.Checked)
                .SetIntValue("intDrawDT_Place", cmbPlace.SelectedIndex)
                .SetStrValue("strDrawDT_Format", txtDTFormat.Text)
                .SetStrValue("strDrawDT_FontName", fntDT.Name)
                .SetIntValue("intDrawDT_FontSize", CInt(fntDT.Size))
                .SetBolValue("bolDrawDT_FontBold", fntDT.Bold)
                .SetBolValue("bolDrawDT_FontItalic", fntDT.Italic)
                .SetBolValue("bolDrawDT_FontUnderline", fntDT.Underline)
                .SetBolValue("bolDrawDT_FontStrikeout", fntDT.Strikeout)
                .SetIntValue("intDrawDT_FontColor", lblFontColor.BackColor.ToArgb)
                .SetBolValue("bolDrawDT_BackFillColor", chkBackFill.Checked)
                .SetIntValue("intDrawDT_BGColor", lblBGColor.BackColor.ToArgb)
                .SetBolValue("boolNoShow", chkNoShow.Checked)
                .SetBolValue("bolHotkeyPSShift", chkShift.Checked)
                .SetBolValue("bolHotkeyPSCtrl", chkCtrl.Checked)
                .SetBolValue("bolHotkeyPSAlt", chkAlt.Checked)
                .SetIntValue("intHotkeyPSKeycd", intKeycd)
                .Close()
            End With
        Catch ex As System.Exception
            If MainWindow.bUseIni Then
                ErrorDialog.ShowMessage(MainWindow.MJP("iniファイルへ設定値を書込めません。", "Cannot write to the ini file."), ex.ToString, MainWindow.MJP("設定", MainWindow.strIniSection))
            Else
                ErrorDialog.ShowMessage(MainWindow.MJP("レジストリへ設定値を書込めません。", "Cannot write to the registry."), ex.ToString, MainWindow.MJP("設定", MainWindow.strIniSection))
            End If
            Exit Sub
        End Try

        MainWindow.bolShosai = rbShosai.Checked
        MainWindow.strFileName = txtFileName.Text
        MainWindow.strFileName2 = txtFileName2.Text
        MainWindow.bAddDateTime = chkAddDateTime.Checked
        MainWindow.bAddNumber = chkAddNumber.Checked
        MainWindow.intFormat = intFormat
        MainWindow.bolSingle = chkSingle.Checked
        MainWindow.bolSkipDlg = chkSkipDlg.Checked
        MainWindow.bolHideDlg = chkHideDlg.Checked
        MainWindow.bolSound = chkSound.Checked
        MainWindow.bolDoText = chkDoText.Checked
        MainWindow.bolSaveNextNumber = chkSaveNextNumber.Checked
        MainWindow.intNumber = CInt(nudNextNumber.Value)
        MainWindow.bolGrayScale = chkGrayScale.Checked
        MainWindow.intRotateFlip = cmbRotateFlip.SelectedIndex
        MainWindow.intZoomKind = cmbZoomKind.SelectedIndex
        MainWindow.intZoomWidth = CInt(nudZoomWidth.Value)
        MainWindow.intZoomHeight = CInt(nudZoomHeight.Value)
        MainWindow.intInterpolationMode = cmbInterpolationMode.SelectedIndex
        MainWindow.intJpegQuality = CInt(nudJpegQuality.Value)
        MainWindow.intDelay = cmbDelay.SelectedIndex
        MainWindow.bolDrawDT_DateTime = chkDrawDT.Checked
        MainWindow.intDrawDT_Place = cmbPlace.SelectedIndex
        MainWindow.strDrawDT_Format = txtDTFormat.Text
        MainWindow.strDrawDT_FontName = fntDT.Name
        MainWindow.intDrawDT_FontSize = CInt(fntDT.Size)
        MainWindow.bolDrawDT_FontBold = fntDT.Bold
        MainWindow.bolDrawDT_FontItalic = fntDT.Italic
        MainWindow.bolDrawDT_FontUnderline = fntDT.Underline
        MainWindow.bolDrawDT_FontStrikeout = fntDT.Strikeout
        MainWindow.intDrawDT_FontColor = lblFontColor.BackColor.ToArgb
        MainWindow.bolDrawDT_BackFillColor = chkBackFill.Checked
        MainWindow.intDrawDT_BGColor = lblBGColor.BackColor.ToArgb
        MainWindow.boolNoShow = chkNoShow.Checked

        ' The new hotkey takes the old one's place, with the id and modifiers that Load uses.
        If MainWindow.intHotkeyPSKeycd <> 0 Then
            SelKeyIndex.UnregisterHotKey(MainWindow.Handle, MainWindow.WM_APP)
        End If
        MainWindow.bolHotkeyPSShift = chkShift.Checked
        MainWindow.bolHotkeyPSCtrl = chkCtrl.Checked
        MainWindow.bolHotkeyPSAlt = chkAlt.Checked
        MainWindow.intHotkeyPSKeycd = intKeycd
        If intKeycd <> 0 Then
            Dim keymod As Integer = 0
            If chkShift.Checked Then keymod = keymod + 4
            If chkCtrl.Checked Then keymod = keymod + 2
            If chkAlt.Checked Then keymod = keymod + 1
            If 0 = SelKeyIndex.RegisterHotKey(MainWindow.Handle, MainWindow.WM_APP, keymod, intKeycd) Then
                MessageBox.Show(MainWindow.MJP("ホットキーを登録できませんでした。", "Cannot Register a Hotkey."), MainWindow.MJP("ホットキーの登録", "Hotkey"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If

        MainWindow.bFirstBoot = False
        DialogResult = DialogResult.OK
    End Sub
End Class
