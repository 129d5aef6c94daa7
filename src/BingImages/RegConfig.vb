' Persists the program's settings as named values under one key in the current user's registry
' hive and reads them back with a fallback, through the OperateRegistry helpers. Each property
' maps one setting to a value named after the property, except the watermark offset, which is
' stored once per watermark position. Enum settings are kept as member names and offsets as "X,Y"
' text, so readers must parse them back. A separate method writes image paths under another
' program's key.
Imports WMPCL

Namespace BingImages
Public Class RegConfig
  ''' <summary>
  ''' Shared key path read once when the class is first used; every property reads and writes under
  ''' it.
  ''' </summary>
  Private Shared configKeyName$ = SoftwareInfo.SubProgramRegistryConfigKey

  '图片保存目录
  Public Shared Property SaveImagesDirectory$()
    Get
      ' A missing value falls back to the application's startup folder.
      Return OperateRegistry.REG_SZ_GetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(SaveImagesDirectory), Application.StartupPath)
    End Get
    Set(ByVal value$)
      OperateRegistry.REG_SZ_SetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(SaveImagesDirectory), value, False)
    End Set
  End Property

  '水印位置
  Public Shared Property WatermarkPosition$()
    Get
      ' Stored as the enum member name, for example "BottomRight", which is also the default.
      Return OperateRegistry.REG_SZ_GetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(WatermarkPosition), Watermark.WatermarkPosition.BottomRight.ToString)
    End Get
    Set(ByVal value$)
      OperateRegistry.REG_SZ_SetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(WatermarkPosition), value, False)
    End Set
  End Property

  '水印偏移量
  Public Shared Property WatermarkOffset$(ByVal position As Watermark.WatermarkPosition)
    Get
      Dim defaultOffset = Watermark.GetDefaultOffset(position)
      ' The value name is the position's name, so each corner keeps its own offset; for TopRight
      ' with nothing stored, the default text is "-30,30".
      Return OperateRegistry.REG_SZ_GetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, position.ToString,
                                             $"{defaultOffset.X},{defaultOffset.Y}")
    End Get
    Set(ByVal value$)
      OperateRegistry.REG_SZ_SetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, position.ToString, value, False)
    End Set
  End Property

  '图片分辨率
  Public Shared Property ImageResolution$()
    Get
      ' An empty string is returned when no resolution has been saved.
      Return OperateRegistry.REG_SZ_GetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(ImageResolution), "")
    End Get
    Set(ByVal value$)
      OperateRegistry.REG_SZ_SetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(ImageResolution), value, False)
    End Set
  End Property

  '移除水印
  Public Shared Property RemoveWatermark() As Boolean
    Get
      Return OperateRegistry.REG_DWORD_Boolean_GetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(RemoveWatermark), False, False)
    End Get
    Set(ByVal value As Boolean)
      OperateRegistry.REG_DWORD_Boolean_SetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(RemoveWatermark), value, True, False)
    End Set
  End Property

  Public Shared Property WatermarkFont$()
    Get
      Return OperateRegistry.REG_SZ_GetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(WatermarkFont), "")
    End Get
    Set(ByVal value$)
      OperateRegistry.REG_SZ_SetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(WatermarkFont), value, False)
    End Set
  End Property

  ''' <summary>
  ''' 将图片文件添加到 锁屏背景切换器 的背景列表中
  ''' </summary>
  Public Shared Sub AddImageFileToLockScreenChangerList(ByVal AddedImageFiles As ArrayList)
    ' The path ends with the application title up to its first hyphen, trimmed; CreateSubKey opens
    ' the key if it exists or creates it.
    Dim LockScreenChangerBackgroundRegistryPath$ = $"Software\{SoftwareInfo.CompanyName}\{My.Application.Info.Title.Split("-"c)(0).Trim}"
    Dim LockScreenChangerBackgroundRegistry As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(LockScreenChangerBackgroundRegistryPath)
    If LockScreenChangerBackgroundRegistry IsNot Nothing Then
      For Each ImageFile As String In AddedImageFiles
        ' Each image path becomes a value name with empty data, so adding the same path twice only
        ' rewrites one value.
        LockScreenChangerBackgroundRegistry.SetValue(ImageFile, "")
      Next
      LockScreenChangerBackgroundRegistry.Close()
    End If
  End Sub

  '设为 Windows 壁纸
  Public Shared Property SetImageAsWallpaper() As Boolean
    Get
      Return OperateRegistry.REG_DWORD_Boolean_GetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(SetImageAsWallpaper), True, False)
    End Get
    Set(ByVal value As Boolean)
      OperateRegistry.REG_DWORD_Boolean_SetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(SetImageAsWallpaper), value, False, False)
    End Set
  End Property

  '墙纸样式
  Public Shared Property WallpaperStyle$()
    Get
      ' The default style is stored and returned as the name "Stretch".
      Return OperateRegistry.REG_SZ_GetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(WallpaperStyle), Wallpaper.WallpaperStyle.Stretch.ToString)
    End Get
    Set(ByVal value$)
      OperateRegistry.REG_SZ_SetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(WallpaperStyle), value, False)
    End Set
  End Property

  '静默模式
  Public Shared Property SilentMode As Boolean
    Get
      Return OperateRegistry.REG_DWORD_Boolean_GetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(SilentMode), False, False)
    End Get
    Set(value As Boolean)
      OperateRegistry.REG_DWORD_Boolean_SetValue(Microsoft.Win32.Registry.CurrentUser, configKeyName, NameOf(SilentMode), value, True, False)
    End Set
  End Property
End Class
End Namespace
