<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutDialog))
        Me.lblSoftwareNameVer = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lblWebSiteTitle = New System.Windows.Forms.Label()
        Me.lblLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblLink1 = New System.Windows.Forms.LinkLabel()
        Me.lblLink2 = New System.Windows.Forms.LinkLabel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSoftwareNameVer
        '
        resources.ApplyResources(Me.lblSoftwareNameVer, "lblSoftwareNameVer")
        Me.lblSoftwareNameVer.Name = "lblSoftwareNameVer"
        '
        'lblCopyright
        '
        resources.ApplyResources(Me.lblCopyright, "lblCopyright")
        Me.lblCopyright.Name = "lblCopyright"
        '
        'lblWebSiteTitle
        '
        resources.ApplyResources(Me.lblWebSiteTitle, "lblWebSiteTitle")
        Me.lblWebSiteTitle.Name = "lblWebSiteTitle"
        '
        'lblLinkLabel
        '
        resources.ApplyResources(Me.lblLinkLabel, "lblLinkLabel")
        Me.lblLinkLabel.Name = "lblLinkLabel"
        Me.lblLinkLabel.TabStop = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.CaptureSaveAs.My.Resources.Resources.CaptureSaveAs
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'lblLink1
        '
        resources.ApplyResources(Me.lblLink1, "lblLink1")
        Me.lblLink1.Name = "lblLink1"
        Me.lblLink1.TabStop = True
        '
        'lblLink2
        '
        resources.ApplyResources(Me.lblLink2, "lblLink2")
        Me.lblLink2.Name = "lblLink2"
        Me.lblLink2.TabStop = True
        '
        'AboutDialog
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnOK
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblLink2)
        Me.Controls.Add(Me.lblLink1)
        Me.Controls.Add(Me.lblLinkLabel)
        Me.Controls.Add(Me.lblWebSiteTitle)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblSoftwareNameVer)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutDialog"
        Me.ShowIcon = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblSoftwareNameVer As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblWebSiteTitle As System.Windows.Forms.Label
    Friend WithEvents lblLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblLink1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLink2 As System.Windows.Forms.LinkLabel
End Class
