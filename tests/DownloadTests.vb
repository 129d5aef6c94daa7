Imports System.Drawing.Imaging
Imports System.Net
Imports System.Net.Sockets
Imports BingImages

''' <summary>
''' Runs the routine behind the window's button against the stand-in archive server.
''' </summary>
Public Class DownloadTests
  Implements IDisposable

  ''' <summary>
  ''' Random temp folders: this one holds the server's source pictures, and the next one is the save
  ''' directory.
  ''' </summary>
  Private ReadOnly pictures As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
  Private ReadOnly saved As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
  Private ReadOnly server As HttpListener

  Public Sub New()
    ' Removing the program's registry tree makes RegConfig start from its defaults; False means a
    ' missing tree is not an error.
    Registry.CurrentUser.DeleteSubKeyTree("Software\BingImages", False)
    Directory.CreateDirectory(pictures)
    Directory.CreateDirectory(saved)
    ' A small navy picture; the server scales it to whatever size the request names.
    Using picture As New Bitmap(64, 36)
      Graphics.FromImage(picture).Clear(Color.Navy)
      picture.Save(Path.Combine(pictures, "Harbour.jpg"), ImageFormat.Jpeg)
    End Using
    File.WriteAllText(Path.Combine(pictures, "Harbour.txt"), "Harbour: at dusk (© Test Credit)")
    ' Port 0 lets the system pick a free port, and the probe is stopped so that HttpListener can
    ' bind to that port.
    Dim probe As New TcpListener(IPAddress.Loopback, 0)
    probe.Start()
    Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
    probe.Stop()
    server = ImageArchiveServer.Start($"http://127.0.0.1:{port}/", pictures)
    My.MySettings.Default("BingURL") = $"http://127.0.0.1:{port}"
    RegConfig.SaveImagesDirectory = saved
    ' This resolution makes the download ask for "Harbour_320x180.jpg", which the server scales to
    ' 320 by 180.
    RegConfig.ImageResolution = "320x180"
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Closing the listener ends the server's background loop before the folders are deleted.
    server.Close()
    Directory.Delete(pictures, True)
    Directory.Delete(saved, True)
  End Sub

  <Fact>
  Public Sub TodaysPictureIsSavedAtTheResolutionAndSetAsWallpaperAndLockScreen()
    Dim savedFilePath = FormSetting.SaveTodayImage(False)
    ' The expected name joins today's date, the picture name, the resolution and the caption
    ' without its credit, with the colon turned into an underscore.
    Assert.Equal(Path.Combine(saved, $"{Date.Today:yyyyMMdd}_Harbour_320x180_Harbour_ at dusk.jpg"), savedFilePath)
    Using picture = Image.FromFile(savedFilePath)
      Assert.Equal(New Size(320, 180), picture.Size)
    End Using
    ' SetImageAsWallpaper defaults to true, so the desktop Wallpaper value must now hold the saved
    ' path.
    Using desktop = Registry.CurrentUser.OpenSubKey("Control Panel\Desktop")
      Assert.Equal(savedFilePath, desktop.GetValue("Wallpaper"))
    End Using
    Using list = Registry.CurrentUser.OpenSubKey("Software\BingImages\LockScreen")
      ' The lock-screen list keeps each path as a value name.
      Assert.Contains(savedFilePath, list.GetValueNames())
    End Using
  End Sub

  <Fact>
  Public Sub TheCaptionIsDrawnInTheChosenCornerOnly()
    RegConfig.WatermarkPosition = "TopRight"
    RegConfig.RemoveWatermark = True
    ' Saves the picture first without a caption; the second call passes True, so the same file is
    ' drawn again with a caption rather than being kept.
    Dim plain = Quarters(FormSetting.SaveTodayImage(False))
    RegConfig.RemoveWatermark = False
    Dim stamped = Quarters(FormSetting.SaveTodayImage(True))
    Assert.NotEqual(plain(1), stamped(1))
    ' TopRight is quarter 1, and the other three quarters must be unchanged.
    Assert.Equal({plain(0), plain(2), plain(3)}, {stamped(0), stamped(2), stamped(3)})
  End Sub

  ''' <summary>
  ''' The sums of the pixels of a picture's top left, top right, bottom left and bottom right quarters.
  ''' </summary>
  Private Function Quarters(file As String) As Long()
    Dim sums(3) As Long
    Using picture As New Bitmap(file)
      For x = 0 To picture.Width - 1
        For y = 0 To picture.Height - 1
          ' The x half adds 0 or 1 and the y half adds 0 or 2; in a 320x180 picture, pixel
          ' (200,10) lands in 1, the top right. The mask drops alpha and keeps each sum
          ' non-negative.
          sums(If(x < picture.Width \ 2, 0, 1) + If(y < picture.Height \ 2, 0, 2)) += picture.GetPixel(x, y).ToArgb() And &HFFFFFF
        Next
      Next
    End Using
    Return sums
  End Function

  <Fact>
  Public Sub ASavedPictureIsDrawnAgainOnlyWhenTheOffsetChanged()
    Dim savedFilePath = FormSetting.SaveTodayImage(False)
    File.WriteAllText(savedFilePath, "kept")
    ' The file already exists and offsetChanged is False, so the same path comes back and the text
    ' content is left alone.
    Assert.Equal(savedFilePath, FormSetting.SaveTodayImage(False))
    Assert.Equal("kept", File.ReadAllText(savedFilePath))
    ' With True, the file is drawn again, so it reads back as a real 320x180 picture.
    FormSetting.SaveTodayImage(True)
    Using picture = Image.FromFile(savedFilePath)
      Assert.Equal(New Size(320, 180), picture.Size)
    End Using
  End Sub

  <Fact>
  Public Sub ACopyrightWithoutCreditSavesNothing()
    File.WriteAllText(Path.Combine(pictures, "Harbour.txt"), "Harbour at dusk")
    ' A caption without the "(© …)" part makes DownLoadImages return False and save no file.
    Assert.False(New BingImages.BingImages(saved, "320x180", False, 0, 0, False).DownLoadImages())
    Assert.Empty(Directory.GetFiles(saved))
  End Sub
End Class
