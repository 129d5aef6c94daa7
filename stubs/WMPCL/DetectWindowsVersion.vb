' Stand-in for the maker's shared library WMPCL: which Windows the program runs on.
Public Class DetectWindowsVersion
  ''' <summary>
  ''' True only on Windows build 22000 or later.
  ''' </summary>
  Public Shared Function IsCurrentWindows11() As Boolean
    Return Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Build >= 22000
  End Function
End Class
