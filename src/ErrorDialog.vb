''' <summary>
''' Shows a modal error dialog. The shared ShowMessage creates an instance, stores the title,
''' message and detail text in public fields, then shows it. The Load handler copies those fields
''' into the caption and controls, so the fields must be set before ShowDialog runs.
''' </summary>
Public Class ErrorDialog

    Public m_strErrorTitle As String = ""
    Public m_strErrorText As String = ""
    Public m_strErrorInfo As String = ""

    ''' <summary>
    ''' エラーダイアログを表示します。
    ''' </summary>
    ''' <param name="strErrorText">エラーの内容を示す文字列</param>
    ''' <param name="strErrorInfo">エラー発生場所やスタックトレース情報等を示す文字列</param>
    Public Overloads Shared Function ShowMessage(strErrorText As String, strErrorInfo As String, _
                                                 Optional strErrorTitle As String = "エラー") As DialogResult
        ' ダイアログを初期化してタイトルを設定
        Using dlgError As New ErrorDialog()
            dlgError.m_strErrorTitle = strErrorTitle
            dlgError.m_strErrorText = strErrorText
            dlgError.m_strErrorInfo = strErrorInfo

            ' The Using block disposes the form once ShowDialog returns; the result is OK from
            ' btnOK, or Cancel if the window is closed another way.
            Return dlgError.ShowDialog()
        End Using
    End Function

    Private Sub ErrorDialog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' The font only changes in Japanese mode on OS major version 10 or higher; otherwise the
        ' designer font stays.
        If MainWindow.modeJP AndAlso Environment.OSVersion.Version.Major >= 10 Then
            Me.Font = New Font("Yu Gothic UI", 9)
        End If

        'システムアイコンをあらかじめ描画しておく
        Dim bmpSys As New Bitmap(PictureBox1.Width, PictureBox1.Height)
        ' The icon is drawn at the bitmap's origin, and the bitmap is sized to PictureBox1, so any
        ' part of the icon beyond that size is clipped.
        Dim g As Graphics = Graphics.FromImage(bmpSys)
        g.DrawIcon(SystemIcons.Error, 0, 0)
        g.Dispose()
        PictureBox1.Image = bmpSys

        Me.Text = m_strErrorTitle
        lblErrorText.Text = m_strErrorText
        txtErrorInfo.Text = m_strErrorInfo
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
