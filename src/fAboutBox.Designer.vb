<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fAboutBox
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fAboutBox))
        Me.OKButton = New System.Windows.Forms.Button()
        Me.LabelProductName1 = New System.Windows.Forms.Label()
        Me.LabelVersion1 = New System.Windows.Forms.Label()
        Me.LabelCopyright1 = New System.Windows.Forms.Label()
        Me.LabelCompanyName1 = New System.Windows.Forms.Label()
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.LabelProductName = New System.Windows.Forms.Label()
        Me.LabelCopyright = New System.Windows.Forms.Label()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.LabelHomeUrl = New System.Windows.Forms.Label()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Location = New System.Drawing.Point(352, 134)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(90, 26)
        Me.OKButton.TabIndex = 1
        Me.OKButton.Text = "OK"
        '
        'LabelProductName1
        '
        Me.LabelProductName1.Location = New System.Drawing.Point(481, 148)
        Me.LabelProductName1.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelProductName1.MaximumSize = New System.Drawing.Size(0, 16)
        Me.LabelProductName1.Name = "LabelProductName1"
        Me.LabelProductName1.Size = New System.Drawing.Size(0, 16)
        Me.LabelProductName1.TabIndex = 4
        Me.LabelProductName1.Text = "製品名"
        Me.LabelProductName1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelVersion1
        '
        Me.LabelVersion1.Location = New System.Drawing.Point(481, 171)
        Me.LabelVersion1.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelVersion1.MaximumSize = New System.Drawing.Size(0, 16)
        Me.LabelVersion1.Name = "LabelVersion1"
        Me.LabelVersion1.Size = New System.Drawing.Size(0, 16)
        Me.LabelVersion1.TabIndex = 5
        Me.LabelVersion1.Text = "バージョン"
        Me.LabelVersion1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelCopyright1
        '
        Me.LabelCopyright1.Location = New System.Drawing.Point(481, 194)
        Me.LabelCopyright1.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelCopyright1.MaximumSize = New System.Drawing.Size(0, 16)
        Me.LabelCopyright1.Name = "LabelCopyright1"
        Me.LabelCopyright1.Size = New System.Drawing.Size(0, 16)
        Me.LabelCopyright1.TabIndex = 2
        Me.LabelCopyright1.Text = "著作権"
        Me.LabelCopyright1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelCompanyName1
        '
        Me.LabelCompanyName1.Location = New System.Drawing.Point(481, 217)
        Me.LabelCompanyName1.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelCompanyName1.MaximumSize = New System.Drawing.Size(0, 16)
        Me.LabelCompanyName1.Name = "LabelCompanyName1"
        Me.LabelCompanyName1.Size = New System.Drawing.Size(0, 16)
        Me.LabelCompanyName1.TabIndex = 3
        Me.LabelCompanyName1.Text = "会社名"
        Me.LabelCompanyName1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Image = CType(resources.GetObject("LogoPictureBox.Image"), System.Drawing.Image)
        Me.LogoPictureBox.Location = New System.Drawing.Point(16, 36)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(48, 48)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LogoPictureBox.TabIndex = 6
        Me.LogoPictureBox.TabStop = False
        '
        'LabelProductName
        '
        Me.LabelProductName.AutoSize = True
        Me.LabelProductName.Location = New System.Drawing.Point(80, 30)
        Me.LabelProductName.Name = "LabelProductName"
        Me.LabelProductName.Size = New System.Drawing.Size(41, 15)
        Me.LabelProductName.TabIndex = 7
        Me.LabelProductName.Text = "Label1"
        '
        'LabelCopyright
        '
        Me.LabelCopyright.AutoSize = True
        Me.LabelCopyright.Location = New System.Drawing.Point(80, 74)
        Me.LabelCopyright.Name = "LabelCopyright"
        Me.LabelCopyright.Size = New System.Drawing.Size(41, 15)
        Me.LabelCopyright.TabIndex = 9
        Me.LabelCopyright.Text = "Label3"
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = True
        Me.LabelVersion.Location = New System.Drawing.Point(80, 52)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(41, 15)
        Me.LabelVersion.TabIndex = 8
        Me.LabelVersion.Text = "Label2"
        '
        'LabelHomeUrl
        '
        Me.LabelHomeUrl.AutoSize = True
        Me.LabelHomeUrl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelHomeUrl.ForeColor = System.Drawing.Color.Blue
        Me.LabelHomeUrl.Location = New System.Drawing.Point(80, 96)
        Me.LabelHomeUrl.Name = "LabelHomeUrl"
        Me.LabelHomeUrl.Size = New System.Drawing.Size(170, 15)
        Me.LabelHomeUrl.TabIndex = 13
        Me.LabelHomeUrl.Text = "https://www.homepage.example/"
        '
        'fAboutBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(454, 171)
        Me.Controls.Add(Me.LabelHomeUrl)
        Me.Controls.Add(Me.LabelCopyright)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.LabelProductName)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.Controls.Add(Me.LabelProductName1)
        Me.Controls.Add(Me.LabelVersion1)
        Me.Controls.Add(Me.LabelCopyright1)
        Me.Controls.Add(Me.LabelCompanyName1)
        Me.Controls.Add(Me.OKButton)
        Me.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fAboutBox"
        Me.Padding = New System.Windows.Forms.Padding(9, 8, 9, 8)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "RadikoPlayer のバージョン情報"
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OKButton As Button
    Friend WithEvents LabelProductName1 As Label
    Friend WithEvents LabelVersion1 As Label
    Friend WithEvents LabelCopyright1 As Label
    Friend WithEvents LabelCompanyName1 As Label
    Friend WithEvents LogoPictureBox As PictureBox
    Friend WithEvents LabelProductName As Label
    Friend WithEvents LabelCopyright As Label
    Friend WithEvents LabelVersion As Label
    Friend WithEvents LabelHomeUrl As Label
End Class
