Namespace BingImages
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSetting
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblSaveImagesDirectory = New System.Windows.Forms.Label()
        Me.txtSaveImagesDirectory = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.lblImageResolution = New System.Windows.Forms.Label()
        Me.cmbImageResolution = New System.Windows.Forms.ComboBox()
        Me.lblWatermarkPosition = New System.Windows.Forms.Label()
        Me.cmbWatermarkPosition = New System.Windows.Forms.ComboBox()
        Me.lblWatermarkOffset = New System.Windows.Forms.Label()
        Me.nudOffsetX = New System.Windows.Forms.NumericUpDown()
        Me.nudOffsetY = New System.Windows.Forms.NumericUpDown()
        Me.lblWatermarkFont = New System.Windows.Forms.Label()
        Me.btnWatermarkFont = New System.Windows.Forms.Button()
        Me.chkRemoveWatermark = New System.Windows.Forms.CheckBox()
        Me.chkSetImageAsWallpaper = New System.Windows.Forms.CheckBox()
        Me.lblWallpaperStyle = New System.Windows.Forms.Label()
        Me.cmbWallpaperStyle = New System.Windows.Forms.ComboBox()
        Me.chkSilentMode = New System.Windows.Forms.CheckBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.dlgSaveImagesDirectory = New System.Windows.Forms.FolderBrowserDialog()
        Me.dlgWatermarkFont = New System.Windows.Forms.FontDialog()
        CType(Me.nudOffsetX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudOffsetY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSaveImagesDirectory
        '
        Me.lblSaveImagesDirectory.AutoSize = True
        Me.lblSaveImagesDirectory.Location = New System.Drawing.Point(12, 18)
        Me.lblSaveImagesDirectory.Name = "lblSaveImagesDirectory"
        Me.lblSaveImagesDirectory.TabIndex = 0
        Me.lblSaveImagesDirectory.Text = "图片保存目录"
        '
        'txtSaveImagesDirectory
        '
        Me.txtSaveImagesDirectory.Location = New System.Drawing.Point(110, 15)
        Me.txtSaveImagesDirectory.Name = "txtSaveImagesDirectory"
        Me.txtSaveImagesDirectory.Size = New System.Drawing.Size(280, 23)
        Me.txtSaveImagesDirectory.TabIndex = 1
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(396, 13)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(52, 28)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "..."
        '
        'lblImageResolution
        '
        Me.lblImageResolution.AutoSize = True
        Me.lblImageResolution.Location = New System.Drawing.Point(12, 50)
        Me.lblImageResolution.Name = "lblImageResolution"
        Me.lblImageResolution.TabIndex = 3
        Me.lblImageResolution.Text = "图片分辨率"
        '
        'cmbImageResolution
        '
        Me.cmbImageResolution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImageResolution.Items.AddRange(New Object() {"UHD", "1920x1200", "1920x1080", "1366x768", "1280x720"})
        Me.cmbImageResolution.Location = New System.Drawing.Point(110, 47)
        Me.cmbImageResolution.Name = "cmbImageResolution"
        Me.cmbImageResolution.Size = New System.Drawing.Size(150, 23)
        Me.cmbImageResolution.TabIndex = 4
        '
        'lblWatermarkPosition
        '
        Me.lblWatermarkPosition.AutoSize = True
        Me.lblWatermarkPosition.Location = New System.Drawing.Point(12, 82)
        Me.lblWatermarkPosition.Name = "lblWatermarkPosition"
        Me.lblWatermarkPosition.TabIndex = 5
        Me.lblWatermarkPosition.Text = "水印位置"
        '
        'cmbWatermarkPosition
        '
        Me.cmbWatermarkPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWatermarkPosition.Location = New System.Drawing.Point(110, 79)
        Me.cmbWatermarkPosition.Name = "cmbWatermarkPosition"
        Me.cmbWatermarkPosition.Size = New System.Drawing.Size(150, 23)
        Me.cmbWatermarkPosition.TabIndex = 6
        '
        'lblWatermarkOffset
        '
        Me.lblWatermarkOffset.AutoSize = True
        Me.lblWatermarkOffset.Location = New System.Drawing.Point(12, 114)
        Me.lblWatermarkOffset.Name = "lblWatermarkOffset"
        Me.lblWatermarkOffset.TabIndex = 7
        Me.lblWatermarkOffset.Text = "水印偏移量"
        '
        'nudOffsetX
        '
        Me.nudOffsetX.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudOffsetX.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.nudOffsetX.Location = New System.Drawing.Point(110, 111)
        Me.nudOffsetX.Name = "nudOffsetX"
        Me.nudOffsetX.Size = New System.Drawing.Size(70, 23)
        Me.nudOffsetX.TabIndex = 8
        '
        'nudOffsetY
        '
        Me.nudOffsetY.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudOffsetY.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.nudOffsetY.Location = New System.Drawing.Point(190, 111)
        Me.nudOffsetY.Name = "nudOffsetY"
        Me.nudOffsetY.Size = New System.Drawing.Size(70, 23)
        Me.nudOffsetY.TabIndex = 9
        '
        'lblWatermarkFont
        '
        Me.lblWatermarkFont.AutoSize = True
        Me.lblWatermarkFont.Location = New System.Drawing.Point(12, 146)
        Me.lblWatermarkFont.Name = "lblWatermarkFont"
        Me.lblWatermarkFont.TabIndex = 10
        Me.lblWatermarkFont.Text = "水印字体"
        '
        'btnWatermarkFont
        '
        Me.btnWatermarkFont.Location = New System.Drawing.Point(110, 142)
        Me.btnWatermarkFont.Name = "btnWatermarkFont"
        Me.btnWatermarkFont.Size = New System.Drawing.Size(200, 28)
        Me.btnWatermarkFont.TabIndex = 11
        '
        'chkRemoveWatermark
        '
        Me.chkRemoveWatermark.AutoSize = True
        Me.chkRemoveWatermark.Location = New System.Drawing.Point(12, 176)
        Me.chkRemoveWatermark.Name = "chkRemoveWatermark"
        Me.chkRemoveWatermark.TabIndex = 12
        Me.chkRemoveWatermark.Text = "移除水印"
        '
        'chkSetImageAsWallpaper
        '
        Me.chkSetImageAsWallpaper.AutoSize = True
        Me.chkSetImageAsWallpaper.Location = New System.Drawing.Point(12, 204)
        Me.chkSetImageAsWallpaper.Name = "chkSetImageAsWallpaper"
        Me.chkSetImageAsWallpaper.TabIndex = 13
        Me.chkSetImageAsWallpaper.Text = "设为 Windows 壁纸"
        '
        'lblWallpaperStyle
        '
        Me.lblWallpaperStyle.AutoSize = True
        Me.lblWallpaperStyle.Location = New System.Drawing.Point(12, 236)
        Me.lblWallpaperStyle.Name = "lblWallpaperStyle"
        Me.lblWallpaperStyle.TabIndex = 14
        Me.lblWallpaperStyle.Text = "墙纸样式"
        '
        'cmbWallpaperStyle
        '
        Me.cmbWallpaperStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWallpaperStyle.Location = New System.Drawing.Point(110, 233)
        Me.cmbWallpaperStyle.Name = "cmbWallpaperStyle"
        Me.cmbWallpaperStyle.Size = New System.Drawing.Size(150, 23)
        Me.cmbWallpaperStyle.TabIndex = 15
        '
        'chkSilentMode
        '
        Me.chkSilentMode.AutoSize = True
        Me.chkSilentMode.Location = New System.Drawing.Point(12, 264)
        Me.chkSilentMode.Name = "chkSilentMode"
        Me.chkSilentMode.TabIndex = 16
        Me.chkSilentMode.Text = "静默模式"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(12, 294)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(436, 30)
        Me.btnSave.TabIndex = 17
        Me.btnSave.Text = "保存设置并下载今日图片"
        '
        'FormSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 336)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.chkSilentMode)
        Me.Controls.Add(Me.cmbWallpaperStyle)
        Me.Controls.Add(Me.lblWallpaperStyle)
        Me.Controls.Add(Me.chkSetImageAsWallpaper)
        Me.Controls.Add(Me.chkRemoveWatermark)
        Me.Controls.Add(Me.btnWatermarkFont)
        Me.Controls.Add(Me.lblWatermarkFont)
        Me.Controls.Add(Me.nudOffsetY)
        Me.Controls.Add(Me.nudOffsetX)
        Me.Controls.Add(Me.lblWatermarkOffset)
        Me.Controls.Add(Me.cmbWatermarkPosition)
        Me.Controls.Add(Me.lblWatermarkPosition)
        Me.Controls.Add(Me.cmbImageResolution)
        Me.Controls.Add(Me.lblImageResolution)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtSaveImagesDirectory)
        Me.Controls.Add(Me.lblSaveImagesDirectory)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FormSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BingImages 设置"
        CType(Me.nudOffsetX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudOffsetY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblSaveImagesDirectory As System.Windows.Forms.Label
    Friend WithEvents txtSaveImagesDirectory As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents lblImageResolution As System.Windows.Forms.Label
    Friend WithEvents cmbImageResolution As System.Windows.Forms.ComboBox
    Friend WithEvents lblWatermarkPosition As System.Windows.Forms.Label
    Friend WithEvents cmbWatermarkPosition As System.Windows.Forms.ComboBox
    Friend WithEvents lblWatermarkOffset As System.Windows.Forms.Label
    Friend WithEvents nudOffsetX As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudOffsetY As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblWatermarkFont As System.Windows.Forms.Label
    Friend WithEvents btnWatermarkFont As System.Windows.Forms.Button
    Friend WithEvents chkRemoveWatermark As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetImageAsWallpaper As System.Windows.Forms.CheckBox
    Friend WithEvents lblWallpaperStyle As System.Windows.Forms.Label
    Friend WithEvents cmbWallpaperStyle As System.Windows.Forms.ComboBox
    Friend WithEvents chkSilentMode As System.Windows.Forms.CheckBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents dlgSaveImagesDirectory As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents dlgWatermarkFont As System.Windows.Forms.FontDialog
End Class
End Namespace
