Imports BingImages

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests do not run in parallel because both classes reset and write the same HKCU keys.
''' </summary>
Public Class SettingsTests
  Public Sub New()
    ' Starts each test from RegConfig's defaults.
    Registry.CurrentUser.DeleteSubKeyTree("Software\BingImages", False)
  End Sub

  <Fact>
  Public Sub RegConfigGivesDefaultsAndKeepsWhatIsStored()
    Assert.Equal(Windows.Forms.Application.StartupPath, RegConfig.SaveImagesDirectory)
    Assert.Equal("BottomRight", RegConfig.WatermarkPosition)
    For Each position As Watermark.WatermarkPosition In [Enum].GetValues(GetType(Watermark.WatermarkPosition))
      Dim offset = Watermark.GetDefaultOffset(position)
      ' Each position's default offset is the "x,y" text of Watermark.GetDefaultOffset.
      Assert.Equal($"{offset.X},{offset.Y}", RegConfig.WatermarkOffset(position))
    Next
    Assert.True(RegConfig.SetImageAsWallpaper)
    Assert.Equal("Stretch", RegConfig.WallpaperStyle)

    RegConfig.WatermarkOffset(Watermark.WatermarkPosition.TopLeft) = "5,-6"
    RegConfig.SetImageAsWallpaper = False
    Assert.Equal("5,-6", RegConfig.WatermarkOffset(Watermark.WatermarkPosition.TopLeft))
    ' Writing one corner's offset leaves the other corners at their defaults, so TopRight still
    ' reads "-30,30".
    Assert.Equal("-30,30", RegConfig.WatermarkOffset(Watermark.WatermarkPosition.TopRight))
    Assert.False(RegConfig.SetImageAsWallpaper)
    RegConfig.RemoveWatermark = True
    Assert.True(RegConfig.RemoveWatermark)
    ' Checks both directions, so a stored False must read back as False.
    RegConfig.RemoveWatermark = False
    Assert.False(RegConfig.RemoveWatermark)
  End Sub

  <Fact>
  Public Sub GetFontByStringReadsTheStoredFontOrGivesTheDefault()
    Dim stored = BingImages.BingImages.GetFontByString("[Font:DejaVu Sans, Size:14.5, Units:2, GdiCharSet:1, GdiVerticalFont:False]")
    Assert.Equal(14.5F, stored.Size)
    ' "Units:2" is read as GraphicsUnit.Pixel.
    Assert.Equal(GraphicsUnit.Pixel, stored.Unit)
    ' Empty text and text without a Size both give the shared default font object itself, not a
    ' new font.
    Assert.Same(BingImages.BingImages.defaultWatermarkFont, BingImages.BingImages.GetFontByString(""))
    Assert.Same(BingImages.BingImages.defaultWatermarkFont, BingImages.BingImages.GetFontByString("[Font:DejaVu Sans, Units:3]"))
  End Sub

  <Fact>
  Public Sub SetWallpaperWritesTheStyleAndThePicture()
    ' Tile writes style "0" with TileWallpaper "1"; Fill writes style "10" with TileWallpaper "0".
    Wallpaper.SetWallpaper("/pictures/a.jpg", Wallpaper.WallpaperStyle.Tile)
    Using desktop = Registry.CurrentUser.OpenSubKey("Control Panel\Desktop")
      Assert.Equal({"0", "1", "/pictures/a.jpg"}, {desktop.GetValue("WallpaperStyle"), desktop.GetValue("TileWallpaper"), desktop.GetValue("Wallpaper")})
    End Using
    Wallpaper.SetWallpaper("/pictures/b.jpg", Wallpaper.WallpaperStyle.Fill)
    Using desktop = Registry.CurrentUser.OpenSubKey("Control Panel\Desktop")
      Assert.Equal({"10", "0", "/pictures/b.jpg"}, {desktop.GetValue("WallpaperStyle"), desktop.GetValue("TileWallpaper"), desktop.GetValue("Wallpaper")})
    End Using
  End Sub

  <Fact>
  Public Sub TheLockScreenListKeepsEveryAddedPath()
    RegConfig.AddImageFileToLockScreenChangerList(New ArrayList From {"/pictures/a.jpg"})
    ' Adding a path again does not duplicate it, because each path is a value name.
    RegConfig.AddImageFileToLockScreenChangerList(New ArrayList From {"/pictures/b.jpg", "/pictures/a.jpg"})
    Using list = Registry.CurrentUser.OpenSubKey("Software\BingImages\LockScreen")
      ' Sorted before comparing, because the order of registry value names is not fixed.
      Assert.Equal({"/pictures/a.jpg", "/pictures/b.jpg"}, list.GetValueNames().OrderBy(Function(name) name))
    End Using
  End Sub
End Class
