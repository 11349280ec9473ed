<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.gbFileName = New System.Windows.Forms.GroupBox()
        Me.gbFormat = New System.Windows.Forms.GroupBox()
        Me.gbImage = New System.Windows.Forms.GroupBox()
        Me.gbDrawDT = New System.Windows.Forms.GroupBox()
        Me.gbOther = New System.Windows.Forms.GroupBox()
        Me.gbHotkey = New System.Windows.Forms.GroupBox()
        Me.rbSimple = New System.Windows.Forms.RadioButton()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.chkAddDateTime = New System.Windows.Forms.CheckBox()
        Me.chkAddNumber = New System.Windows.Forms.CheckBox()
        Me.rbShosai = New System.Windows.Forms.RadioButton()
        Me.lblFileName2 = New System.Windows.Forms.Label()
        Me.txtFileName2 = New System.Windows.Forms.TextBox()
        Me.lblNextNumber = New System.Windows.Forms.Label()
        Me.nudNextNumber = New System.Windows.Forms.NumericUpDown()
        Me.chkSaveNextNumber = New System.Windows.Forms.CheckBox()
        Me.rbJpeg = New System.Windows.Forms.RadioButton()
        Me.rbPng = New System.Windows.Forms.RadioButton()
        Me.rbBmp = New System.Windows.Forms.RadioButton()
        Me.lblJpegQuality = New System.Windows.Forms.Label()
        Me.nudJpegQuality = New System.Windows.Forms.NumericUpDown()
        Me.chkGrayScale = New System.Windows.Forms.CheckBox()
        Me.lblRotateFlip = New System.Windows.Forms.Label()
        Me.cmbRotateFlip = New System.Windows.Forms.ComboBox()
        Me.lblZoom = New System.Windows.Forms.Label()
        Me.cmbZoomKind = New System.Windows.Forms.ComboBox()
        Me.nudZoomWidth = New System.Windows.Forms.NumericUpDown()
        Me.lblZoomX = New System.Windows.Forms.Label()
        Me.nudZoomHeight = New System.Windows.Forms.NumericUpDown()
        Me.lblInterpolationMode = New System.Windows.Forms.Label()
        Me.cmbInterpolationMode = New System.Windows.Forms.ComboBox()
        Me.chkDrawDT = New System.Windows.Forms.CheckBox()
        Me.lblDTFormat = New System.Windows.Forms.Label()
        Me.txtDTFormat = New System.Windows.Forms.TextBox()
        Me.lblPlace = New System.Windows.Forms.Label()
        Me.cmbPlace = New System.Windows.Forms.ComboBox()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.lblFont = New System.Windows.Forms.Label()
        Me.btnFontColor = New System.Windows.Forms.Button()
        Me.lblFontColor = New System.Windows.Forms.Label()
        Me.chkBackFill = New System.Windows.Forms.CheckBox()
        Me.btnBGColor = New System.Windows.Forms.Button()
        Me.lblBGColor = New System.Windows.Forms.Label()
        Me.chkSingle = New System.Windows.Forms.CheckBox()
        Me.chkSkipDlg = New System.Windows.Forms.CheckBox()
        Me.chkHideDlg = New System.Windows.Forms.CheckBox()
        Me.chkSound = New System.Windows.Forms.CheckBox()
        Me.chkDoText = New System.Windows.Forms.CheckBox()
        Me.chkNoShow = New System.Windows.Forms.CheckBox()
        Me.lblDelay = New System.Windows.Forms.Label()
        Me.cmbDelay = New System.Windows.Forms.ComboBox()
        Me.chkCtrl = New System.Windows.Forms.CheckBox()
        Me.chkShift = New System.Windows.Forms.CheckBox()
        Me.chkAlt = New System.Windows.Forms.CheckBox()
        Me.cmbKey = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.SuspendLayout()
        '
        'gbFileName
        '
        Me.gbFileName.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbSimple, Me.lblFileName, Me.txtFileName, Me.chkAddDateTime, Me.chkAddNumber, Me.rbShosai, Me.lblFileName2, Me.txtFileName2, Me.lblNextNumber, Me.nudNextNumber, Me.chkSaveNextNumber})
        Me.gbFileName.Location = New System.Drawing.Point(12, 12)
        Me.gbFileName.Size = New System.Drawing.Size(360, 180)
        '
        'gbFormat
        '
        Me.gbFormat.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbJpeg, Me.rbPng, Me.rbBmp, Me.lblJpegQuality, Me.nudJpegQuality})
        Me.gbFormat.Location = New System.Drawing.Point(12, 200)
        Me.gbFormat.Size = New System.Drawing.Size(360, 52)
        '
        'gbImage
        '
        Me.gbImage.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkGrayScale, Me.lblRotateFlip, Me.cmbRotateFlip, Me.lblZoom, Me.cmbZoomKind, Me.nudZoomWidth, Me.lblZoomX, Me.nudZoomHeight, Me.lblInterpolationMode, Me.cmbInterpolationMode})
        Me.gbImage.Location = New System.Drawing.Point(12, 260)
        Me.gbImage.Size = New System.Drawing.Size(360, 134)
        '
        'gbDrawDT
        '
        Me.gbDrawDT.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkDrawDT, Me.lblDTFormat, Me.txtDTFormat, Me.lblPlace, Me.cmbPlace, Me.btnFont, Me.lblFont, Me.btnFontColor, Me.lblFontColor, Me.chkBackFill, Me.btnBGColor, Me.lblBGColor})
        Me.gbDrawDT.Location = New System.Drawing.Point(384, 12)
        Me.gbDrawDT.Size = New System.Drawing.Size(344, 162)
        '
        'gbOther
        '
        Me.gbOther.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkSingle, Me.chkSkipDlg, Me.chkHideDlg, Me.chkSound, Me.chkDoText, Me.chkNoShow, Me.lblDelay, Me.cmbDelay})
        Me.gbOther.Location = New System.Drawing.Point(384, 180)
        Me.gbOther.Size = New System.Drawing.Size(344, 184)
        '
        'gbHotkey
        '
        Me.gbHotkey.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkCtrl, Me.chkShift, Me.chkAlt, Me.cmbKey})
        Me.gbHotkey.Location = New System.Drawing.Point(384, 372)
        Me.gbHotkey.Size = New System.Drawing.Size(344, 52)
        '
        'rbSimple
        '
        Me.rbSimple.AutoSize = True
        Me.rbSimple.Location = New System.Drawing.Point(10, 20)
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(28, 47)
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(110, 44)
        Me.txtFileName.Size = New System.Drawing.Size(238, 19)
        '
        'chkAddDateTime
        '
        Me.chkAddDateTime.AutoSize = True
        Me.chkAddDateTime.Location = New System.Drawing.Point(28, 70)
        '
        'chkAddNumber
        '
        Me.chkAddNumber.AutoSize = True
        Me.chkAddNumber.Location = New System.Drawing.Point(180, 70)
        '
        'rbShosai
        '
        Me.rbShosai.AutoSize = True
        Me.rbShosai.Location = New System.Drawing.Point(10, 96)
        '
        'lblFileName2
        '
        Me.lblFileName2.AutoSize = True
        Me.lblFileName2.Location = New System.Drawing.Point(28, 123)
        '
        'txtFileName2
        '
        Me.txtFileName2.Location = New System.Drawing.Point(110, 120)
        Me.txtFileName2.Size = New System.Drawing.Size(238, 19)
        '
        'lblNextNumber
        '
        Me.lblNextNumber.AutoSize = True
        Me.lblNextNumber.Location = New System.Drawing.Point(10, 153)
        '
        'nudNextNumber
        '
        Me.nudNextNumber.Location = New System.Drawing.Point(110, 150)
        Me.nudNextNumber.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.nudNextNumber.Size = New System.Drawing.Size(90, 19)
        '
        'chkSaveNextNumber
        '
        Me.chkSaveNextNumber.AutoSize = True
        Me.chkSaveNextNumber.Location = New System.Drawing.Point(212, 151)
        '
        'rbJpeg
        '
        Me.rbJpeg.Location = New System.Drawing.Point(10, 22)
        Me.rbJpeg.Size = New System.Drawing.Size(60, 17)
        Me.rbJpeg.Text = "JPEG"
        '
        'rbPng
        '
        Me.rbPng.Location = New System.Drawing.Point(74, 22)
        Me.rbPng.Size = New System.Drawing.Size(60, 17)
        Me.rbPng.Text = "PNG"
        '
        'rbBmp
        '
        Me.rbBmp.Location = New System.Drawing.Point(138, 22)
        Me.rbBmp.Size = New System.Drawing.Size(60, 17)
        Me.rbBmp.Text = "BMP"
        '
        'lblJpegQuality
        '
        Me.lblJpegQuality.AutoSize = True
        Me.lblJpegQuality.Location = New System.Drawing.Point(206, 24)
        '
        'nudJpegQuality
        '
        Me.nudJpegQuality.Location = New System.Drawing.Point(290, 21)
        Me.nudJpegQuality.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudJpegQuality.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudJpegQuality.Size = New System.Drawing.Size(58, 19)
        '
        'chkGrayScale
        '
        Me.chkGrayScale.AutoSize = True
        Me.chkGrayScale.Location = New System.Drawing.Point(10, 20)
        '
        'lblRotateFlip
        '
        Me.lblRotateFlip.AutoSize = True
        Me.lblRotateFlip.Location = New System.Drawing.Point(10, 49)
        '
        'cmbRotateFlip
        '
        Me.cmbRotateFlip.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRotateFlip.Location = New System.Drawing.Point(110, 46)
        Me.cmbRotateFlip.Size = New System.Drawing.Size(238, 20)
        '
        'lblZoom
        '
        Me.lblZoom.AutoSize = True
        Me.lblZoom.Location = New System.Drawing.Point(10, 77)
        '
        'cmbZoomKind
        '
        Me.cmbZoomKind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZoomKind.Location = New System.Drawing.Point(110, 74)
        Me.cmbZoomKind.Size = New System.Drawing.Size(100, 20)
        '
        'nudZoomWidth
        '
        Me.nudZoomWidth.Location = New System.Drawing.Point(216, 74)
        Me.nudZoomWidth.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudZoomWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudZoomWidth.Size = New System.Drawing.Size(58, 19)
        '
        'lblZoomX
        '
        Me.lblZoomX.AutoSize = True
        Me.lblZoomX.Location = New System.Drawing.Point(277, 77)
        Me.lblZoomX.Text = "×"
        '
        'nudZoomHeight
        '
        Me.nudZoomHeight.Location = New System.Drawing.Point(292, 74)
        Me.nudZoomHeight.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudZoomHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudZoomHeight.Size = New System.Drawing.Size(58, 19)
        '
        'lblInterpolationMode
        '
        Me.lblInterpolationMode.AutoSize = True
        Me.lblInterpolationMode.Location = New System.Drawing.Point(10, 105)
        '
        'cmbInterpolationMode
        '
        Me.cmbInterpolationMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInterpolationMode.Location = New System.Drawing.Point(110, 102)
        Me.cmbInterpolationMode.Size = New System.Drawing.Size(238, 20)
        '
        'chkDrawDT
        '
        Me.chkDrawDT.AutoSize = True
        Me.chkDrawDT.Location = New System.Drawing.Point(10, 20)
        '
        'lblDTFormat
        '
        Me.lblDTFormat.AutoSize = True
        Me.lblDTFormat.Location = New System.Drawing.Point(10, 49)
        '
        'txtDTFormat
        '
        Me.txtDTFormat.Location = New System.Drawing.Point(90, 46)
        Me.txtDTFormat.Size = New System.Drawing.Size(244, 19)
        '
        'lblPlace
        '
        Me.lblPlace.AutoSize = True
        Me.lblPlace.Location = New System.Drawing.Point(10, 77)
        '
        'cmbPlace
        '
        Me.cmbPlace.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPlace.Location = New System.Drawing.Point(90, 74)
        Me.cmbPlace.Size = New System.Drawing.Size(120, 20)
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(10, 102)
        Me.btnFont.Size = New System.Drawing.Size(75, 23)
        '
        'lblFont
        '
        Me.lblFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFont.Location = New System.Drawing.Point(90, 102)
        Me.lblFont.Size = New System.Drawing.Size(244, 23)
        '
        'btnFontColor
        '
        Me.btnFontColor.Location = New System.Drawing.Point(10, 130)
        Me.btnFontColor.Size = New System.Drawing.Size(75, 23)
        '
        'lblFontColor
        '
        Me.lblFontColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFontColor.Location = New System.Drawing.Point(90, 132)
        Me.lblFontColor.Size = New System.Drawing.Size(24, 19)
        '
        'chkBackFill
        '
        Me.chkBackFill.AutoSize = True
        Me.chkBackFill.Location = New System.Drawing.Point(126, 133)
        '
        'btnBGColor
        '
        Me.btnBGColor.Location = New System.Drawing.Point(230, 130)
        Me.btnBGColor.Size = New System.Drawing.Size(75, 23)
        '
        'lblBGColor
        '
        Me.lblBGColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBGColor.Location = New System.Drawing.Point(310, 132)
        Me.lblBGColor.Size = New System.Drawing.Size(24, 19)
        '
        'chkSingle
        '
        Me.chkSingle.AutoSize = True
        Me.chkSingle.Location = New System.Drawing.Point(10, 20)
        '
        'chkSkipDlg
        '
        Me.chkSkipDlg.AutoSize = True
        Me.chkSkipDlg.Location = New System.Drawing.Point(10, 42)
        '
        'chkHideDlg
        '
        Me.chkHideDlg.AutoSize = True
        Me.chkHideDlg.Location = New System.Drawing.Point(26, 64)
        '
        'chkSound
        '
        Me.chkSound.AutoSize = True
        Me.chkSound.Location = New System.Drawing.Point(10, 86)
        '
        'chkDoText
        '
        Me.chkDoText.AutoSize = True
        Me.chkDoText.Location = New System.Drawing.Point(10, 108)
        '
        'chkNoShow
        '
        Me.chkNoShow.AutoSize = True
        Me.chkNoShow.Location = New System.Drawing.Point(10, 130)
        '
        'lblDelay
        '
        Me.lblDelay.AutoSize = True
        Me.lblDelay.Location = New System.Drawing.Point(10, 157)
        '
        'cmbDelay
        '
        Me.cmbDelay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDelay.Location = New System.Drawing.Point(130, 154)
        Me.cmbDelay.Size = New System.Drawing.Size(100, 20)
        '
        'chkCtrl
        '
        Me.chkCtrl.AutoSize = True
        Me.chkCtrl.Location = New System.Drawing.Point(10, 22)
        Me.chkCtrl.Text = "Ctrl"
        '
        'chkShift
        '
        Me.chkShift.AutoSize = True
        Me.chkShift.Location = New System.Drawing.Point(70, 22)
        Me.chkShift.Text = "Shift"
        '
        'chkAlt
        '
        Me.chkAlt.AutoSize = True
        Me.chkAlt.Location = New System.Drawing.Point(135, 22)
        Me.chkAlt.Text = "Alt"
        '
        'cmbKey
        '
        Me.cmbKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKey.Location = New System.Drawing.Point(190, 20)
        Me.cmbKey.Size = New System.Drawing.Size(90, 20)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(572, 432)
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(653, 432)
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        '
        'FontDialog1
        '
        Me.FontDialog1.MaxSize = 72
        Me.FontDialog1.MinSize = 6
        '
        'Form1
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(740, 467)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.gbFileName, Me.gbFormat, Me.gbImage, Me.gbDrawDT, Me.gbOther, Me.gbHotkey, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbFileName As System.Windows.Forms.GroupBox
    Friend WithEvents gbFormat As System.Windows.Forms.GroupBox
    Friend WithEvents gbImage As System.Windows.Forms.GroupBox
    Friend WithEvents gbDrawDT As System.Windows.Forms.GroupBox
    Friend WithEvents gbOther As System.Windows.Forms.GroupBox
    Friend WithEvents gbHotkey As System.Windows.Forms.GroupBox
    Friend WithEvents rbSimple As System.Windows.Forms.RadioButton
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents chkAddDateTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkAddNumber As System.Windows.Forms.CheckBox
    Friend WithEvents rbShosai As System.Windows.Forms.RadioButton
    Friend WithEvents lblFileName2 As System.Windows.Forms.Label
    Friend WithEvents txtFileName2 As System.Windows.Forms.TextBox
    Friend WithEvents lblNextNumber As System.Windows.Forms.Label
    Friend WithEvents nudNextNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkSaveNextNumber As System.Windows.Forms.CheckBox
    Friend WithEvents rbJpeg As System.Windows.Forms.RadioButton
    Friend WithEvents rbPng As System.Windows.Forms.RadioButton
    Friend WithEvents rbBmp As System.Windows.Forms.RadioButton
    Friend WithEvents lblJpegQuality As System.Windows.Forms.Label
    Friend WithEvents nudJpegQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkGrayScale As System.Windows.Forms.CheckBox
    Friend WithEvents lblRotateFlip As System.Windows.Forms.Label
    Friend WithEvents cmbRotateFlip As System.Windows.Forms.ComboBox
    Friend WithEvents lblZoom As System.Windows.Forms.Label
    Friend WithEvents cmbZoomKind As System.Windows.Forms.ComboBox
    Friend WithEvents nudZoomWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblZoomX As System.Windows.Forms.Label
    Friend WithEvents nudZoomHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblInterpolationMode As System.Windows.Forms.Label
    Friend WithEvents cmbInterpolationMode As System.Windows.Forms.ComboBox
    Friend WithEvents chkDrawDT As System.Windows.Forms.CheckBox
    Friend WithEvents lblDTFormat As System.Windows.Forms.Label
    Friend WithEvents txtDTFormat As System.Windows.Forms.TextBox
    Friend WithEvents lblPlace As System.Windows.Forms.Label
    Friend WithEvents cmbPlace As System.Windows.Forms.ComboBox
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents lblFont As System.Windows.Forms.Label
    Friend WithEvents btnFontColor As System.Windows.Forms.Button
    Friend WithEvents lblFontColor As System.Windows.Forms.Label
    Friend WithEvents chkBackFill As System.Windows.Forms.CheckBox
    Friend WithEvents btnBGColor As System.Windows.Forms.Button
    Friend WithEvents lblBGColor As System.Windows.Forms.Label
    Friend WithEvents chkSingle As System.Windows.Forms.CheckBox
    Friend WithEvents chkSkipDlg As System.Windows.Forms.CheckBox
    Friend WithEvents chkHideDlg As System.Windows.Forms.CheckBox
    Friend WithEvents chkSound As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoText As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoShow As System.Windows.Forms.CheckBox
    Friend WithEvents lblDelay As System.Windows.Forms.Label
    Friend WithEvents cmbDelay As System.Windows.Forms.ComboBox
    Friend WithEvents chkCtrl As System.Windows.Forms.CheckBox
    Friend WithEvents chkShift As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlt As System.Windows.Forms.CheckBox
    Friend WithEvents cmbKey As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
