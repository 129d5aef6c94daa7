Imports System.Runtime.InteropServices

Namespace BingImages
Public Class Wallpaper
  ''' <summary>
  ''' 墙纸样式
  ''' </summary>
  Public Enum WallpaperStyle
    Center
    Tile
    Stretch
    Fit
    Fill
  End Enum

  Private Const SPI_SETDESKWALLPAPER As Integer = 20
  Private Const SPIF_UPDATEINIFILE As Integer = 1
  Private Const SPIF_SENDWININICHANGE As Integer = 2

  <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
  Private Shared Function SystemParametersInfo(ByVal uAction As Integer, ByVal uParam As Integer, ByVal lpvParam As String, ByVal fuWinIni As Integer) As Integer
  End Function

  ''' <summary>
  ''' 将图片设为 Windows 壁纸
  ''' </summary>
  Public Shared Sub SetWallpaper(ByVal imageFile As String, ByVal style As WallpaperStyle)
    Using desktop = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Control Panel\Desktop")
      ' Tile is style 0 with TileWallpaper 1; every other style has TileWallpaper 0.
      Dim styleValues() As String = {"0", "0", "2", "6", "10"}
      ' The array is indexed by the enum's value, so Fill (4) writes "10" and Stretch (2) writes
      ' "2".
      desktop.SetValue("WallpaperStyle", styleValues(style))
      desktop.SetValue("TileWallpaper", If(style = WallpaperStyle.Tile, "1", "0"))
      desktop.SetValue("Wallpaper", imageFile)
    End Using
    Try
      ' The flags combine to 3, which makes the change persist and notifies running windows; the
      ' return value is ignored, and any exception is swallowed, so the registry values written
      ' above stay in place.
      SystemParametersInfo(SPI_SETDESKWALLPAPER, 0, imageFile, SPIF_UPDATEINIFILE Or SPIF_SENDWININICHANGE)
    Catch ex As Exception
    End Try
  End Sub
End Class
End Namespace
