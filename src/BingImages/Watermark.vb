' Defines the four watermark corners and the default pixel offset for each, which the settings
' store falls back to.
Namespace BingImages
Public Class Watermark
  Public Structure Offset
    Public X As Integer
    Public Y As Integer

    Public Sub New(x As Integer, y As Integer)
      Me.X = x
      Me.Y = y
    End Sub
  End Structure

  ''' <summary>
  ''' X is negative for right corners and Y negative for bottom corners; every enum member has an
  ''' entry.
  ''' </summary>
  Private Shared ReadOnly DefaultOffsets As New Dictionary(Of WatermarkPosition, Offset) From {
    {WatermarkPosition.TopLeft, New Offset(30, 30)},
    {WatermarkPosition.TopRight, New Offset(-30, 30)},
    {WatermarkPosition.BottomLeft, New Offset(30, -30)},
    {WatermarkPosition.BottomRight, New Offset(-30, -30)}
  }

  ''' <summary>
  ''' 水印位置
  ''' </summary>
  Public Enum WatermarkPosition
    ''' <summary>
    ''' BottomRight has value 0, so it is the default for an unset position.
    ''' </summary>
    BottomRight
    TopRight
    BottomLeft
    TopLeft
  End Enum

  Public Shared Function GetDefaultOffset(ByVal position As WatermarkPosition) As Offset
    Return DefaultOffsets(position)
  End Function

End Class
End Namespace
