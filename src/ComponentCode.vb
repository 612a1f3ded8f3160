Namespace Global.System.IO
    ''' <summary>
    ''' The striped image ProgressbarStripped animates. That control reads it as IO.ComponentCode.*,
    ''' and with the project's System import IO is System.IO, so the class is declared there. Each
    ''' colour's PNG comes as five base64 pieces the caller joins in order: piece one is the PNG
    ''' signature and header (the same 33 bytes for every colour, so a scheme may start with another
    ''' colour's piece one), piece three the rest, and the other pieces are empty.
    ''' </summary>
    Public NotInheritable Class ComponentCode

        Public Shared Function GetProgressBar() As String
            Return "ProgressbarStripped"
        End Function

        Public Shared ReadOnly Property GetPng_black_one As String = Piece(Color.Black, 1)
        Public Shared ReadOnly Property GetPng_black_two As String = Piece(Color.Black, 2)
        Public Shared ReadOnly Property GetPng_black_three As String = Piece(Color.Black, 3)
        Public Shared ReadOnly Property GetPng_black_four As String = Piece(Color.Black, 4)
        Public Shared ReadOnly Property GetPng_black_five As String = Piece(Color.Black, 5)
        Public Shared ReadOnly Property GetPng_cyan_one As String = Piece(Color.Cyan, 1)
        Public Shared ReadOnly Property GetPng_cyan_two As String = Piece(Color.Cyan, 2)
        Public Shared ReadOnly Property GetPng_cyan_three As String = Piece(Color.Cyan, 3)
        Public Shared ReadOnly Property GetPng_cyan_four As String = Piece(Color.Cyan, 4)
        Public Shared ReadOnly Property GetPng_cyan_five As String = Piece(Color.Cyan, 5)
        Public Shared ReadOnly Property GetPng_green_three As String = Piece(Color.Green, 3)
        Public Shared ReadOnly Property GetPng_green_four As String = Piece(Color.Green, 4)
        Public Shared ReadOnly Property GetPng_green_five As String = Piece(Color.Green, 5)
        Public Shared ReadOnly Property GetPng_red_three As String = Piece(Color.Red, 3)
        Public Shared ReadOnly Property GetPng_red_four As String = Piece(Color.Red, 4)
        Public Shared ReadOnly Property GetPng_red_five As String = Piece(Color.Red, 5)
        Public Shared ReadOnly Property GetPng_yellow_three As String = Piece(Color.Yellow, 3)
        Public Shared ReadOnly Property GetPng_yellow_four As String = Piece(Color.Yellow, 4)
        Public Shared ReadOnly Property GetPng_yellow_five As String = Piece(Color.Yellow, 5)
        Public Shared ReadOnly Property GetPng_blue_two As String = Piece(Color.Blue, 2)
        Public Shared ReadOnly Property GetPng_blue_three As String = Piece(Color.Blue, 3)
        Public Shared ReadOnly Property GetPng_blue_four As String = Piece(Color.Blue, 4)
        Public Shared ReadOnly Property GetPng_blue_five As String = Piece(Color.Blue, 5)

        Private Shared Function Piece(c As Color, n As Integer) As String
            If n <> 1 AndAlso n <> 3 Then Return String.Empty
            Dim png As Byte() = StripedPng(c)
            Return If(n = 1, Convert.ToBase64String(png, 0, 33), Convert.ToBase64String(png, 33, png.Length - 33))
        End Function

        ''' <summary>
        ''' 80 x 19 pixels of diagonal stripes, 10 pixels of the colour and 10 of a lighter shade.
        ''' The period of 20 divides the 40-pixel frames the control cuts, so tiled frames join up.
        ''' </summary>
        Private Shared Function StripedPng(c As Color) As Byte()
            Dim light As Color = ControlPaint.LightLight(c)
            Using bmp As New Bitmap(80, 19, Imaging.PixelFormat.Format32bppArgb), ms As New MemoryStream
                For x As Integer = 0 To bmp.Width - 1
                    For y As Integer = 0 To bmp.Height - 1
                        bmp.SetPixel(x, y, If((x + y) Mod 20 < 10, c, light))
                    Next
                Next
                bmp.Save(ms, Imaging.ImageFormat.Png)
                Return ms.ToArray()
            End Using
        End Function

    End Class
End Namespace
