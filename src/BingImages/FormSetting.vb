Namespace BingImages
''' <summary>
''' Settings window: loading copies the stored RegConfig values into the controls, and Save writes
''' them back before it runs the same download routine that silent start-up uses.
''' </summary>
Public Class FormSetting
  ''' <summary>
  ''' 水印字体, in the form BingImages.GetFontByString reads.
  ''' </summary>
  Private watermarkFontString As String

  ''' <summary>
  ''' Returns the screen's horizontal DPI divided by 96, the 100% baseline, so 144 DPI gives 1.5 and
  ''' 96 DPI gives 1.
  ''' </summary>
  Public Shared Function GetScalingFactor() As Single
    Using g = Graphics.FromHwnd(IntPtr.Zero)
      Return g.DpiX / 96
    End Using
  End Function

  ''' <summary>
  ''' Saves today's picture with the stored settings, sets it as wallpaper when that is on and adds
  ''' it to the lock-screen list. Returns the saved path, or Nothing when the download failed.
  ''' offsetChanged draws the picture again even when the file is already there.
  ''' </summary>
  Public Shared Function SaveTodayImage(ByVal offsetChanged As Boolean) As String
    ' The position is stored as an enum name such as "BottomRight", and Enum.Parse throws if the
    ' stored text is not one of the names.
    Dim position = CType([Enum].Parse(GetType(Watermark.WatermarkPosition), RegConfig.WatermarkPosition), Watermark.WatermarkPosition)
    ' Each position's offset is stored as the text "x,y", so "-30,30" gives -30 and 30; the stored
    ' text must hold both parts as integers.
    Dim offset() As String = RegConfig.WatermarkOffset(position).Split(","c)
    ' The returned pair's first and second items become the X and Y offsets handed to BingImages.
    Dim adjusted = DetectTaskbar.GetAdjustedWatermarkOffset(CInt(offset(0)), CInt(offset(1)), position)
    Dim images As New BingImages(RegConfig.SaveImagesDirectory, RegConfig.ImageResolution, RegConfig.RemoveWatermark, adjusted.Item1, adjusted.Item2, offsetChanged)
    ' A failed download returns before the wallpaper or the lock-screen list is touched.
    If Not images.DownLoadImages() Then Return Nothing
    If RegConfig.SetImageAsWallpaper Then
      Wallpaper.SetWallpaper(images.savedFilePath, CType([Enum].Parse(GetType(Wallpaper.WallpaperStyle), RegConfig.WallpaperStyle), Wallpaper.WallpaperStyle))
    End If
    ' The path is added to the lock-screen list even when the wallpaper setting is off.
    RegConfig.AddImageFileToLockScreenChangerList(New ArrayList From {images.savedFilePath})
    Return images.savedFilePath
  End Function

  Private Sub FormSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ' Enum.GetNames lists the names in the order of their values, and the position handlers cast
    ' SelectedIndex straight to the enum.
    cmbWatermarkPosition.Items.AddRange([Enum].GetNames(GetType(Watermark.WatermarkPosition)))
    cmbWallpaperStyle.Items.AddRange([Enum].GetNames(GetType(Wallpaper.WallpaperStyle)))
    txtSaveImagesDirectory.Text = RegConfig.SaveImagesDirectory
    ' Setting SelectedItem to a string not in the list leaves SelectedIndex at -1.
    cmbImageResolution.SelectedItem = RegConfig.ImageResolution
    ' An empty ImageResolution means none has been chosen yet.
    If cmbImageResolution.SelectedIndex < 0 Then cmbImageResolution.SelectedIndex = 0
    ' This selection raises SelectedIndexChanged, which fills the offset boxes with the offset
    ' stored for that position.
    cmbWatermarkPosition.SelectedItem = RegConfig.WatermarkPosition
    watermarkFontString = RegConfig.WatermarkFont
    ShowWatermarkFont()
    chkRemoveWatermark.Checked = RegConfig.RemoveWatermark
    chkSetImageAsWallpaper.Checked = RegConfig.SetImageAsWallpaper
    cmbWallpaperStyle.SelectedItem = RegConfig.WallpaperStyle
    chkSilentMode.Checked = RegConfig.SilentMode
  End Sub

  ''' <summary>
  ''' Each corner keeps its own offset, so choosing a corner shows the one stored for it.
  ''' </summary>
  Private Sub cmbWatermarkPosition_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbWatermarkPosition.SelectedIndexChanged
    Dim offset() As String = RegConfig.WatermarkOffset(CType(cmbWatermarkPosition.SelectedIndex, Watermark.WatermarkPosition)).Split(","c)
    ' NumericUpDown throws if a stored value lies outside the box's Minimum and Maximum.
    nudOffsetX.Value = CInt(offset(0))
    nudOffsetY.Value = CInt(offset(1))
  End Sub

  Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
    dlgSaveImagesDirectory.SelectedPath = txtSaveImagesDirectory.Text
    If dlgSaveImagesDirectory.ShowDialog() = DialogResult.OK Then txtSaveImagesDirectory.Text = dlgSaveImagesDirectory.SelectedPath
  End Sub

  Private Sub btnWatermarkFont_Click(sender As Object, e As EventArgs) Handles btnWatermarkFont.Click
    ' The dialog opens on the font currently held in the field, which is the stored one until the
    ' user picks another.
    dlgWatermarkFont.Font = BingImages.GetFontByString(watermarkFontString)
    If dlgWatermarkFont.ShowDialog() = DialogResult.OK Then
      Dim f As Font = dlgWatermarkFont.Font
      ' Builds the text GetFontByString parses, with the unit as its number; for example, pixels
      ' give "Units:2".
      watermarkFontString = $"[Font:{f.Name}, Size:{f.Size}, Units:{CInt(f.Unit)}, GdiCharSet:{f.GdiCharSet}, GdiVerticalFont:{f.GdiVerticalFont}]"
      ' Only the field changes here; the font reaches RegConfig when Save is pressed, and
      ' cancelling keeps the previous choice.
      ShowWatermarkFont()
    End If
  End Sub

  Private Sub ShowWatermarkFont()
    Dim f As Font = BingImages.GetFontByString(watermarkFontString)
    btnWatermarkFont.Text = $"{f.Name}, {f.Size}"
  End Sub

  Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
    Dim position = CType(cmbWatermarkPosition.SelectedIndex, Watermark.WatermarkPosition)
    Dim offset As String = $"{nudOffsetX.Value},{nudOffsetY.Value}"
    ' Computed before the stored values are overwritten below; afterwards the comparison would
    ' always be equal. Moving to another corner counts as a change even when its offset text
    ' matches, and a change makes SaveTodayImage draw an existing file again.
    Dim offsetChanged As Boolean = RegConfig.WatermarkPosition <> position.ToString OrElse RegConfig.WatermarkOffset(position) <> offset
    RegConfig.SaveImagesDirectory = txtSaveImagesDirectory.Text
    RegConfig.ImageResolution = cmbImageResolution.Text
    RegConfig.WatermarkPosition = position.ToString
    RegConfig.WatermarkOffset(position) = offset
    RegConfig.WatermarkFont = watermarkFontString
    RegConfig.RemoveWatermark = chkRemoveWatermark.Checked
    RegConfig.SetImageAsWallpaper = chkSetImageAsWallpaper.Checked
    RegConfig.WallpaperStyle = cmbWallpaperStyle.Text
    RegConfig.SilentMode = chkSilentMode.Checked
    ' All settings are written first because SaveTodayImage reads them from RegConfig, not from
    ' the controls.
    Dim savedFilePath As String = SaveTodayImage(offsetChanged)
    If savedFilePath Is Nothing Then
      MessageBox.Show("图片下载失败", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    Else
      MessageBox.Show("图片已保存：" & savedFilePath, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End If
  End Sub
End Class
End Namespace
