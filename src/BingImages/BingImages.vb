Imports System.Xml
Imports System.IO
Imports System.Net
Imports System.Drawing
Imports System.Windows.Forms
Namespace BingImages
    Public Class BingImages
        Public savedFilePath As String
        Private ReadOnly bingURL As String = My.Settings.BingURL
        ''' <summary>
        ''' Field initializers run in declaration order, so bingURL is already set when this is
        ''' built.
        ''' </summary>
        Private ReadOnly downloadURL As String = bingURL & "/HPImageArchive.aspx?format=xml&idx=0&n=1"
        Private imgFolder As String
        Private imgResolution As String
        Private removeWatermark As Boolean
        ''' <summary>
        ''' Shared and returned as-is by GetFontByString, so every caller that falls back to it gets
        ''' this same instance.
        ''' </summary>
        Public Shared defaultWatermarkFont As New Font("微软雅黑", 10, FontStyle.Regular, GraphicsUnit.Point)

        Private watermarkOffsetX As Integer
        Private watermarkOffsetY As Integer
        ''' <summary>
        ''' When True, an image that already exists is downloaded and saved again, so new offsets
        ''' take effect.
        ''' </summary>
        Private blnOffsetChanged As Boolean

        Public Sub New(SavedFolder As String, ImageResolution As String, RemoveWatermarkDesc As Boolean, WatermarkXOffset As Integer, WatermarkYOffset As Integer, OffsetChanged As Boolean)
            imgFolder = SavedFolder
            imgResolution = ImageResolution
            removeWatermark = RemoveWatermarkDesc
            watermarkOffsetX = WatermarkXOffset
            watermarkOffsetY = WatermarkYOffset
            blnOffsetChanged = OffsetChanged
        End Sub

        ''' <summary>
        ''' Returns False on any exception, including a missing XML node or a failed download or
        ''' save, because SaveFullImage lets those errors through.
        ''' </summary>
        Public Function DownLoadImages() As Boolean
            Try
                Dim xmlDoc As New XmlDocument
                xmlDoc.Load(downloadURL)
                Dim ImgEndDate As String = xmlDoc.SelectSingleNode("/images/image/enddate").InnerText
                Dim ImgDescription As String = xmlDoc.SelectSingleNode("/images/image/copyright").InnerText
                Dim ImgBaseURL As String = xmlDoc.SelectSingleNode("/images/image/urlBase").InnerText
                Dim ImgDesc As String = ImgDescription.Split("(")(0).Trim()
                Dim ImgAuthor As String = ImgDescription.Split("(")(1).Trim()
                SaveFullImage(ImgBaseURL, ImgEndDate, ImgDesc, ImgAuthor)
                Return True
            Catch ex As Exception
            End Try
            Return False
        End Function

        Private Sub SaveFullImage(UrlBase As String, EndDate As String, ImgDesc As String, ImgAuthor As String)
            ' savedFilePath is set even when the download is skipped, so callers can always read
            ' it after a successful call.
            Dim imgURL As String = bingURL & UrlBase & "_" & imgResolution & ".jpg"
            Dim imgArr As String() = UrlBase.Split("=")
            ' Keeps the text after the last "=", for example "b" from "/a?id=b".
            Dim imgName As String = imgArr(imgArr.Length - 1)
            Dim imgSaveName As String = EndDate & "_" & imgName & "_" & imgResolution & "_" & ImgDesc & ".jpg"
            Dim unvalidNameChar As String() = New String() _
            {"<", ">", ":", """", "/", "\", "|", "?", "*"}
            ' Characters not allowed in Windows file names become "_", so a "/" in the description
            ' cannot create a subfolder.
            For Each tempChar As String In unvalidNameChar
                If imgSaveName.Contains(tempChar) Then
                    imgSaveName = imgSaveName.Replace(tempChar, "_")
                End If
            Next
            savedFilePath = Path.Combine(imgFolder, imgSaveName)
            If File.Exists(savedFilePath) AndAlso Not blnOffsetChanged Then
                Exit Sub
            Else
                Dim response As WebResponse = WebRequest.Create(imgURL).GetResponse()
                Dim bitmap As Bitmap = Image.FromStream(response.GetResponseStream())
                If Not removeWatermark Then
                    Try
                        ''添加图片水印
                        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap)
                        Dim highlightBrush As SolidBrush = New SolidBrush(Color.White)
                        Dim MyWatermarkFont As Font = GetFontByString(RegConfig.WatermarkFont)
                        Dim tf As New RectangleF
                        tf.Size = TextRenderer.MeasureText(ImgDesc, MyWatermarkFont)
                        Dim startPoint As New PointF
                        ' With a 1920x1080 bitmap, 300x20 measured text and offsets -10,-10,
                        ' BottomRight gives X=1610 and Y=1050; a position matching none of the
                        ' four leaves the start at 0,0.
                        If RegConfig.WatermarkPosition = Watermark.WatermarkPosition.BottomRight.ToString() Then
                            startPoint.X = bitmap.Width - tf.Width + watermarkOffsetX
                            startPoint.Y = bitmap.Height - tf.Height + watermarkOffsetY
                        ElseIf RegConfig.WatermarkPosition = Watermark.WatermarkPosition.TopRight.ToString() Then
                            startPoint.X = bitmap.Width - tf.Width + watermarkOffsetX
                            startPoint.Y = watermarkOffsetY
                        ElseIf RegConfig.WatermarkPosition = Watermark.WatermarkPosition.BottomLeft.ToString() Then
                            startPoint.X = watermarkOffsetX
                            startPoint.Y = bitmap.Height - tf.Height + watermarkOffsetY
                        ElseIf RegConfig.WatermarkPosition = Watermark.WatermarkPosition.TopLeft.ToString() Then
                            startPoint.X = watermarkOffsetX
                            startPoint.Y = watermarkOffsetY
                        End If
                        ' Widens DrawString's layout rectangle past the TextRenderer measurement,
                        ' so the text is less likely to wrap inside it.
                        Dim extraWidth As Int16 = 50
                        tf.Location = startPoint
                        tf.Size = New Size(tf.Width + extraWidth, tf.Height)
                        Dim shadowBrush As New SolidBrush(SystemColors.ControlDarkDark)
                        ' The four shadow passes land at x-1, x+1, y-1 and y+1 around the start
                        ' point, and the last offset returns to it for the white pass, giving a
                        ' dark outline.
                        tf.Offset(-1, 0)
                        g.DrawString(ImgDesc, MyWatermarkFont, shadowBrush, tf)
                        tf.Offset(2, 0)
                        g.DrawString(ImgDesc, MyWatermarkFont, shadowBrush, tf)
                        tf.Offset(-1, -1)
                        g.DrawString(ImgDesc, MyWatermarkFont, shadowBrush, tf)
                        tf.Offset(0, 2)
                        g.DrawString(ImgDesc, MyWatermarkFont, shadowBrush, tf)

                        tf.Offset(0, -1)
                        g.DrawString(ImgDesc, MyWatermarkFont, highlightBrush, tf)
                        g.Dispose()
                        highlightBrush.Dispose()
                        shadowBrush.Dispose()

                    Catch ex As Exception

                    End Try
                End If
                Try
                    ' PropertyItem has no public constructor, so an existing item is reused as a
                    ' template; an image with no items throws here and is saved without the
                    ' author.
                    Dim tProperty = bitmap.PropertyItems(0)
                    SetProperty(tProperty, &H8298, ImgAuthor)
                    bitmap.SetPropertyItem(tProperty)
                Catch ex As Exception

                End Try

                bitmap.Save(savedFilePath)
                bitmap.Dispose()
                response.Close()
            End If
        End Sub

        Private Sub SetProperty(ByRef prop As System.Drawing.Imaging.PropertyItem, ByVal iId As Integer, ByVal sTxt As String)
            ' Room for one byte per character plus a terminating zero; CByte throws for any
            ' character above 255, which the caller's Try absorbs.
            Dim iLen As Integer = sTxt.Length + 1
            Dim bTxt(iLen - 1) As Byte
            For i As Integer = 0 To iLen - 2
                bTxt(i) = CByte(AscW(sTxt.Chars(i)))
            Next
            bTxt(iLen - 1) = 0
            prop.Id = iId
            prop.Type = 2
            prop.Value = bTxt
            prop.Len = iLen
        End Sub

        ''' <summary>
        ''' Falls back to the default font on an empty string or any parse or construction error.
        ''' </summary>
        Public Shared Function GetFontByString(ByVal sFont As String) As Font
            Dim rtFont As Font = defaultWatermarkFont
            If sFont <> "" Then
                Try
                    Dim newFontName As String = ""
                    Dim newSize As Single
                    Dim newFontStyle As FontStyle = FontStyle.Regular
                    Dim newUnit As GraphicsUnit = GraphicsUnit.Point
                    Dim newGdiCharSet As Byte
                    Dim newGdiVerticalFont As Boolean

                    ' Drops the first and last characters, then all spaces; "[Font:Arial,Size:10]"
                    ' becomes "Font:Arial,Size:10", and a font name containing spaces loses them.
                    sFont = sFont.Substring(1, sFont.Length - 2)

                    sFont = Replace(sFont, " ", "")
                    Dim vsplit() As String = Split(sFont, ",")
                    For Each v As String In vsplit
                        Dim strArr As String() = Split(Trim(v), ":")
                        ' Pieces without a colon and unrecognised keys are ignored; the style
                        ' always stays Regular.
                        If strArr.GetUpperBound(0) > 0 Then
                            If strArr(0) = "Font" Then
                                newFontName = strArr(1)
                            ElseIf strArr(0) = "Size" Then
                                newSize = CSng(strArr(1))
                            ElseIf strArr(0) = "Units" Then
                                newUnit = CInt(strArr(1))
                            ElseIf strArr(0) = "GdiCharSet" Then
                                newGdiCharSet = CByte(strArr(1))
                            ElseIf strArr(0) = "GdiVerticalFont" Then
                                newGdiVerticalFont = CBool(strArr(1))
                            End If
                        End If
                    Next
                    rtFont = New Font(newFontName, newSize, newFontStyle, newUnit, newGdiCharSet, newGdiVerticalFont)
                Catch ex As Exception

                End Try
            End If
            Return rtFont
        End Function

    End Class
End Namespace
