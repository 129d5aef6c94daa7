' Reads the Windows taskbar's edge, size and auto-hide state through shell32 and user32 calls, and
' uses them to move a watermark offset away from a visible taskbar. GetTaskBarInfo finds the
' taskbar window, queries its rectangle and state, and divides the pixel size by the display
' scaling factor. GetAdjustedWatermarkOffset then adds or subtracts that size only when the
' watermark sits in a corner touching the taskbar. Both methods catch every exception, so callers
' get a usable result, at worst their own offset unchanged.
Imports System.Runtime.InteropServices
Imports WMPCL

Namespace BingImages
Public Class DetectTaskbar
    Private Enum TaskBarPosition
        Top
        Bottom
        Left
        Right
    End Enum

    ''' <summary>
    ''' A new instance has Position Top (the enum's zero value), zero Height and Width and AutoHide
    ''' False, which is what callers get when the taskbar cannot be found or queried.
    ''' </summary>
    Private Class TaskBarInfo
        Public Position As TaskBarPosition
        Public Height As Integer
        Public Width As Integer
        Public AutoHide As Boolean
    End Class

    <StructLayout(LayoutKind.Sequential)>
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Laid out sequentially so it matches the native structure that SHAppBarMessage reads and
    ''' fills through the ByRef parameter.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure APPBARDATA
        Public cbSize As Integer
        Public hWnd As IntPtr
        Public uCallbackMessage As Integer
        Public uEdge As Integer
        Public rc As RECT
        Public lParam As IntPtr
    End Structure

    Private Const ABM_GETTASKBARPOS As Integer = 5
    Private Const ABM_GETSTATE As Integer = 4
    Private Const ABS_AUTOHIDE As Integer = 1

    <DllImport("shell32.dll")>
    Private Shared Function SHAppBarMessage(ByVal dwMessage As Integer, ByRef pData As APPBARDATA) As IntPtr
    End Function

    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    Private Shared Function GetTaskBarInfo() As TaskBarInfo
        Dim info As New TaskBarInfo()

        Try
            ' Shell_TrayWnd is the window class of the primary taskbar; a zero handle returns the
            ' default info.
            Dim taskBarHwnd As IntPtr = FindWindow("Shell_TrayWnd", Nothing)
            If taskBarHwnd = IntPtr.Zero Then
                Return info
            End If

            'APPBARDATA 用于存储任务栏或应用栏相关信息的结构体
            'APPBARDATA结构体包含了与任务栏或应用栏交互所需的各种信息，如位置、大小、状态等
            Dim barData As New APPBARDATA()
            ' The shell needs cbSize set to the structure size before it fills the rest.
            barData.cbSize = Marshal.SizeOf(barData)
            barData.hWnd = taskBarHwnd
            '发送ABM_GETTASKBARPOS消息到任务栏，以获取任务栏的详细位置信息，并将这些信息存储在barData变量中
            If SHAppBarMessage(ABM_GETTASKBARPOS, barData) <> IntPtr.Zero Then
              Dim scalingFactor = FormSetting.GetScalingFactor
              '获取任务栏的边缘所在的位置
              Select Case barData.uEdge
                Case 0
                  info.Position = TaskBarPosition.Left
                Case 1
                  info.Position = TaskBarPosition.Top
                Case 2
                  info.Position = TaskBarPosition.Right
                Case 3
                  info.Position = TaskBarPosition.Bottom
              End Select
              '获取任务栏的长宽高
              info.Height = (barData.rc.Bottom - barData.rc.Top) / scalingFactor '需要考虑缩放因子
              info.Width = (barData.rc.Right - barData.rc.Left) / scalingFactor '需要考虑缩放因子

              ' ABM_GETSTATE returns a bit mask, and only the auto-hide bit is tested.
              Dim state = CType(SHAppBarMessage(ABM_GETSTATE, barData), Integer)
              info.AutoHide = (state And ABS_AUTOHIDE) <> 0
            End If
        Catch ex As Exception
        End Try

        Return info
    End Function

    ''' <summary>
    ''' 检测任务栏，并返回手动调整后的水印偏移量
    ''' </summary>
    ''' <param name="userOffsetX">用户自定义的水印偏移值(X)</param>
    ''' <param name="userOffsetY">用户自定义的水印偏移值(Y)</param>
    ''' <param name="watermarkPosition">输出文本的位置</param>
    ''' <returns>考虑到任务栏，手动计算的偏移X值和偏移Y值</returns>
    Public Shared Function GetAdjustedWatermarkOffset(ByVal userOffsetX As Integer, ByVal userOffsetY As Integer, ByVal watermarkPosition As Watermark.WatermarkPosition) As (Integer, Integer)
        Try
            '获取任务栏的相关信息
            Dim info = GetTaskBarInfo()

            Dim offsetX = userOffsetX
            Dim offsetY = userOffsetY

            ' Only the edge is overridden here; Height and Width still come from the query.
            If DetectWindowsVersion.IsCurrentWindows11 Then
                info.Position = TaskBarPosition.Bottom '在 Windows 11 系统，任务栏仅支持在下方
            End If

            ' An auto-hidden taskbar takes no screen space, so the user offset is returned
            ' unchanged.
            If info.AutoHide = False Then
                Select Case info.Position
                    Case TaskBarPosition.Bottom
                        If watermarkPosition = Watermark.WatermarkPosition.BottomLeft Or
                           watermarkPosition = Watermark.WatermarkPosition.BottomRight Then
                            ' With the default BottomRight offset (-30, -30) and a 48-high bottom
                            ' taskbar, the result is (-30, -78); top corners stay unchanged.
                            offsetY -= info.Height
                        End If
                    Case TaskBarPosition.Top
                        If watermarkPosition = Watermark.WatermarkPosition.TopLeft Or
                           watermarkPosition = Watermark.WatermarkPosition.TopRight Then
                            offsetY += info.Height
                        End If
                    Case TaskBarPosition.Left
                        If watermarkPosition = Watermark.WatermarkPosition.TopLeft Or
                           watermarkPosition = Watermark.WatermarkPosition.BottomLeft Then
                            offsetX += info.Width
                        End If
                    Case TaskBarPosition.Right
                        If watermarkPosition = Watermark.WatermarkPosition.TopRight Or
                           watermarkPosition = Watermark.WatermarkPosition.BottomRight Then
                            offsetX -= info.Width
                        End If
                End Select
            End If

            Return (offsetX, offsetY)
        Catch ex As Exception
            ' Any failure, including in the Windows version check, falls back to the caller's
            ' offsets.
            Return (userOffsetX, userOffsetY)
        End Try
    End Function
End Class
End Namespace
