' Provides image and window effects on GDI+ bitmaps and Windows Forms: grey-scaling, brightness,
' negative, blending, pixelating, block blur, XOR inversion, number badges, drop shadows, and
' animated fades and slides of labels and forms. Pixel work goes either through GetPixel/SetPixel
' or through LockBits byte buffers. Small colour helpers are shared: CalcColorDiff interpolates
' one channel and feeds blending, averaging, label fading and matrix blurring, and
' ColorSetBrightness and its ARGB twin feed the two brightness methods. Some methods change and
' return the bitmap passed in, others return a new one, and DropShadow replaces its ByRef
' argument. Many methods catch errors and hand them to ReportError, which only logs when WR was
' set through the constructor.
Imports System.Drawing.Drawing2D

Namespace GalteZa.Effects
Public Class DLEffects

    ''' <summary>
    ''' Read only by SwapForms: 1 cross-fades the two forms in place, 2 slides them horizontally,
    ''' and 3 slides them while cross-fading.
    ''' </summary>
    Public Enum SwapEffectEnum
        SwapEffectFadeOutFadeIn = 1
        SwapEffectScrollOutScrollIn = 2
        SwapEffectFadeOutFadeInScrollOutScrollIn = 3
    End Enum

    ''' <summary>
    ''' Tells SwapForms which way Form1 leaves the screen; Form2 comes in from the opposite edge.
    ''' </summary>
    Public Enum SwapDirectionEnum
        ToTheLeft = 0
        ToTheRight = 1
    End Enum

    ''' <summary>
    ''' Tells DropShadow whether to flip the canvas holding the stretched shadow before drawing, and
    ''' where to place the source image inside the enlarged output.
    ''' </summary>
    Public Enum ShadowDirections
        TOP_RIGHT = 1
        BOTTOM_RIGHT = 2
        BOTTOM_LEFT = 3
        TOP_LEFT = 4
    End Enum

    ''' <summary>
    ''' Logging target used by ReportError. It stays Nothing when the parameterless constructor is
    ''' used, and then caught errors are dropped without a trace.
    ''' </summary>
    Public Property WR As GalteZa.Common.DLProjectWrapper

    Public Sub New()
    End Sub

    Public Sub New(LoggerWrapperClass As GalteZa.Common.DLProjectWrapper)
        WR = LoggerWrapperClass
    End Sub

    ' Create small numbers inside the bitmap
    Public Function embedNumberInIcon(thenumber As Integer, theImage As System.Drawing.Bitmap, Optional BackColor As System.Drawing.Brush = Nothing, Optional ForeColor As System.Drawing.Brush = Nothing, Optional BorderColor As System.Drawing.Brush = Nothing) As System.Drawing.Bitmap
        ' The badge is drawn on a clone, so the caller's bitmap is never painted on, and a failure
        ' returns that clone as far as it was drawn.
        Dim bmp As Bitmap = theImage.Clone
        Dim g As System.Drawing.Graphics
        Try
            ' Unset brushes fall back to a red disc with white text, and the border takes the text
            ' brush, so by default the outline blends into the digits.
            If BackColor Is Nothing Then BackColor = Brushes.Red
            If ForeColor Is Nothing Then ForeColor = Brushes.White
            If BorderColor Is Nothing Then BorderColor = ForeColor

            g = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias

            ' The disc is a fixed 14 by 14 circle at (1,1), so it fills the top-left 16 by 16
            ' pixels regardless of the image size.
            g.FillEllipse(BackColor, New Rectangle(1, 1, 14, 14))

            Dim p As New Pen(BorderColor)
            g.DrawEllipse(p, New Rectangle(1, 1, 14, 14))
            Dim pointin As PointF
            ' One-digit values start further right so they sit near the disc centre; two or more
            ' digits start at the left edge. For example, 7 draws from (4.5,3) and 12 draws from
            ' (1,3). Negative numbers are below 10 and also take the first position.
            If thenumber < 10 Then pointin = New PointF(4.5F, 3) Else pointin = New PointF(1, 3)
            g.DrawString(thenumber.ToString, New Font("Arial", 7, FontStyle.Bold), ForeColor, pointin)

        Catch ex As Exception
            ReportError(ex)
        End Try
        Return bmp
    End Function

    ''' <summary>
    ''' Level 255 turns each pixel into its grey average. A lower Level moves each channel at most
    ''' Level units toward that average, giving a partial desaturation. Alpha is always carried
    ''' over.
    ''' </summary>
    Public Function MakeImageBlackAndWhite(img As System.Drawing.Bitmap, Optional ByVal TransparencyKey As System.Drawing.Color = Nothing, Optional Level As Integer = 255) As System.Drawing.Bitmap


        Try
            Dim tmp As Bitmap
            ' Pixels are read from and written to this clone, so img itself is never changed.
            tmp = CType(img.Clone, Bitmap)
            Dim GrayLevel As Integer
            Dim GrayColor As Color
            Dim r As Byte
            Dim g As Byte
            Dim b As Byte
            If Not (img Is Nothing) Then
                For ImgX As Integer = 0 To img.Width - 1
                    For ImgY As Integer = 0 To img.Height - 1
                        ' Only the exact colour with all four components at zero is skipped; other
                        ' pixels with zero alpha are still recoloured.
                        GrayColor = CType(tmp.GetPixel(ImgX, ImgY), Color)
                        ' Is this pixel transparent?
                        If Not GrayColor = System.Drawing.Color.FromArgb(0, 0, 0, 0) Then
                            ' Calculate the color
                            GrayLevel = (CType(GrayColor.R, Integer) + CType(GrayColor.G, Integer) + CType(GrayColor.B, Integer)) / 3
                            If Level = 255 Then
                                ' IF LEVEL REQUESTED IS MAXIMUM THEN DONT ENTER THE COLOR DIFF METHOD.
                                tmp.SetPixel(ImgX, ImgY, Color.FromArgb(GrayColor.A, GrayLevel, GrayLevel, GrayLevel))
                            Else
                                ' ELSE CREATE A RESULT OF THE INPUT LEVEL TO THE MAX COLOR
                                r = GrayColor.R
                                g = GrayColor.G
                                b = GrayColor.B
                                ' Example with Level 40 and a pixel of R=200, G=100, B=0: the grey
                                ' level is (200+100+0)/3 = 100, so R becomes 160, G stays 100 and
                                ' B becomes 40. Each result lies between the old value and the
                                ' grey level, so it fits back into a Byte.
                                r = NumberTowardsRange(r, GrayLevel, Level)
                                g = NumberTowardsRange(g, GrayLevel, Level)
                                b = NumberTowardsRange(b, GrayLevel, Level)
                                tmp.SetPixel(ImgX, ImgY, Color.FromArgb(GrayColor.A, CType(r, Integer), CType(g, Integer), CType(b, Integer)))
                            End If
                        End If
                    Next
                Next
            End If
            Return tmp
        Catch ex As Exception
            ReportError(ex)
        End Try
        ' Reached only after an exception was caught, for example when Clone fails on a null img.
        Return Nothing
    End Function

    ''' <summary>
    ''' A positive percentage moves each channel toward 255 by that fraction of its remaining
    ''' headroom. A negative one removes that fraction of the channel itself and then raises each
    ''' channel to MinimumColor's when a non-empty MinimumColor is given. Between -100 and 100 every
    ''' result fits in a Byte; values outside that range can overflow the conversion, and the catch
    ''' then returns InColor unchanged.
    ''' </summary>
    Public Function ColorSetBrightness(InColor As System.Drawing.Color, BrightnessBalancePercent As Short, Optional MinimumColor As System.Drawing.Color = Nothing) As System.Drawing.Color
        ' INPUT: COLOR
        '        Brightness balance (-100% .. +100%) (negative number lowers the brightness. positive number highers it)
        Dim ChangedColor As Color = InColor
        Dim RColor As Byte
        Dim GColor As Byte
        Dim BColor As Byte
        Try


            RColor = ChangedColor.R
            GColor = ChangedColor.G
            BColor = ChangedColor.B
            If BrightnessBalancePercent >= 0 Then
                ' INCREASE THE BRIGHTNESS
                RColor = CType(RColor + CType((255 - RColor) * BrightnessBalancePercent / 100, Byte), Byte)
                GColor = CType(GColor + CType((255 - GColor) * BrightnessBalancePercent / 100, Byte), Byte)
                BColor = CType(BColor + CType((255 - BColor) * BrightnessBalancePercent / 100, Byte), Byte)
            Else
                ' DECREASE THE BRIGHTNESS GRADUALLY. THE LESS BRIGHT A COLOR WILL BE
                RColor = CType(RColor + CType((RColor * BrightnessBalancePercent), Short) / 100, Byte)
                GColor = CType(GColor + CType((GColor * BrightnessBalancePercent), Short) / 100, Byte)
                BColor = CType(BColor + CType((BColor * BrightnessBalancePercent), Short) / 100, Byte)
                ' Comparing with Nothing compares with the empty Color, so the default argument
                ' skips the floor entirely.
                If Not MinimumColor = Nothing Then
                    If RColor < MinimumColor.R Then RColor = MinimumColor.R
                    If GColor < MinimumColor.G Then GColor = MinimumColor.G
                    If BColor < MinimumColor.B Then BColor = MinimumColor.B
                End If
            End If

            ChangedColor = Color.FromArgb(InColor.A, RColor, GColor, BColor)
        Catch ex As Exception
            ReportError(ex)
        End Try
        Return ChangedColor
    End Function

    ''' <summary>
    ''' Applies the same arithmetic as ColorSetBrightness to raw channel bytes and returns them in
    ''' the order A, R, G, B. If anything throws, the array built from the unchanged inputs is
    ''' returned.
    ''' </summary>
    Public Function ColorSetBrightnessARGB(A As Byte, R As Byte, G As Byte, B As Byte, BrightnessBalancePercent As Short, Optional MinimumColor As System.Drawing.Color = Nothing) As Byte()

        ' INPUT: COLOR
        '        Brightness balance (-100% .. +100%) (negative number lowers the brightness. positive number highers it)
        Dim ReturnColorValue() As Byte = New Byte() {A, R, G, B}
        Try
            If BrightnessBalancePercent >= 0 Then
                ' INCREASE THE BRIGHTNESS
                R = CType(R + CType((255 - R) * BrightnessBalancePercent / 100, Byte), Byte)
                G = CType(G + CType((255 - G) * BrightnessBalancePercent / 100, Byte), Byte)
                B = CType(B + CType((255 - B) * BrightnessBalancePercent / 100, Byte), Byte)
            Else
                ' DECREASE THE BRIGHTNESS GRADUALLY. THE LESS BRIGHT A COLOR WILL BE
                R = CType(R + CType((R * BrightnessBalancePercent), Short) / 100, Byte)
                G = CType(G + CType((G * BrightnessBalancePercent), Short) / 100, Byte)
                B = CType(B + CType((B * BrightnessBalancePercent), Short) / 100, Byte)
                If Not MinimumColor = Nothing Then
                    If R < MinimumColor.R Then R = MinimumColor.R
                    If G < MinimumColor.G Then G = MinimumColor.G
                    If B < MinimumColor.B Then B = MinimumColor.B
                End If
            End If

            ReturnColorValue = New Byte() {A, R, G, B}

        Catch ex As Exception
            ReportError(ex)
        End Try
        Return ReturnColorValue
    End Function

    ''' <summary>
    ''' Works in place: tmp is the same object as img, so the caller's bitmap is changed and then
    ''' returned. Each pixel goes through ColorSetBrightness.
    ''' </summary>
    Public Function ImageChangeBrightness(img As System.Drawing.Bitmap, BrightnessBalancePercent As Integer, Optional MinimumColor As System.Drawing.Color = Nothing) As System.Drawing.Bitmap
        ' THIS FUNCTION WILL INTRODUCE A CHANGE IN BRIGHTNESS OF AN IMAGE
        ' INPUT: BITMAP, BRIGHTNESS FACTOR (-100 .. +100)
        ' OUTPUT: CHANGED BITMAP
        Dim tmp As Bitmap = img
        Try
            ' IF NO MINIMUM COLOR DEFINED THEN ASSIGN IT TO PITCH BLACK.
            If MinimumColor = Nothing Then MinimumColor = System.Drawing.Color.Black
            Dim color As Color
            If Not tmp Is Nothing Then
                For ImgX As Integer = 0 To img.Width - 1
                    For ImgY As Integer = 0 To img.Height - 1
                        color = CType(tmp.GetPixel(ImgX, ImgY), Color)
                        tmp.SetPixel(ImgX, ImgY, ColorSetBrightness(color, BrightnessBalancePercent, MinimumColor))
                    Next
                Next
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
        Return tmp
    End Function

    ''' <summary>
    ''' Reads every source byte through LockBits, transforms it in a managed array, and writes the
    ''' result into a new bitmap with the same size and pixel format. The source bitmap's pixels are
    ''' not changed. MinimumColor is passed on as given, so the default empty colour applies no
    ''' floor.
    ''' </summary>
    Public Function ImageChangeBrightnessFast(img As System.Drawing.Bitmap, BrightnessBalancePercent As Integer, Optional MinimumColor As System.Drawing.Color = Nothing) As System.Drawing.Bitmap
        ' THIS FUNCTION WILL INTRODUCE A CHANGE IN BRIGHTNESS OF AN IMAGE
        ' INPUT: BITMAP, BRIGHTNESS FACTOR (-100 .. +100)
        ' OUTPUT: CHANGED BITMAP
        Dim NEwImage = New Bitmap(img.Width, img.Height, img.PixelFormat)
        Try
            Dim ImgBytes As Byte()
            ' The lock is read-only because the bytes are copied out at once and all changes go to
            ' the new bitmap. Stride can be negative for bottom-up bitmaps, hence the Abs in the
            ' size.
            Dim bmData = img.LockBits(New Rectangle(0, 0, img.Width, img.Height), System.Drawing.Imaging.ImageLockMode.ReadOnly, img.PixelFormat)
            Dim ptr As IntPtr = bmData.Scan0
            Dim dataSize As Integer = (Math.Abs(bmData.Stride) * img.Height)
            ReDim ImgBytes(dataSize - 1)
            System.Runtime.InteropServices.Marshal.Copy(ptr, ImgBytes, 0, dataSize)
            Dim ColorB As Byte()
            ' A pixel's bytes run B, G, R and then, in 32-bit formats, alpha, which is passed as
            ' the untouched A. In 24-bit formats that fourth byte belongs to the next pixel and is
            ' handed back unchanged.
            For x = 0 To (ImgBytes.Length - 4) Step Image.GetPixelFormatSize(img.PixelFormat) \ 8
                ' The loop steps by the bytes per pixel (4 for 32-bit, 3 for 24-bit). It stops
                ' four bytes before the end, so the x+3 read stays inside the buffer.
                ColorB = ColorSetBrightnessARGB(ImgBytes(x + 3), ImgBytes(x + 2), ImgBytes(x + 1), ImgBytes(x), CType(BrightnessBalancePercent, Short), MinimumColor)
                ' ColorSetBrightnessARGB returns A, R, G, B, so the array is unpacked in reverse
                ' to restore the memory order B, G, R, A.
                ImgBytes(x) = ColorB(3)
                ImgBytes(x + 1) = ColorB(2)
                ImgBytes(x + 2) = ColorB(1)
                ImgBytes(x + 3) = ColorB(0)
            Next
            ' The transformed buffer is written into the new bitmap in one copy, using the same
            ' byte count that was read from the source.
            Dim newbmData = NEwImage.LockBits(New Rectangle(0, 0, img.Width, img.Height), System.Drawing.Imaging.ImageLockMode.WriteOnly, img.PixelFormat)
            Dim Newptr As IntPtr = newbmData.Scan0
            System.Runtime.InteropServices.Marshal.Copy(ImgBytes, 0, Newptr, dataSize)
            img.UnlockBits(bmData)
            NEwImage.UnlockBits(newbmData)
        Catch ex As Exception
            ' If anything throws, the new bitmap is still returned, possibly without the
            ' transformed pixels.
            ReportError(ex, "FX.ImageChangeBrightnessFast")
        End Try
        Return NEwImage
    End Function


    ''' <summary>
    ''' Inverts each colour channel as |c - 255|, which equals 255 - c (for example, 30 becomes
    ''' 225), and keeps alpha as it is.
    ''' </summary>
    Private Function ColorSetNegative(InColor As System.Drawing.Color) As System.Drawing.Color
        Dim RColor As Byte
        Dim GColor As Byte
        Dim BColor As Byte

        RColor = InColor.R
        GColor = InColor.G
        BColor = InColor.B
        Return Color.FromArgb(InColor.A, Math.Abs(RColor - 255), Math.Abs(GColor - 255), Math.Abs(BColor - 255))
    End Function

    ''' <summary>
    ''' Inverts the passed bitmap in place and returns the same object, so the caller's original
    ''' pixels are lost.
    ''' </summary>
    Public Function NegativeImage(img As System.Drawing.Bitmap) As System.Drawing.Bitmap
        Dim color As Color
        For ImgX As Integer = 0 To img.Width - 1
            For ImgY As Integer = 0 To img.Height - 1
                color = CType(img.GetPixel(ImgX, ImgY), Color)
                img.SetPixel(ImgX, ImgY, ColorSetNegative(color))
            Next
        Next
        Return img
    End Function
    ' Turns a number A into a number B that is closer to C. 
    ' TheNumber = A: TheDesiredNumber = C: TheDiff = the difference number to be applied to the number A
    Private Function NumberTowardsRange(TheNumber As Integer, TheDesiredNumber As Integer, TheDIff As Integer)
        ' Moves TheNumber by TheDIff toward TheDesiredNumber but never past it. For example, (10,
        ' 50, 15) gives 25, and (40, 50, 15) stops at 50. If TheNumber already equals the target,
        ' none of the branches match and it comes back unchanged. The function has no declared
        ' return type, so it returns an Object that callers convert.
        Dim ret As Integer = TheNumber
        If TheNumber < TheDesiredNumber And TheNumber + TheDIff < TheDesiredNumber Then
            ret = TheNumber + TheDIff
        ElseIf TheNumber < TheDesiredNumber And TheNumber + TheDIff >= TheDesiredNumber Then
            ret = TheDesiredNumber
        ElseIf TheNumber > TheDesiredNumber And TheNumber - TheDIff > TheDesiredNumber Then
            ret = TheNumber - TheDIff
        ElseIf TheNumber > TheDesiredNumber And TheNumber - TheDIff <= TheDesiredNumber Then
            ret = TheDesiredNumber
        End If
        Return ret

    End Function
    ''' <summary>
    ''' Forwards the exception to WR with the fixed source name "DLEffects" at error severity. It
    ''' does nothing when no wrapper was supplied.
    ''' </summary>
    Private Sub ReportError(Ex As Exception, Optional ExtraString As String = "")
        If Not WR Is Nothing Then WR.ReportError(Ex, "DLEffects", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
    End Sub

    ''' <summary>
    ''' Linear interpolation of one channel from Col1 toward Col2, with Balance as a percentage.
    ''' Values below 0 return Col1 and values above 100 return Col2. Example: Col1=200, Col2=100,
    ''' Balance 30 gives a difference of 100, scaled to 30, so the result is 200-30 = 170. Fractions
    ''' round half-to-even when converted to Byte.
    ''' </summary>
    Public Function CalcColorDiff(Col1 As Short, Col2 As Short, Balance As Short) As Byte
        Dim ColorDiff As Byte = 0
        If Balance < 0 Then
            Return Col1
        ElseIf Balance > 100 Then
            Return Col2
        ElseIf Col1 = Col2 Then
            Return Col1
        End If
        ' Callers pass byte channels, so the absolute difference is at most 255 and fits the Byte.
        ColorDiff = CType(Math.Abs(Col1 - Col2), Byte)
        ColorDiff = CType(ColorDiff * Balance / 100, Byte)
        If Col2 > Col1 Then
            ColorDiff = CType(Col1 + ColorDiff, Byte)
        Else
            ColorDiff = CType(Col1 - ColorDiff, Byte)
        End If
        Return ColorDiff

    End Function

    ''' <summary>
    ''' Returns a new 32-bit ARGB bitmap of the requested size; no pixel buffer is supplied
    ''' (IntPtr.Zero).
    ''' </summary>
    Public Function CreateEmptyBitmap(width As Integer, height As Integer, col As Color) As Bitmap
        Dim NewImage As New System.Drawing.Bitmap(width, height, 0, Drawing.Imaging.PixelFormat.Format32bppArgb, IntPtr.Zero)
        Return NewImage
    End Function

    ''' <summary>
    ''' Blends the two images channel by channel through CalcColorDiff. Balance 0 keeps img1's value
    ''' and 100 takes img2's. The result is a new bitmap in img1's pixel format.
    ''' </summary>
    Public Function BlendImageFast(img1 As System.Drawing.Bitmap, img2 As System.Drawing.Bitmap, Optional Balance As Integer = 50, Optional TransparentColor As Color = Nothing) As Bitmap
        Dim NewImage As Bitmap
        Dim width As Integer
        Dim height As Integer

        ' The output covers only the overlap of the two images: 100x40 and 80x60, for example,
        ' give 80x40.
        If img2.Width > img1.Width Then width = img1.Width Else width = img2.Width
        If img2.Height > img1.Height Then height = img1.Height Else height = img2.Height

        NewImage = New System.Drawing.Bitmap(width, height, img1.PixelFormat)


        Try
            ' Lock the bitmap's bits.  
            Dim rect As New Rectangle(0, 0, width, height)
            ' Both inputs are copied to the overlap in img1's pixel format, so both buffers and the
            ' output share one layout, and the caller's bitmaps are never left locked.
            img1 = img1.Clone(rect, img1.PixelFormat)
            img2 = img2.Clone(rect, img1.PixelFormat)
            Dim bmpData1 As System.Drawing.Imaging.BitmapData = _
                img1.LockBits(rect, System.Drawing.Imaging.ImageLockMode.ReadOnly, img1.PixelFormat)
            Dim ptr1 As IntPtr = bmpData1.Scan0

            ' Declare an array to hold the bytes of the bitmap.
            Dim bytes1 As Integer = Math.Abs(bmpData1.Stride) * height
            Dim rgbValues1 As Byte() = New Byte(bytes1 - 1) {}

            ' Copy the RGB values into the array.
            Runtime.InteropServices.Marshal.Copy(ptr1, rgbValues1, 0, bytes1)

            Dim bmpData2 As System.Drawing.Imaging.BitmapData = _
                img2.LockBits(rect, System.Drawing.Imaging.ImageLockMode.ReadOnly, img2.PixelFormat)
            Dim ptr2 As IntPtr = bmpData2.Scan0
            Dim bytes2 As Integer = Math.Abs(bmpData2.Stride) * height
            Dim rgbValues2 As Byte() = New Byte(bytes2 - 1) {}

            Runtime.InteropServices.Marshal.Copy(ptr2, rgbValues2, 0, bytes2)

            ' Loop through the packed pixels and do the function!
            For i As Integer = 0 To rgbValues1.Length - 4 Step 3
                ' Alpha value [i] is not touched if not in the list below.
                ' Blue value Is rgbvalues[i + 1],
                ' Green Is rgbvalues[i + 2],
                ' And Red Is rgbvalues[i + 3].

                rgbValues1(i + 1) = CalcColorDiff(rgbValues1(i + 1), rgbValues2(i + 1), CType(Balance, Short))
                rgbValues1(i + 2) = CalcColorDiff(rgbValues1(i + 2), rgbValues2(i + 2), CType(Balance, Short))
                rgbValues1(i + 3) = CalcColorDiff(rgbValues1(i + 3), rgbValues2(i + 3), CType(Balance, Short))

            Next

            ' The result comes from img1's buffer after blending, written in a single copy into
            ' the new bitmap.
            Dim bmpData As System.Drawing.Imaging.BitmapData = _
                NewImage.LockBits(rect, System.Drawing.Imaging.ImageLockMode.WriteOnly, img1.PixelFormat)
            Dim ptr As IntPtr = bmpData.Scan0
            ' Copy the rgb values back to the bitmap
            System.Runtime.InteropServices.Marshal.Copy(rgbValues1, 0, ptr, bytes1)

            ' Unlock the bits.
            img1.UnlockBits(bmpData1)
            img2.UnlockBits(bmpData2)
            NewImage.UnlockBits(bmpData)

        Catch ex As Exception
            ' On failure the new bitmap is still returned, possibly without blended content.
            ReportError(ex, "FX.BlendImageFast")
        End Try
        Return NewImage
    End Function

    ''' <summary>
    ''' Blends per pixel with GetPixel/SetPixel into a new bitmap the size of the overlap. At
    ''' Balance 0 or 100 it returns the input object itself rather than a copy, so callers must not
    ''' assume a fresh bitmap.
    ''' </summary>
    Public Function BlendImage(img1 As System.Drawing.Bitmap, img2 As System.Drawing.Bitmap, Optional Balance As Integer = 50, Optional TransparentColor As Color = Nothing) As Bitmap
        If Balance = 0 Then Return img1
        If Balance = 100 Then Return img2
        Dim newimg As Bitmap
        Dim width As Integer
        Dim height As Integer

        If img2.Width > img1.Width Then width = img1.Width Else width = img2.Width
        If img2.Height > img1.Height Then height = img1.Height Else height = img2.Height

        newimg = New Bitmap(width, height)
        Dim C1 As Color
        Dim C2 As Color
        Dim Cblended As Color
        Dim Red As Byte
        Dim Green As Byte
        Dim Blue As Byte
        For ImgX As Integer = 0 To width - 1
            For ImgY As Integer = 0 To height - 1
                C1 = CType(img1.GetPixel(ImgX, ImgY), Color)
                C2 = CType(img2.GetPixel(ImgX, ImgY), Color)
                Red = CalcColorDiff(C1.R, C2.R, Balance)
                Green = CalcColorDiff(C1.G, C2.G, Balance)
                Blue = CalcColorDiff(C1.B, C2.B, Balance)
                ' Alpha is the plain mean of the two alphas, whatever the Balance; two opaque
                ' pixels give 127.5 + 127.5 = 255.
                Cblended = Color.FromArgb(C1.A / 2 + C2.A / 2, Red, Green, Blue)
                ' Pixels whose img1 colour exactly equals TransparentColor are not written and
                ' keep the new bitmap's initial value.
                If Not (C1 = TransparentColor) Then
                    newimg.SetPixel(ImgX, ImgY, Cblended)
                End If
            Next
        Next
        Return newimg


    End Function

    ''' <summary>
    ''' Same interpolation as CalcColorDiff for all three channels, but alpha is always 255. Balance
    ''' 0 gives clr1's colour and 100 gives clr2's.
    ''' </summary>
    Public Function CalcColorDiffFull(clr1 As System.Drawing.Color, clr2 As System.Drawing.Color, Balance As Integer) As System.Drawing.Color
        Dim r, g, b As Byte
        r = CalcColorDiff(clr1.R, clr2.R, CType(Balance, Short))
        g = CalcColorDiff(clr1.G, clr2.G, CType(Balance, Short))
        b = CalcColorDiff(clr1.B, clr2.B, CType(Balance, Short))
        Return Color.FromArgb(255, r, g, b)
    End Function

    ''' <summary>
    ''' Tints every pixel toward FixedColor by Balance percent on a clone. Alpha is forced to 255,
    ''' so existing transparency is lost unless keepTransparentColor preserves one exact colour.
    ''' Example: black toward white at 50 gives 127.5, which rounds to 128.
    ''' </summary>
    Public Function BlendImageToFixedColor(img1 As System.Drawing.Bitmap, FixedColor As System.Drawing.Color, transparentColor As System.Drawing.Color, Optional Balance As Integer = 50, Optional keepTransparentColor As Boolean = False) As Bitmap
        Dim timg As Bitmap = CType(img1.Clone, Bitmap)

        ' Balance 0 returns the caller's bitmap itself, not the clone made above.
        If Balance = 0 Then Return img1

        Dim C1 As Color
        Dim C2 As Color
        Dim Cblended As Color
        Dim Red As Byte
        Dim Green As Byte
        Dim Blue As Byte
        Dim width As Integer = img1.Width
        Dim height As Integer = img1.Height
        For ImgX As Integer = 0 To width - 1
            For ImgY As Integer = 0 To height - 1
                C1 = CType(img1.GetPixel(ImgX, ImgY), Color)
                C2 = CType(FixedColor, Color)
                Red = CalcColorDiff(C1.R, C2.R, CType(Balance, Short))
                Green = CalcColorDiff(C1.G, C2.G, CType(Balance, Short))
                Blue = CalcColorDiff(C1.B, C2.B, CType(Balance, Short))
                Cblended = Color.FromArgb(255, Red, Green, Blue)
                ' Only an exact ARGB match to transparentColor is left unblended.
                If keepTransparentColor = True And C1 = transparentColor Then
                    ' The pixel keeps its colour, which MakeTransparent below clears.
                Else
                    timg.SetPixel(ImgX, ImgY, Cblended)
                End If
            Next
        Next
        ' MakeTransparent clears every pixel of that colour, including any blended pixel that
        ' happens to land on it.
        If keepTransparentColor = True Then timg.MakeTransparent(transparentColor)
        Return timg

    End Function

    ''' <summary>
    ''' Returns the per-channel midpoint of the two colours, fully opaque. For example, 10 and 21
    ''' have a difference of 11, half of which is 5.5 and rounds to 6, giving 16. A positive
    ''' Diversity then nudges red and blue up and green down, each through
    ''' AddOrSubstractToGivenRange.
    ''' </summary>
    Public Function GetAvgColor(Col1 As System.Drawing.Color, Col2 As System.Drawing.Color, Optional Diversity As Integer = 0) As System.Drawing.Color

        Dim ColRed As Integer
        Dim ColBlue As Integer
        Dim ColGreen As Integer
        Dim ResultColor As Color
        ColRed = CalcColorDiff(Col1.R, Col2.R, 50)
        ColGreen = CalcColorDiff(Col1.G, Col2.G, 50)
        ColBlue = CalcColorDiff(Col1.B, Col2.B, 50)
        If Diversity > 0 Then
            ColRed = AddOrSubstractToGivenRange(ColRed, Diversity, 0, 255)
            ColGreen = AddOrSubstractToGivenRange(ColGreen, -Diversity, 0, 255)
            ColBlue = AddOrSubstractToGivenRange(ColBlue, Diversity, 0, 255)
        End If
        ResultColor = Color.FromArgb(255, ColRed, ColGreen, ColBlue)
        Return ResultColor
    End Function

    Private Function AddOrSubstractToGivenRange(Number As Integer, AddSubs As Integer, MinRange As Integer, MaxRange As Integer) As Integer
        ' The add happens only when the sum stays within MinRange..MaxRange. For example, 250 + 10
        ' with a 0..255 range leaves 250.
        If Number + AddSubs <= MaxRange AndAlso Number + AddSubs >= MinRange Then Number += AddSubs
        If Number - AddSubs <= MinRange Then Number -= AddSubs
        Return Number
    End Function

    ''' <summary>
    ''' Animates the label's text colour between lblForeColor and lblBackColor in 100 steps. Fading
    ''' in uses balances 99 down to 0 and ends on lblForeColor; fading out uses 1 up to 100 and ends
    ''' on lblBackColor. There is no delay, so the speed depends on the machine. DoEvents lets the
    ''' label repaint between steps.
    ''' </summary>
    Public Sub LabelFade(lbl As Windows.Forms.Label, lblForeColor As System.Drawing.Color, lblBackColor As System.Drawing.Color, Optional isFadeIn As Boolean = True)
        Dim clrTo As Color : clrTo = Nothing
        Dim BlendAmount As Integer = 100
        If isFadeIn = False Then BlendAmount = 0
        For i As Integer = 1 To 100

            clrTo = CalcColorDiffFull(lblForeColor, lblBackColor, Math.Abs(i - BlendAmount))
            lbl.ForeColor = clrTo
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Shows the form at startValue opacity and steps toward EndValue, blocking the caller until
    ''' done. The step starts at 0.08 and shrinks by 0.001 each pass, so the motion eases out: from
    ''' 0 to 1 the running total is 0.962 after 13 passes and passes 1 on the 14th, where it is
    ''' clamped. The loop also stops after one second on the stopwatch, and the opacity is then set
    ''' to EndValue.
    ''' </summary>
    Public Sub formFade(frm As Windows.Forms.Form, Optional EndValue As Double = 1.0, Optional startValue As Double = 0, Optional isShowDialog As Boolean = False, Optional isFadeIn As Boolean = True)
        frm.SuspendLayout()
        frm.Opacity = startValue
        frm.Show()
        frm.ResumeLayout()
        Dim i = startValue
        Dim Diff, finalDIff As Double
        Dim SWatch As New System.Diagnostics.Stopwatch
        If isFadeIn = True Then
            Diff = 0.08
            finalDIff = 0.001
        Else
            Diff = -0.08
            finalDIff = -0.001
        End If
        SWatch.Start()
        ' The direction test keeps the loop from running when startValue is already at or beyond
        ' EndValue.
        Do While ((i < EndValue And isFadeIn = True) Or (i > EndValue And isFadeIn = False)) And SWatch.ElapsedMilliseconds < 1000

            i = CType((i + Diff), Double)
            If i > EndValue And isFadeIn = True Then i = EndValue
            If i < EndValue And isFadeIn = False Then i = EndValue
            frm.Opacity = i
            frm.Refresh()
            Diff = CType(Diff - finalDIff, Double)

        Loop
        frm.Opacity = EndValue
        ' isShowDialog only makes the form TopMost; the form is still shown modelessly.
        If isShowDialog = True Then frm.TopMost = True
        SWatch.Stop()
        SWatch = Nothing

    End Sub
    ''' <summary>
    ''' Fades in with the defaults 0 to 1.
    ''' </summary>
    Public Sub FormFadeIn(frm As Windows.Forms.Form, Optional EndPoint As Double = 1.0, Optional startValue As Double = 0, Optional isShowDialog As Boolean = False)
        formFade(frm, EndPoint, startValue, isShowDialog, True)
    End Sub

    ''' <summary>
    ''' Fades out with the defaults 1 to 0; the form is shown first, like any formFade call, and
    ''' stays open.
    ''' </summary>
    Public Sub FormFadeOut(frm As Windows.Forms.Form, Optional EndPoint As Double = 0, Optional startValue As Double = 1.0, Optional isShowDialog As Boolean = False)
        formFade(frm, EndPoint, startValue, isShowDialog, False)
    End Sub

    ''' <summary>
    ''' Replaces SourceImage with a new bitmap that is ShadowDistance pixels larger in each
    ''' dimension. A small rectangle of ShadowColor, about Softness times smaller than the source,
    ''' is drawn at ShadowOpacity and stretched over the whole canvas with bicubic interpolation,
    ''' which softens its edges; the source is then drawn on top at an offset. On any exception the
    ''' temporaries are disposed, SourceImage is left as it was, and nothing is reported.
    ''' </summary>
    <System.STAThreadAttribute()> _
    Public Sub DropShadow(ByRef SourceImage As Bitmap, _
                                  ByVal ShadowColor As Color, _
                                  ByVal BackgroundColor As Color, _
                                  Optional ByVal ShadowDirection As ShadowDirections = ShadowDirections.BOTTOM_RIGHT, _
                                  Optional ByVal ShadowOpacity As Integer = 190, _
                                  Optional ByVal ShadowSoftness As Integer = 4, _
                                  Optional ByVal ShadowDistance As Integer = 5, _
                                  Optional ByVal ShadowRoundedEdges As Boolean = True)
        ' PARAMETERS:
        '             SourceImage: image onto which shadowing needs to be performed
        '             ShadowColor: color to be used for the shadows
        '             BackgroundColor: background color to be used in combination with transparency of shadows
        '             ShadowDirection: direction of shadows, using rotation enum
        '             ShadowOpacity: opacity of the shadows between 0 and 255. 0 is fully transparent image, continuing to 255 which is non-transparent.
        '             ShadowSoftness: 1 for a very sharp shadow, 10 or so for a very blurred and soft shadow
        '             ShadowDistance: distance of the shadow from the object
        '             ShadowRoundedEdges: if True adds 1px to edges, making them rounded.

        Dim imgGraphics As Graphics = Nothing
        Dim imgShadowSoft As Bitmap = Nothing
        Dim imgNormal As Bitmap = Nothing

        Dim imgHeight As Integer
        Dim imgWidth As Integer
        Dim shadowWidth As Integer
        Dim shadowHeight As Integer
        Dim shadowRemoveRoundedEdge As Integer
        Try
            If Not (SourceImage Is Nothing) Then
                ' Insure X holds a value between 0 and 255
                If ShadowOpacity < 0 Then
                    ShadowOpacity = 0
                ElseIf ShadowOpacity > 255 Then
                    ShadowOpacity = 255
                End If

                ' Insure SoftnessFactor holds a value between 1 and 30
                If ShadowSoftness < 1 Then
                    ShadowSoftness = 1
                ElseIf ShadowSoftness > 30 Then
                    ShadowSoftness = 30
                End If

                ' Insure EdgeDistance holds a value between 1 and 50
                If ShadowDistance < 1 Then
                    ShadowDistance = 1
                ElseIf ShadowDistance > 50 Then
                    ShadowDistance = 50
                End If

                ' Add a default shadow color incase one isn't set.
                If ShadowColor = Color.Transparent Then
                    ShadowColor = Color.Black
                End If

                If BackgroundColor = Color.Transparent Then
                    BackgroundColor = Color.White
                End If

                ' Create shadow, which is basically a scaled down version of the non-soft shadow.
                shadowWidth = CInt(SourceImage.Width / ShadowSoftness)
                shadowHeight = CInt(SourceImage.Height / ShadowSoftness)

                imgShadowSoft = New Bitmap(shadowWidth, shadowHeight)
                imgGraphics = Graphics.FromImage(imgShadowSoft)
                imgGraphics.Clear(Color.Transparent)
                imgGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                imgGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

                shadowRemoveRoundedEdge = 0
                If ShadowRoundedEdges Then
                    ' Use this int to chop a pixel off the edges. Otherwise, the 
                    ' shadow's edges will be rounded and distracting.
                    shadowRemoveRoundedEdge = 1
                End If

                ' With rounded edges the fill starts at (1,1), so the first row and column of the
                ' small bitmap stay transparent, and stretching turns them into a faded strip.
                imgGraphics.FillRectangle(New SolidBrush(Color.FromArgb(ShadowOpacity, ShadowColor)), shadowRemoveRoundedEdge, shadowRemoveRoundedEdge, shadowWidth, shadowHeight)
                imgGraphics.Dispose()

                ' Create a new image, the final output image.
                imgHeight = SourceImage.Width + ShadowDistance
                imgWidth = SourceImage.Height + ShadowDistance

                imgNormal = New Bitmap(imgHeight, imgWidth)
                imgGraphics = Graphics.FromImage(imgNormal)
                imgGraphics.Clear(BackgroundColor)
                imgGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                imgGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

                ' Draw the scaled down image first, so the shadow appears below the original.
                imgGraphics.DrawImage(imgShadowSoft, New Rectangle(0, 0, imgHeight, imgWidth), _
                                      0, 0, imgShadowSoft.Width, imgShadowSoft.Height, GraphicsUnit.Pixel)

                ' Then draw the original image
                Select Case ShadowDirection
                    Case ShadowDirections.BOTTOM_RIGHT
                        imgGraphics.DrawImage(SourceImage, New Rectangle(0, 0, SourceImage.Width, SourceImage.Height), _
                                              0, 0, SourceImage.Width, SourceImage.Height, GraphicsUnit.Pixel)

                    Case ShadowDirections.BOTTOM_LEFT
                        ' make copy of image flipped around it's y axis.
                        imgGraphics.Dispose()
                        imgNormal.RotateFlip(RotateFlipType.RotateNoneFlipX)
                        imgGraphics = Graphics.FromImage(imgNormal)

                        ' Draw the original image
                        imgGraphics.DrawImage(SourceImage, New Rectangle(ShadowDistance, 0, SourceImage.Width, SourceImage.Height), _
                                              0, 0, SourceImage.Width, SourceImage.Height, GraphicsUnit.Pixel)


                    Case ShadowDirections.TOP_LEFT
                        imgGraphics.Dispose()
                        imgNormal.RotateFlip(RotateFlipType.Rotate180FlipNone)
                        imgGraphics = Graphics.FromImage(imgNormal)

                        ' Draw the original image
                        imgGraphics.DrawImage(SourceImage, New Rectangle(ShadowDistance, ShadowDistance, SourceImage.Width, SourceImage.Height), _
                                              0, 0, SourceImage.Width, SourceImage.Height, GraphicsUnit.Pixel)

                    Case ShadowDirections.TOP_RIGHT
                        imgGraphics.Dispose()
                        imgNormal.RotateFlip(RotateFlipType.Rotate180FlipX)
                        imgGraphics = Graphics.FromImage(imgNormal)

                        ' Draw the original image
                        imgGraphics.DrawImage(SourceImage, New Rectangle(0, ShadowDistance, SourceImage.Width, SourceImage.Height), _
                                              0, 0, SourceImage.Width, SourceImage.Height, GraphicsUnit.Pixel)
                End Select

                imgGraphics.Dispose()
                imgGraphics = Nothing

                imgShadowSoft.Dispose()
                imgShadowSoft = Nothing

                ' Return new image.
                SourceImage = New Bitmap(imgNormal)
                imgNormal.Dispose()
                imgNormal = Nothing
            End If

        Catch ex As Exception
            If Not (imgGraphics Is Nothing) Then
                imgGraphics.Dispose()
                imgGraphics = Nothing
            End If

            If Not (imgShadowSoft Is Nothing) Then
                imgShadowSoft.Dispose()
                imgShadowSoft = Nothing
            End If

            If Not (imgNormal Is Nothing) Then
                imgNormal.Dispose()

                imgNormal = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shows Form2 and moves the view from Form1 to Form2, blocking the caller until the effect
    ''' ends. Neither form is hidden or closed afterwards.
    ''' </summary>
    Public Sub SwapForms(Form1 As System.Windows.Forms.Form, Form2 As System.Windows.Forms.Form, SwapEffect As SwapEffectEnum, Optional SwapDirection As SwapDirectionEnum = SwapDirectionEnum.ToTheLeft)
        ' SwapEffect: 1 X Fade X Fade
        ' SwapEffect: 2 = Scrolling of forms from left to right / right to left
        ' SwapEffect: 3 = Fade BOTH / Scroll BOTH
        Dim SW As New Stopwatch
        Dim TickCount As Integer = 0
        Form2.SuspendLayout()
        ' In the fade modes, Form2 starts invisible before it is shown, so it never flashes at
        ' full opacity.
        If SwapEffect = SwapEffectEnum.SwapEffectFadeOutFadeIn Or SwapEffect = SwapEffectEnum.SwapEffectFadeOutFadeInScrollOutScrollIn Then Form2.Opacity = 0
        Form2.Show()
        Form2.ResumeLayout()

        Dim HowFarToMove As Double 'How many pixels to make each step?
        Dim dblHowFarToMove As Double
        Dim IsContinueSwap As Boolean
        Dim startPoint As Integer
        Dim EndPoint As Integer
        Dim dblStartPoint As Double
        Dim dblEndPoint As Double
        Dim TheOpacity As Double = 1

        If SwapEffect = SwapEffectEnum.SwapEffectFadeOutFadeIn Then
            TheOpacity = 1
            ' Lowers the opacity by 0.00005 per pass, about 20,000 passes with a DoEvents each, so
            ' the duration depends on how fast messages are pumped.
            Do
                Form1.Opacity = TheOpacity
                Form2.Opacity = 1 - TheOpacity
                System.Windows.Forms.Application.DoEvents()
                TheOpacity = TheOpacity - 0.00005
            Loop Until TheOpacity < 0.0
        End If

        If SwapEffect = SwapEffectEnum.SwapEffectScrollOutScrollIn Or SwapEffect = SwapEffectEnum.SwapEffectFadeOutFadeInScrollOutScrollIn Then
            startPoint = Form1.Left
            EndPoint = 0
            If SwapDirection = SwapDirectionEnum.ToTheLeft Then
                ' Form1's target is fully off the chosen edge: minus its width on the left, or the
                ' primary screen's working-area width on the right.
                EndPoint = 0 - Form1.Width
            ElseIf SwapDirection = SwapDirectionEnum.ToTheRight Then
                EndPoint = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
            End If
            Dim Form2StartPoint As Integer = 0

            ' Form2 starts off the opposite edge and travels toward Form1's original Left.
            If SwapDirection = SwapDirectionEnum.ToTheLeft Then
                Form2StartPoint = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
            ElseIf SwapDirection = SwapDirectionEnum.ToTheRight Then
                Form2StartPoint = 0 - Form1.Width
            End If


            'Now calculate the true pixel values that represent the start and end points.
            'Get the True PixelWidth from the number passed in.

            HowFarToMove = (startPoint - EndPoint) / 100
            dblHowFarToMove = (Form2StartPoint - startPoint) / 100
            dblStartPoint = startPoint
            dblEndPoint = Form2StartPoint

            Form2.Left = CType(dblEndPoint, Integer)
            Form2.Show()
            IsContinueSwap = True

            Do While IsContinueSwap

                Form1.Left = CType(dblStartPoint, Integer)
                Form2.Left = CType(dblEndPoint, Integer)

                dblEndPoint = dblEndPoint - dblHowFarToMove
                dblStartPoint = (dblStartPoint - HowFarToMove)

                ' Within 160 pixels of the target, Form2's step is divided by 1.08 each tick but
                ' kept at least 1 pixel, signed for the direction, so the slide eases in and still
                ' finishes. Form1 keeps its constant step.
                If Math.Abs(dblEndPoint - startPoint) < 160 Then 'if get to the last 160 pixels, start decelerating effect
                    dblHowFarToMove = dblHowFarToMove / 1.08 'EvenMoreDeceleration
                    If Math.Abs(dblHowFarToMove) < 1 Then

                        If SwapDirection = SwapDirectionEnum.ToTheLeft Then
                            dblHowFarToMove = 1
                        Else
                            dblHowFarToMove = -1
                        End If

                    End If
                End If

                ' In the combined mode, opacity drops 0.01 per tick, floored at 0, so the
                ' cross-fade finishes after 100 ticks even if the slide is still running.
                If SwapEffect = SwapEffectEnum.SwapEffectFadeOutFadeInScrollOutScrollIn Then
                    TheOpacity = TheOpacity - 0.01
                    If TheOpacity < 0 Then TheOpacity = 0.0
                    Form1.Opacity = TheOpacity
                    Form2.Opacity = 1 - TheOpacity
                End If
                TickCount = TickCount + 1
                ' Pumping messages only every fifth tick limits DoEvents overhead, and only the
                ' pure scroll mode also sleeps 2 ms per tick.
                If TickCount Mod 5 = 0 Then System.Windows.Forms.Application.DoEvents()
                If SwapEffect = SwapEffectEnum.SwapEffectScrollOutScrollIn Then
                    System.Threading.Thread.Sleep(2)
                End If
                ' The loop ends once Form2's next position would pass Form1's original Left. Form2
                ' keeps the last position assigned, within one step of that point.
                If dblEndPoint < startPoint And SwapDirection = SwapDirectionEnum.ToTheLeft Then IsContinueSwap = False
                If dblEndPoint > startPoint And SwapDirection = SwapDirectionEnum.ToTheRight Then IsContinueSwap = False

            Loop

        End If


    End Sub

    ''' <summary>
    ''' Callers declare the matrix as (BlockSize, BlockSize), so each bound is BlockSize and the
    ''' loops cover exactly BlockSize by BlockSize cells. The count is UBound squared; for block
    ''' size 3 the channel sums are divided by 9 and rounded to a Byte, and alpha is set to 255.
    ''' </summary>
    Private Function GetAvgColorForMatrix(ByVal colorMatrix(,) As System.Drawing.Color) As System.Drawing.Color
        Dim ColRed As Byte
        Dim ColBlue As Byte
        Dim ColGreen As Byte
        Dim ResultColor As Color

        Dim sumRed As Integer = 0
        Dim sumGreen As Integer = 0
        Dim sumBlue As Integer = 0
        Dim CountOfPixels As Integer

        CountOfPixels = UBound(colorMatrix) * UBound(colorMatrix, 2)
        'first loop thru the matrix and collect the values into a central location
        For x As Integer = 0 To UBound(colorMatrix) - 1
            For y As Integer = 0 To UBound(colorMatrix, 2) - 1
                sumRed += colorMatrix(x, y).R
                sumGreen += colorMatrix(x, y).G
                sumBlue += colorMatrix(x, y).B

            Next
        Next


        ResultColor = Nothing
        ColRed = CType(sumRed / CountOfPixels, Byte)
        ColGreen = CType(sumGreen / CountOfPixels, Byte)
        ColBlue = CType(sumBlue / CountOfPixels, Byte)
        ResultColor = Color.FromArgb(255, ColRed, ColGreen, ColBlue)


        Return ResultColor
    End Function

    ''' <summary>
    ''' ReturnMatrix is the same array object as colorMatrix, so the input is overwritten. This
    ''' works because OrigColor is captured first and each cell is read just before it is written.
    ''' </summary>
    Private Function BlurColorMatrix(ByVal colorMatrix(,) As System.Drawing.Color) As System.Drawing.Color(,)
        Dim OrigColor As Color
        Dim ReturnMatrix(,) As Color = colorMatrix

        Dim x As Integer = UBound(colorMatrix) - 1
        Dim y As Integer = UBound(colorMatrix, 2) - 1

        Dim CoreColor As Point
        ' The centre is half of BlockSize-1, rounded half-to-even: block size 3 gives (1,1), and
        ' block size 4 gives 1.5, which rounds to (2,2).
        CoreColor = New Point(CType(x / 2, Integer), CType(y / 2, Integer))
        OrigColor = colorMatrix(CoreColor.X, CoreColor.Y)

        Dim colorDiff As Integer
        colorDiff = 50

        'first loop thru the matrix and zero out the pixels based on distance from (blur) center
        For x = 0 To UBound(colorMatrix) - 1
            For y = 0 To UBound(colorMatrix, 2) - 1
                colorDiff = Math.Abs(CoreColor.X - x) + Math.Abs(CoreColor.Y - y)
                ' Cells are pulled toward the centre colour by 100/(d+1) percent, where d is the
                ' Manhattan distance: the centre gets 100, neighbours 50, and distance 2 gets 33.
                ' The result is forced opaque by CalcColorDiffFull.
                colorDiff = CType(100 / (colorDiff + 1), Integer)
                ReturnMatrix(x, y) = CalcColorDiffFull(colorMatrix(x, y), OrigColor, colorDiff)

            Next
        Next

        Return ReturnMatrix
    End Function

    ''' <summary>
    ''' Returns a clone in which each BlockSize by BlockSize tile, aligned to multiples of BlockSize
    ''' from the top-left, is filled with its average colour from GetAvgColorForMatrix. The original
    ''' is not modified.
    ''' </summary>
    Public Function PixelateImage(ByVal img1 As System.Drawing.Bitmap, Optional BlockSize As Integer = 3) As System.Drawing.Bitmap
        Dim ReturnImage As Bitmap
        Dim GivenColor As Color
        ReturnImage = CType(img1.Clone, Bitmap)
        Dim ColourMatrix(BlockSize, BlockSize) As Color

        Dim boxWidth As Integer = 0
        Dim boxHeight As Integer = 0
        Dim widthAddition As Integer = 1
        Dim heightAddition As Integer = 1

        For boxHeight = 0 To img1.Height - 1 Step BlockSize
            For boxWidth = 0 To img1.Width - 1 Step BlockSize
                For widthAddition = 0 To BlockSize - 1

                    For heightAddition = 0 To BlockSize - 1

                        If boxWidth + widthAddition < img1.Width And boxHeight + heightAddition < img1.Height Then
                            ColourMatrix(widthAddition, heightAddition) = img1.GetPixel(CType(boxWidth + widthAddition, Integer), CType(boxHeight + heightAddition, Integer))
                        End If

                    Next

                Next
                GivenColor = GetAvgColorForMatrix(ColourMatrix)
                For widthAddition = 0 To BlockSize - 1
                    For heightAddition = 0 To BlockSize - 1
                        ' The bounds check keeps writes inside the image for partial tiles on the
                        ' right and bottom edges.
                        If boxWidth + widthAddition < img1.Width And boxHeight + heightAddition < img1.Height Then
                            ReturnImage.SetPixel(CType(boxWidth + widthAddition, Integer), CType(boxHeight + heightAddition, Integer), GivenColor)
                        End If
                    Next
                Next
            Next
        Next
        Return ReturnImage
    End Function

    ''' <summary>
    ''' Same tiling as PixelateImage, but each tile is passed through BlurColorMatrix so its pixels
    ''' are pulled toward the tile's centre pixel instead of being flattened. The result is a clone.
    ''' </summary>
    Public Function BlurImage(ByVal img1 As System.Drawing.Bitmap, Optional BlockSize As Integer = 3) As System.Drawing.Bitmap
        Dim ReturnImage As Bitmap
        Dim BlurredColourMatrix(,) As Color
        ReturnImage = CType(img1.Clone, Bitmap)
        Dim ColourMatrix(BlockSize, BlockSize) As Color

        Dim boxWidth As Integer = 0
        Dim boxHeight As Integer = 0
        Dim widthAddition As Integer = 1
        Dim heightAddition As Integer = 1

        For boxHeight = 0 To img1.Height - 1 Step BlockSize
            For boxWidth = 0 To img1.Width - 1 Step BlockSize

                For widthAddition = 0 To BlockSize - 1
                    For heightAddition = 0 To BlockSize - 1
                        If boxWidth + widthAddition < img1.Width And boxHeight + heightAddition < img1.Height Then
                            ColourMatrix(widthAddition, heightAddition) = img1.GetPixel(CType(boxWidth + widthAddition, Integer), CType(boxHeight + heightAddition, Integer))
                        End If
                    Next

                Next
                BlurredColourMatrix = BlurColorMatrix(ColourMatrix)
                For widthAddition = 0 To BlockSize - 1
                    For heightAddition = 0 To BlockSize - 1
                        If boxWidth + widthAddition < img1.Width And boxHeight + heightAddition < img1.Height Then
                            ReturnImage.SetPixel(CType(boxWidth + widthAddition, Integer), CType(boxHeight + heightAddition, Integer), BlurredColourMatrix(widthAddition, heightAddition))
                        End If
                    Next
                Next
            Next
        Next
        Return ReturnImage
    End Function

    ''' <summary>
    ''' Averages the colour channels over every pixel using Long totals and returns an opaque
    ''' colour, rounding each mean half-to-even.
    ''' </summary>
    Public Function GetImageAvgColor(ByVal img1 As System.Drawing.Bitmap) As System.Drawing.Color
        Dim RedTotal As Long : RedTotal = 0
        Dim GreenTotal As Long : GreenTotal = 0
        Dim BlueTotal As Long : BlueTotal = 0
        Dim PixelCount As Long
        Dim ReturnColor As Color : ReturnColor = Color.Black
        PixelCount = img1.Width * img1.Height
        For y As Integer = 0 To img1.Height - 1
            For x As Integer = 0 To img1.Width - 1
                RedTotal += img1.GetPixel(x, y).R
                GreenTotal += img1.GetPixel(x, y).G
                BlueTotal += img1.GetPixel(x, y).B
            Next
        Next
        RedTotal = CType((RedTotal / PixelCount), Long)
        GreenTotal = CType((GreenTotal / PixelCount), Long)
        BlueTotal = CType((BlueTotal / PixelCount), Long)
        ReturnColor = Color.FromArgb(255, CType(RedTotal, Integer), CType(GreenTotal, Integer), CType(BlueTotal, Integer))
        Return ReturnColor
    End Function


    ''' <summary>
    ''' XOR with 0xFF equals 255 minus the channel, so this inverts colours like NegativeImage but
    ''' forces alpha to 255. With a gridStep of 2, only pixels whose x and y are both even are
    ''' inverted. The passed bitmap is changed in place and returned.
    ''' </summary>
    Public Function XorImage(img1 As System.Drawing.Bitmap, Optional gridStep As Int16 = 1) As System.Drawing.Bitmap

        For j As Integer = 0 To img1.Height - 1 Step gridStep
            For i As Integer = 0 To img1.Width - 1 Step gridStep
                Dim c As System.Drawing.Color = img1.GetPixel(i, j)
                Dim rn As Byte = CType(c.R Xor &HFF, Byte)
                Dim gn As Byte = CType(c.G Xor &HFF, Byte)
                Dim bn As Byte = CType(c.B Xor &HFF, Byte)
                img1.SetPixel(i, j, Color.FromArgb(&HFF, rn, gn, bn))
            Next
        Next

        Return img1
    End Function

    ''' <summary>
    ''' Inverts the same grid of pixels through a byte buffer exposed by BitmapBytesRGB24 rather
    ''' than through GetPixel, treating each pixel as three bytes. It returns img1 itself, and the
    ''' changed bytes are written between LockBitmap and UnlockBitmap.
    ''' </summary>
    Public Function XorImageDirect(img1 As System.Drawing.Bitmap, Optional gridStep As Int16 = 1) As System.Drawing.Bitmap

        Dim bitmapRGB As New BitmapBytesRGB24(img1)
        Dim i As Long

        bitmapRGB.LockBitmap()

        'pixel computation
        For j As Integer = 0 To img1.Height - 1 Step gridStep
            For m As Integer = 0 To img1.Width - 1 Step gridStep
                ' Each pixel's three bytes start at its row's offset (rows are padded to four bytes).
                i = j * (bitmapRGB.ImageBytes.Length \ img1.Height) + m * 3
                For k As Integer = 0 To (2)
                    bitmapRGB.ImageBytes(i) = CType(255 - bitmapRGB.ImageBytes(i), Byte)
                    i += 1
                Next
            Next
        Next

        bitmapRGB.UnlockBitmap()

        Return img1
    End Function

    ''' <summary>
    ''' Copies the screen area under the form, so the form must be visible, and any window on top of
    ''' it is captured as well. The bitmap includes the title bar and borders.
    ''' </summary>
    Public Function FormIntoBitmap(theForm As System.Windows.Forms.Form) As System.Drawing.Bitmap
        Dim bmp As New Bitmap(theForm.Width, theForm.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.CopyFromScreen(theForm.Location, New Point(0, 0), theForm.Size)
        Return bmp
    End Function

    ''' <summary>
    ''' Returns the unweighted ARGB mean of the box centred on (PixelX, Pixely), read from a clone
    ''' of theimage. Half the size rounds half-to-even, so a 5x5 size spans two pixels each side.
    ''' Because the test uses startX &gt; 0 and startY &gt; 0, column 0 and row 0 are never included
    ''' in any average.
    ''' </summary>
    Private Function Average(ByVal Size As Size, ByVal imageSize As SizeF, ByVal PixelX As Integer, ByVal Pixely As Integer, ByVal theimage As Bitmap) As Color
        'The Bubble is an array that make us hold the color coordinate of all the pixel in the 'effect block

        Dim region As New ArrayList
        Dim clone As Bitmap = DirectCast(theimage.Clone(), Bitmap)

        'This Process Build an array to get the coordinate of all pixel in the 'effect block
        Dim endX As Integer = PixelX + CInt(Size.Width / 2)
        Dim endY As Integer = Pixely + CInt(Size.Height / 2)
        For startX As Integer = PixelX - CInt(Size.Width / 2) To endX
            For startY As Integer = Pixely - CInt(Size.Height / 2) To endY
                'If the block is at the edge, x or y might be
                'negative, so avoid this. The width and height
                'added to the image dimensions will also have
                'to be checked.
                If startX > 0 And startX < imageSize.Width And (startY > 0 And startY < imageSize.Height) Then
                    region.Add(clone.GetPixel(startX, startY))
                End If
            Next
        Next

        'In this process, we footstep in each cell of the Bubble Array and get the 
        ' Average
        Dim redTotal As Integer = 0
        Dim greenTotal As Integer = 0
        Dim blueTotal As Integer = 0
        Dim alphaTotal As Integer = 0

        For Each clr As Color In region
            alphaTotal += clr.A
            redTotal += clr.R
            greenTotal += clr.G
            blueTotal += clr.B
        Next

        Return Color.FromArgb( _
         CInt(CDbl(alphaTotal) / region.Count), _
         CInt(CDbl(redTotal) / region.Count), _
         CInt(CDbl(greenTotal) / region.Count), _
         CInt(CDbl(blueTotal) / region.Count))
    End Function

    ''' <summary>
    ''' Replaces each pixel with the box average from Average. Averages are always taken from
    ''' theimage, which is never written, so results do not depend on the order pixels are
    ''' processed. With alphaEdgesOnly, only pixels whose alpha is not 255 are changed. DoEvents
    ''' runs after every pixel to keep the UI responsive during the slow per-pixel work.
    ''' </summary>
    Private Function gausianBlur(ByVal alphaEdgesOnly As Boolean, ByVal blurSize As Size, ByVal theimage As Bitmap) As Bitmap
        Dim resultBitmap As Bitmap = CType(theimage.Clone(), Bitmap)
        For Y As Integer = 0 To resultBitmap.Height - 1
            For X As Integer = 0 To resultBitmap.Width - 1
                If Not alphaEdgesOnly Then
                    resultBitmap.SetPixel(X, Y, Average(blurSize, resultBitmap.PhysicalDimension, X, Y, theimage))
                Else
                    Dim clr As Color = resultBitmap.GetPixel(X, Y)
                    If clr.A <> 255 Then
                        resultBitmap.SetPixel(X, Y, Average(blurSize, resultBitmap.PhysicalDimension, X, Y, theimage))
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
            Next
        Next
        Return CType(resultBitmap.Clone(), Bitmap)
    End Function

    ''' <summary>
    ''' Captures the form from the screen, blurs it with a 5x5 box, and lays the picture over every
    ''' control as a top-most PictureBox. The overlay stays until the caller removes it.
    ''' </summary>
    Public Sub BlurForm(ByVal TheForm As Windows.Forms.Form, Optional ByVal IsRegularForm As Boolean = True)
        Dim TheFormImage As Bitmap
        TheFormImage = FormIntoBitmap(TheForm)
        Dim BluredImage = gausianBlur(False, New Size(5, 5), TheFormImage)
        Dim PicBluredImage = New PictureBox
        PicBluredImage.Image = BluredImage
        If IsRegularForm = True Then
            ' The capture includes the title bar and borders while child controls are placed in
            ' the client area. For a regular form, the picture is shifted up and left by the
            ' caption and frame sizes so its client part lines up with the live client area.
            PicBluredImage.Location = New Point(0 - SystemInformation.FrameBorderSize.Width, 0 - (SystemInformation.CaptionHeight + SystemInformation.FrameBorderSize.Height))
        Else
            PicBluredImage.Location = New Point(0, 0)
        End If
        PicBluredImage.Size = New Size(TheForm.Size)
        TheForm.Controls.Add(PicBluredImage)
        PicBluredImage.Visible = True
        PicBluredImage.BringToFront()

    End Sub

End Class
End Namespace
