Imports System.Reflection

Public Class AboutDialog

    Private Sub AboutDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The font changes only in Japanese mode and only when the OS major version is 10 or
        ' higher; otherwise the designer font stays.
        If MainWindow.modeJP AndAlso Environment.OSVersion.Version.Major >= 10 Then
            Me.Font = New Font("Yu Gothic UI", 9)
        End If
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location)
        Dim strBetaVer As String = MainWindow.strBetaVer
        ' The suffix is rewritten before it is appended below, so English mode shows no Greek
        ' letters.
        If Not MainWindow.modeJP Then
            strBetaVer = strBetaVer.Replace("β", "beta")
            strBetaVer = strBetaVer.Replace("α", "alpha")
        End If
        Dim asmt As System.Reflection.AssemblyTitleAttribute =
            CType(Attribute.GetCustomAttribute(
                Assembly.GetExecutingAssembly, GetType(AssemblyTitleAttribute)),
                  AssemblyTitleAttribute)
        ' Minor and build parts are joined with no separator: major 1, minor 2, build 3 and suffix
        ' "β1" in English mode give "version 1.23beta1".
        lblSoftwareNameVer.Text = asmt.Title & " version " & fvi.FileMajorPart & "." & fvi.FileMinorPart & fvi.FileBuildPart & strBetaVer
        Dim asmc As System.Reflection.AssemblyCopyrightAttribute =
            CType(Attribute.GetCustomAttribute(
                Assembly.GetExecutingAssembly, GetType(AssemblyCopyrightAttribute)),
                  AssemblyCopyrightAttribute)
        lblCopyright.Text = asmc.Copyright
        If Not MainWindow.modeJP Then lblCopyright.Text = lblCopyright.Text.Replace("山田花子", "H.Yamada")
        lblLinkLabel.Text = "https://www.maker.example/"
    End Sub

    Private Sub lblLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblLinkLabel.LinkClicked
        Try
            ' Opens whatever text the label holds, which the load handler set; LinkVisited is set
            ' only if the start did not throw.
            Process.Start(lblLinkLabel.Text)
            lblLinkLabel.LinkVisited = True
        Catch ex As Exception
            ErrorDialog.ShowMessage(MainWindow.MJP("URLを開けません。", "Cannot open the URL."), ex.ToString, Me.Text)
        End Try
    End Sub

    Private Sub lblLink1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblLink1.LinkClicked
        Try
            Process.Start("https://www.maker.example/ifa.php?CASAVEAS")
            lblLink1.LinkVisited = True
        Catch ex As Exception
            ErrorDialog.ShowMessage(MainWindow.MJP("URLを開けません。", "Cannot open the URL."), ex.ToString, Me.Text)
        End Try
    End Sub

    Private Sub lblLink2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblLink2.LinkClicked
        Try
            Process.Start("https://www.maker.example/kifu.html")
            lblLink2.LinkVisited = True
        Catch ex As Exception
            ErrorDialog.ShowMessage(MainWindow.MJP("URLを開けません。", "Cannot open the URL."), ex.ToString, Me.Text)
        End Try
    End Sub
End Class
