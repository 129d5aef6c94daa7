' Turns a text description of a font into a Font, falling back to the shared default. The input
' loses one wrapping character at each end and its null characters, then splits into
' CRLF-separated key=value lines. Recognized keys fill the Font constructor arguments, and any
' failure is swallowed so the default is returned.
Namespace BingImages
Module PublicFunction

    Public defaultWatermarkFont As Font = New Font("Segoe UI", 10, FontStyle.Regular, GraphicsUnit.Point)

    Public Function GetFontByString(ByVal sFont As String) As Font
        Dim rtFont As Font = defaultWatermarkFont
        Try
            If sFont <> "" Then
                Dim strName As String = ""
                Dim strSize As Single
                Dim strStyle As FontStyle = FontStyle.Regular
                Dim strUnit As GraphicsUnit = GraphicsUnit.Point
                Dim bGdiVerticalFont As Byte
                Dim bGdiPlusVerticalFont As Boolean

                ' A one-character input gives a negative length here, which throws and yields the
                ' default.
                sFont = sFont.Substring(1, sFont.Length - 2)
                sFont = Replace(sFont, vbNullChar, vbNullString, 1, -1, vbBinaryCompare)

                Dim astrKeyValue() As String
                Dim astrFont() As String = Split(sFont, vbCrLf)
                Dim strLine As String
                For Each strLine In astrFont

                    astrKeyValue = Split(Trim(strLine), "=")
                    ' Lines without "=" are skipped; a value containing "=" keeps only the text
                    ' before its second "=".
                    If astrKeyValue.GetUpperBound(0) > 0 Then
                        If astrKeyValue(0) = "name" Then
                            strName = astrKeyValue(1)
                        ElseIf astrKeyValue(0) = "size" Then
                            strSize = astrKeyValue(1)
                        ElseIf astrKeyValue(0) = "style" Then
                            ' Late-bound string conversion, so style is given numerically, for
                            ' example "1" for Bold.
                            strStyle = astrKeyValue(1)
                        ElseIf astrKeyValue(0) = "unit" Then
                            strUnit = astrKeyValue(1)
                        ElseIf astrKeyValue(0) = "gdiverticalfont" Then
                            bGdiVerticalFont = astrKeyValue(1)
                        ElseIf astrKeyValue(0) = "gdipverticalfont" Then
                            bGdiPlusVerticalFont = astrKeyValue(1)
                        End If
                    End If

                Next

                ' A missing size leaves zero, which the Font constructor rejects, so the default
                ' is returned.
                rtFont = New Font(strName, strSize, strStyle, strUnit, bGdiVerticalFont, bGdiPlusVerticalFont)

            End If
        Catch ex As Exception
        End Try
        Return rtFont
    End Function

End Module
End Namespace
