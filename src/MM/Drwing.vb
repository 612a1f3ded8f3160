Namespace MM

    ''' <summary>Small drawing helpers: images from Base64, resizing, icons, colours, arrows.</summary>
    Public NotInheritable Class Drwing

        ''' <summary>Image from Base64 text; Nothing for empty text.</summary>
        Public Shared Function ImageFromBase64String(s As String) As Image
            If String.IsNullOrWhiteSpace(s) Then Return Nothing
            Using ms As New MemoryStream(Convert.FromBase64String(s))
                Return New Bitmap(Image.FromStream(ms))
            End Using
        End Function

        ''' <summary>A new image of width x height (the picture fitted and centred when keepAspectRatio);
        ''' the source is disposed when disposeSource. Nothing for Nothing.</summary>
        Public Shared Function ResizeImage(img As Image, width As Integer, height As Integer, keepAspectRatio As Boolean, disposeSource As Boolean) As Image
            If img Is Nothing Then Return Nothing
            Dim r As New Rectangle(0, 0, width, height)
            If keepAspectRatio Then
                Dim f = Math.Min(width / img.Width, height / img.Height)
                r = New Rectangle(CInt((width - img.Width * f) / 2), CInt((height - img.Height * f) / 2), CInt(img.Width * f), CInt(img.Height * f))
            End If
            Dim b As New Bitmap(width, height)
            Using g = Graphics.FromImage(b)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(img, r)
            End Using
            If disposeSource Then img.Dispose()
            Return b
        End Function

        ''' <summary>The OLE colour moved towards white by amount (0 keeps it, 255 gives white).</summary>
        Public Shared Function WhitenColor(oleColor As Integer, amount As Integer) As Integer
            Dim c = ColorTranslator.FromOle(oleColor)
            Dim a = Math.Max(0, Math.Min(255, amount))
            Dim w = Function(v As Integer) v + (255 - v) * a \ 255
            Return ColorTranslator.ToOle(Color.FromArgb(w(c.R), w(c.G), w(c.B)))
        End Function

        Public Shared Function ConvertImageToIcon(img As Image) As Icon
            Using b As New Bitmap(img)
                Return Icon.FromHandle(b.GetHicon())
            End Using
        End Function

        Public Shared Function MeasureString(s As String, f As Font) As SizeF
            Using b As New Bitmap(1, 1), g = Graphics.FromImage(b)
                Return g.MeasureString(s, f)
            End Using
        End Function

        ''' <summary>A line from (x1,y1) to (x2,y2) with an arrow head of size headSize at the end.</summary>
        Public Shared Sub DrawArrow(g As Graphics, p As Pen, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, headSize As Integer)
            g.DrawLine(p, x1, y1, x2, y2)
            Dim a = Math.Atan2(y2 - y1, x2 - x1)
            For Each d In {Math.PI * 5 / 6, -Math.PI * 5 / 6}
                g.DrawLine(p, x2, y2, CSng(x2 + headSize * Math.Cos(a + d)), CSng(y2 + headSize * Math.Sin(a + d)))
            Next
        End Sub
    End Class

End Namespace
