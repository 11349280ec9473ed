''' <summary>
''' On load, switches to the Yu Gothic UI font when MainWindow.modeJP is set on Windows 10 or later,
''' and pre-renders the system warning icon into a bitmap shown by pbWarningIcon.
''' </summary>
Public Class DblBoot

    Private Sub DblBoot_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        If MainWindow.modeJP AndAlso Environment.OSVersion.Version.Major >= 10 Then
            Me.Font = New Font("Yu Gothic UI", 9)
        End If
        'システムアイコンをあらかじめ描画しておく
        Dim bmpSys As New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Dim g As Graphics = Graphics.FromImage(bmpSys)
        g.DrawIcon(SystemIcons.Warning, 0, 0)
        g.Dispose()
        pbWarningIcon.Image = bmpSys

    End Sub
End Class
