Module ColorBlendingModule

    ''' <summary>
    ''' Blends a rectangle of a source image into a destination image in place, working on 24bpp
    ''' pixel bytes through either a per-channel function or a whole-pixel function.
    ''' </summary>
    Public Class ColorBlending

        ''' <summary>
        ''' Any value outside 1 to 23 matches no Case in BlendImages, so no bitmap is built and the
        ''' destination is left unchanged.
        ''' </summary>
        Enum BlendOperation
            SourceCopy = 1
            'Replaces destination with source data.
            ROP_MergePaint = 2
            'Combines the inverted source data using a bitwise OR operation with destination data.
            ROP_NOTSourceErase = 3
            'Inverts the result of a bitwise OR operation with source and destination data.
            ROP_SourceAND = 4
            'Combines source and destination data by using a bitwise AND operation. This operation is equivalent to a ROP code of 0x008800C6.
            ROP_SourceErase = 5
            'Combines the inverted destination data using a bitwise AND operation with source data.
            ROP_SourceInvert = 6
            'Combines the source and destination data by using a bitwise XOR operation.
            ROP_SourcePaint = 7
            'Combines the source and destination data by using a bitwise OR operation.
            Blend_Darken = 8
            'Darken
            Blend_Multiply = 9
            'Multiply 
            Blend_ColorBurn = 10
            'Color-Burn                 color-burn
            Blend_Lighten = 11
            'Lighten
            Blend_Screen = 12
            'Screen
            Blend_ColorDodge = 13
            'Color-Dodge                color-dodge
            Blend_Overlay = 14
            'Overlay
            Blend_SoftLight = 15
            'Soft-Light                 darken(BC,min(1,BC+2*BS-1));lighten(BC,max(0,BC+2*(BS-0.5)))        soft-light
            Blend_HardLight = 16
            'Hard-Light                 screen(CB,2*CS-1) : multiply(CB,2CS)       hard-light
            Blend_PinLight = 17
            'Pin-Light                  If (BS < gray) Min(BC, 2 X BS) Else Max(BC, 2 X (BS - Gray)) where Gray = 0x80
            Blend_Difference = 18
            'Difference
            Blend_Exclusion = 19
            'Exclusion                 
            Blend_Hue = 20
            'Hue                        hue(BS,lum(CB),sat(CB))             hue
            Blend_Saturation = 21
            'Saturation                 sat(BS,lum(CB),sat(CB))             saturation
            Blend_Color = 22
            'Color                      hue(BS,lum(CB),sat(CB))             color
            Blend_Luminosity = 23
            'Luminosity                 lum(BS,lum(CB),sat(CB))             luminosity
        End Enum
        ''' <summary>
        ''' The function gets one channel byte from each image and returns the new destination byte,
        ''' so each of B, G and R is handled alone.
        ''' </summary>
        Private Delegate Function PerChannelProcessDelegate(ByRef nSrc As Byte, ByRef nDst As Byte) As Byte
        ''' <summary>
        ''' The function gets a whole source pixel and writes the result straight into dR, dG and
        ''' dB, for modes that need all three channels at once.
        ''' </summary>
        Private Delegate Sub RGBProcessDelegate(ByVal sR As Byte, ByVal sG As Byte, ByVal sB As Byte, ByRef dR As Byte, ByRef dG As Byte, ByRef dB As Byte)

        ''' <summary>
        ''' The source rectangle always has the destination's width and height, so both images must
        ''' contain a destWidth by destHeight area at the given origins.
        ''' </summary>
        Public Sub BlendImages(ByVal destImage As Image, ByVal destX As Integer, ByVal destY As Integer, ByVal destWidth As Integer, ByVal destHeight As Integer, ByVal srcImage As Image, ByVal srcX As Integer, ByVal srcY As Integer, ByVal BlendOp As BlendOperation)
            ' Check if images and rectangle specified are valid and compatible
            If (destImage Is Nothing) Then
                Throw New Exception("Destination image must be provided")
            ElseIf (destImage.Width < destX + destWidth) Or (destImage.Height < destY + destHeight) Then
                ' This test runs only after destImage has passed the Nothing test, because it
                ' reads Width and Height.
                Throw New Exception("Destination image is smaller than requested dimentions")
            ElseIf (srcImage Is Nothing) Then
                Throw New Exception("Source image must be provided")
            ElseIf (srcImage.Width < srcX + destWidth) Or (srcImage.Height < srcY + destHeight) Then
                Throw New Exception("Source image is smaller than requested dimentions")
            End If

            ' Prepare destination image to draw source into
            Dim graph As Graphics = Graphics.FromImage(destImage)
            Try
            ' The blended bitmap already holds the combined pixels, so SourceCopy makes it
            ' overwrite the destination instead of being alpha-composited over it a second time.
            graph.CompositingMode = Drawing2D.CompositingMode.SourceCopy

            ' Should be a Bitmap variable to hold blended image 
            Dim bmpTarget As Bitmap = Nothing

            ' Blend images according to the specified BlendOperation 
            Select Case BlendOp
                ' Plain copy needs no pixel access, so bmpTarget stays Nothing and the final draw
                ' below is skipped.
                Case BlendOperation.SourceCopy
                    graph.DrawImage(srcImage, New Rectangle(destX, destY, destWidth, destHeight), _
                        srcX, srcY, destWidth, destHeight, GraphicsUnit.Pixel)
                Case BlendOperation.ROP_MergePaint
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf MergePaint)
                Case BlendOperation.ROP_NOTSourceErase
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf NOTSourceErase)
                Case BlendOperation.ROP_SourceAND
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf SourceAND)
                Case BlendOperation.ROP_SourceErase
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf SourceErase)
                Case BlendOperation.ROP_SourceInvert
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf SourceInvert)
                Case BlendOperation.ROP_SourcePaint
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf SourcePaint)
                Case BlendOperation.Blend_Darken
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendDarken)
                Case BlendOperation.Blend_Multiply
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendMultiply)
                Case BlendOperation.Blend_Screen
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendScreen)
                Case BlendOperation.Blend_Lighten
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendLighten)
                Case BlendOperation.Blend_HardLight
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendHardLight)
                Case BlendOperation.Blend_Difference
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendDifference)
                Case BlendOperation.Blend_PinLight
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendPinLight)
                Case BlendOperation.Blend_Overlay
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendOverlay)
                Case BlendOperation.Blend_Exclusion
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendExclusion)
                Case BlendOperation.Blend_SoftLight
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendSoftLight)
                Case BlendOperation.Blend_ColorBurn
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendColorBurn)
                Case BlendOperation.Blend_ColorDodge
                    bmpTarget = PerChannelProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendColorDodge)
                ' Hue, saturation, color and luminosity mix all three channels of a pixel, so they
                ' go through RGBProcess instead of PerChannelProcess.
                Case BlendOperation.Blend_Hue
                    bmpTarget = RGBProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendHue)
                Case BlendOperation.Blend_Saturation
                    bmpTarget = RGBProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendSaturation)
                Case BlendOperation.Blend_Color
                    bmpTarget = RGBProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendColor)
                Case BlendOperation.Blend_Luminosity
                    bmpTarget = RGBProcess(destImage, destX, destY, destWidth, destHeight, _
                        srcImage, srcX, srcY, AddressOf BlendLuminosity)
            End Select

            ' Destroy all used resources
            If Not bmpTarget Is Nothing Then
                ' bmpTarget is a full-size copy of destImage with only the rectangle changed, so
                ' it is drawn at 0,0 at full size and the untouched pixels are rewritten with
                ' their own values.
                graph.DrawImage(bmpTarget, 0, 0, bmpTarget.Width, bmpTarget.Height)
                bmpTarget.Dispose()
                bmpTarget = Nothing
            End If
            Finally
                graph.Dispose()
                graph = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Works on copies of both images, so destImg is not changed here; the caller gets the
        ''' returned bitmap and must dispose it.
        ''' </summary>
        Private Function PerChannelProcess(ByRef destImg As Image, ByVal destX As Integer, ByVal destY As Integer, ByVal destWidth As Integer, ByVal destHeight As Integer, ByRef srcImg As Image, ByVal srcX As Integer, ByVal srcY As Integer, ByVal ChannelProcessFunction As PerChannelProcessDelegate) As Bitmap
            ' Prepare destination image object "bmpTarget" copy of destImage with 24bppRgb format
            Dim bmpTarget As New Bitmap(destImg)
            ' Locking as Format24bppRgb gives 3 bytes per pixel in B, G, R order whatever the
            ' stored format is. ReadWrite makes GDI+ write the edited bytes back on UnlockBits.
            Dim destlockBdata As System.Drawing.Imaging.BitmapData = bmpTarget.LockBits(New Rectangle(destX, destY, destWidth, destHeight), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)

            ' Building source image with 24bppRgb format
            Dim bmpSource As New Bitmap(srcImg)
            Dim srclockBdata As System.Drawing.Imaging.BitmapData = bmpSource.LockBits(New Rectangle(srcX, srcY, destWidth, destHeight), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)

            ' Prepare byte array for destination bmp and fill it with bmp bits
            Dim hPos, vPos, tPos, dPos, srcStride, destStride As Integer
            Dim pDest, pSrc As IntPtr
            Dim objDest, objSrc As System.Drawing.Imaging.BitmapData
            ' Stride is the padded row length in bytes, so rows are found at vPos * stride, not
            ' vPos * width * 3. For example, a 5 pixel row has 15 data bytes and a stride of 16.
            destStride = destlockBdata.Stride
            pDest = destlockBdata.Scan0
            srcStride = srclockBdata.Stride
            pSrc = srclockBdata.Scan0
            ' These are last indexes, not counts. For example, a height of 10 and a stride of 16
            ' give an index of 159 for a 160 byte buffer.
            tPos = (destHeight * srcStride) - 1
            dPos = (destHeight * destStride) - 1
            ' A VB array declared with bound n has n + 1 elements, so each buffer holds height *
            ' stride bytes.
            Dim bmpTargetData(dPos) As Byte
            Dim bmpSourceData(tPos) As Byte
            ' All blending works on these managed arrays; the bytes are copied back to the locked
            ' memory only after the loop.
            System.Runtime.InteropServices.Marshal.Copy(pSrc, bmpSourceData, 0, tPos + 1)
            System.Runtime.InteropServices.Marshal.Copy(pDest, bmpTargetData, 0, dPos + 1)

            ' Create destination bmp with source bmp bytes using a
            ' delegate function passed as an argument
            For vPos = 0 To destHeight - 1
                ' Only destWidth * 3 bytes per row are pixel data; the padding up to the stride is
                ' never passed to the function. Each buffer is indexed with its own stride.
                For hPos = 0 To (destWidth * 3) - 1
                    ' The same function is applied to the blue, green and red bytes alike.
                    bmpTargetData(hPos + (vPos * destStride)) = ChannelProcessFunction(bmpSourceData(hPos + (vPos * srcStride)), bmpTargetData(hPos + (vPos * destStride)))
                Next
            Next

            ' Copy new bytes back to destination bmp
            System.Runtime.InteropServices.Marshal.Copy(bmpTargetData, 0, pDest, dPos + 1)

            ' Very important, Unlock destination and source bitmaps
            bmpSource.UnlockBits(srclockBdata)
            ' The copy back into pDest must happen before unlocking, because Scan0 no longer
            ' points at the pixel data after UnlockBits.
            bmpTarget.UnlockBits(destlockBdata)
            ' Only the source copy is disposed here; bmpTarget is returned still open.
            bmpSource.Dispose()
            Return bmpTarget
        End Function

        ''' <summary>
        ''' Same buffer handling as PerChannelProcess, but it passes whole pixels. A failure inside
        ''' the Try disposes both bitmap copies and is thrown again to the caller.
        ''' </summary>
        Private Function RGBProcess(ByRef destImg As Image, ByVal destX As Integer, ByVal destY As Integer, ByVal destWidth As Integer, ByVal destHeight As Integer, ByRef srcImg As Image, ByVal srcX As Integer, ByVal srcY As Integer, ByVal RGBProcessFunction As RGBProcessDelegate) As Bitmap
            ' Prepare destination image object "bmpTarget" copy of destImage with 24bppRgb format
            Dim bmpTarget As New Bitmap(destImg)
            Dim destlockBdata As System.Drawing.Imaging.BitmapData = bmpTarget.LockBits(New Rectangle(destX, destY, destWidth, destHeight), _
                Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)

            ' Building source image with 24bppRgb format
            Dim bmpSource As New Bitmap(srcImg)
            Dim srclockBdata As System.Drawing.Imaging.BitmapData = bmpSource.LockBits(New Rectangle(srcX, srcY, destWidth, destHeight), _
                Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)

            ' Prepare byte array for destination bmp and fill it with bmp bits
            Dim hPos, vPos, tPos, dPos, srcStride, destStride As Integer
            Dim pDest, pSrc As IntPtr
            Dim objDest, objSrc As System.Drawing.Imaging.BitmapData
            destStride = destlockBdata.Stride
            pDest = destlockBdata.Scan0
            srcStride = srclockBdata.Stride
            pSrc = srclockBdata.Scan0
            tPos = (destHeight * srcStride) - 1
            dPos = (destHeight * destStride) - 1
            Dim bmpTargetData(dPos) As Byte
            Dim bmpSourceData(tPos) As Byte

            Try
                System.Runtime.InteropServices.Marshal.Copy(pDest, bmpTargetData, 0, dPos + 1)
                System.Runtime.InteropServices.Marshal.Copy(pSrc, bmpSourceData, 0, tPos + 1)

                ' Create destination bmp with source bmp bytes using a
                ' delegate function passed as an argument
                For vPos = 0 To destHeight - 1
                    For hPos = 0 To destWidth - 1
                        ' 24bpp bytes are stored as B, G, R, so offset +2 is red, +1 is green and
                        ' +0 is blue. The destination elements are passed ByRef, so the function
                        ' writes straight into bmpTargetData.
                        RGBProcessFunction(bmpSourceData(hPos * 3 + 2 + vPos * srcStride), _
                            bmpSourceData(hPos * 3 + 1 + vPos * srcStride), _
                            bmpSourceData(hPos * 3 + vPos * srcStride), _
                            bmpTargetData(hPos * 3 + 2 + vPos * destStride), _
                            bmpTargetData(hPos * 3 + 1 + vPos * destStride), _
                            bmpTargetData(hPos * 3 + vPos * destStride))
                    Next
                Next

                ' Copy new bytes back to destination bmp
                System.Runtime.InteropServices.Marshal.Copy(bmpTargetData, 0, pDest, dPos + 1)

                ' Very important, Unlock destination and source bitmaps
                bmpSource.UnlockBits(srclockBdata)
                bmpTarget.UnlockBits(destlockBdata)
                bmpSource.Dispose()
            Catch Exp As Exception
                bmpSource.Dispose()
                bmpTarget.Dispose()
                Throw
            End Try
            Return bmpTarget
        End Function

        ''' <summary>
        ''' Both rectangles take destImage's full size, so srcImage must be at least as large as
        ''' destImage or the size check throws.
        ''' </summary>
        Public Sub BlendImages(ByVal destImage As Image, ByVal srcImage As Image, ByVal BlendOp As BlendOperation)
            ' This is an overload for the method that will blend
            ' two overlappings images
            BlendImages(destImage, 0, 0, destImage.Width, destImage.Height, srcImage, 0, 0, BlendOp)
        End Sub

        Public Sub BlendImages(ByVal destImage As Image, ByVal BlendOp As BlendOperation)
            ' This is an overload for the method that will blend
            ' A part of destImage with its same origin-size part
            ' "as source" to itself
            BlendImages(destImage, 0, 0, destImage.Width, destImage.Height, destImage, 0, 0, BlendOp)
        End Sub

        Public Sub BlendImages(ByVal destImage As Image, ByVal destX As Integer, ByVal destY As Integer, ByVal BlendOp As BlendOperation)
            ' This is an overload for the method that will blend
            ' A part of destImage with its same top-left part of destImage
            ' "as source" to itself
            BlendImages(destImage, destX, destY, destImage.Width - destX, destImage.Height - destY, destImage, 0, 0, BlendOp)
        End Sub

        Public Sub BlendImages(ByVal destImage As Image, ByVal destX As Integer, ByVal destY As Integer, ByVal destWidth As Integer, ByVal destHeight As Integer, ByVal BlendOp As BlendOperation)
            ' This is an overload for the method that will blend
            ' The part that we have take with the same origin-size as 
            ' "as source" to itself
            BlendImages(destImage, destX, destY, destWidth, destHeight, destImage, 0, 0, BlendOp)
        End Sub

        ''' <summary>
        ''' H, L and S are all scaled 0 to 360 and rounded to integers. For example, pure red
        ''' (255,0,0) gives L = 92055 / 510 = 180.5, which is stored as 180 because the conversion
        ''' to Int16 rounds half to even.
        ''' </summary>
        Public Sub RGBToHLS(ByVal R As Byte, ByVal G As Byte, ByVal B As Byte, ByRef H As Int16, ByRef L As Int16, ByRef S As Int16)
            ' Converts the given RGB value to the calculated HLS value
            Dim fRC, fGC, fBC, fH As Single
            ' These are Int32 because sums such as (cMax + cMin) * 360 reach 183600, far beyond
            ' Byte.
            Dim cMax, cMin As Int32
            cMax = Math.Max(Math.Max(R, G), B)
            cMin = Math.Min(Math.Min(R, G), B)
            ' Calculate Luminosity
            L = (((cMax + cMin) * 360) + 255) / 510
            ' Calculate Saturation
            If cMax = cMin Then
                ' A grey pixel has no hue, so H is set to 0. This branch also keeps the hue step
                ' from dividing by cMax - cMin = 0.
                S = 0
                H = 0
            Else
                If L <= 180 Then
                    ' Neither denominator can be zero here because cMax > cMin. For pure red, S =
                    ' (255 * 360 + 127.5) / 255 = 360.5, which is stored as 360, full saturation.
                    S = (((cMax - cMin) * 360) + ((cMax + cMin) / 2)) / (cMax + cMin)
                Else
                    S = (((cMax - cMin) * 360) + ((510 - cMax - cMin) / 2)) / _
                        (510 - cMax - cMin)
                End If
                ' Calculate Hue
                fRC = (((cMax - R) * 60) + ((cMax - cMin) / 2)) / (cMax - cMin)
                fGC = (((cMax - G) * 60) + ((cMax - cMin) / 2)) / (cMax - cMin)
                fBC = (((cMax - B) * 60) + ((cMax - cMin) / 2)) / (cMax - cMin)
                ' Each channel's distance from the maximum is scaled to a 60 degree sector. For
                ' example, pure green gives 120 + 60.5 - 60.5 = 120.
                If R = cMax Then
                    H = fBC - fGC
                ElseIf G = cMax Then
                    H = 120 + fRC - fBC
                Else
                    H = 240 + fGC - fRC
                End If
                ' H is in range 0-360
                If H < 0 Then
                    ' Red as the maximum with blue above green gives a negative hue. For example,
                    ' (255,0,51) gives 48.5 - 60.5 = -12, which becomes 348.
                    H += 360
                End If
                If H > 360 Then
                    H -= 360
                End If
            End If
        End Sub

        ''' <summary>
        ''' Expects H, L and S on the same 0 to 360 scales that RGBToHLS produces.
        ''' </summary>
        Public Sub HLSToRGB(ByVal H As Int16, ByVal L As Int16, ByVal S As Int16, ByRef R As Byte, ByRef G As Byte, ByRef B As Byte)
            ' Converts the given HLS value to an RGB value
            Dim fMid1, fMid2 As Single
            If S = 0 Then
                ' Grey case: L = 180 gives 127.5, which is stored as 128.
                R = L * 255 / 360
                G = R
                B = R
            Else
                If L <= 180 Then
                    fMid2 = (((L * (360 + S)) + 180) / 360)
                Else
                    ' CInt widens before multiplying, because L * S can reach 360 * 360 = 129600,
                    ' which is past Int16's limit of 32767.
                    fMid2 = (CShort(L + S) - ((CInt(L) * S + 180) / 360))
                End If
                fMid1 = (2 * L) - fMid2
                ' Red and blue sample the hue circle 120 degrees ahead of and behind green. Each 0
                ' to 360 result is scaled back to 0 to 255 with 180 added to round.
                R = ((HueToRGB(fMid1, fMid2, (H + 120)) * 255) + 180) / 360
                G = ((HueToRGB(fMid1, fMid2, H) * 255) + 180) / 360
                B = ((HueToRGB(fMid1, fMid2, (H - 120)) * 255) + 180) / 360
            End If
        End Sub

        ''' <summary>
        ''' Piecewise ramp: it rises from n1 over 0 to 60, holds n2 up to 180, falls back over 180
        ''' to 240, and is n1 after that.
        ''' </summary>
        Private Function HueToRGB(ByVal n1 As Single, ByVal n2 As Single, ByVal hue As Single) As Single
            ' This function is called by HLSToRGB and shouldn't be called directly
            If hue < 0.0 Then
                hue += 360
            End If
            ' Only one turn is added or removed, which is enough for the -120 to 480 range that
            ' HLSToRGB can pass.
            If hue > 360.0 Then
                hue -= 360
            End If
            If hue < 60.0 Then
                Return n1 + (((n2 - n1) * hue) + 30) / 60
            Else
                If hue < 180.0 Then
                    Return n2
                Else
                    If hue < 240.0 Then
                        Return n1 + ((((n2 - n1) * (240 - hue)) + 30) / 60)
                    End If
                End If
            End If
            Return n1
        End Function

        ' The next functions are used as follows:
        ' "Destination Stream Function" (by ref Src as byte, by ref Dst as byte) as byte
        ' ByRef Dst  byte containing value of a bitmap channel 
        '            paired with BlendOperation as "Destination"
        ' ByRef Src  byte containing value of a bitmap channel 
        '            paired with BlendOperation as "Source"

        Private Function BlendDarken(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Returns the source if it is darker than the corresponding background pixel by the least amount. Otherwise, it returns the destination (background) pixel.
            Return IIf(Src < Dst, Src, Dst)
        End Function

        Private Function BlendLighten(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Returns the source if it is brighter than the corresponding background pixel by the least amount. Otherwise, it returns the destination (background) pixel.
            Return IIf(Src > Dst, Src, Dst)
        End Function

        ''' <summary>
        ''' CInt makes the product an Integer; Byte * Byte would overflow. For example, 200 * 100 /
        ''' 255 = 78.4 gives 78.
        ''' </summary>
        Private Function BlendMultiply(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Multiplies the values of the source pixel and the corresponding background pixel, producing a darker image that emphasizes dark colors.
            Return CByte((CInt(Src) * Dst) / 255.0F)
        End Function

        ''' <summary>
        ''' For example, 128 and 128 give 255 - 127 * 127 / 255 = 191.75, which becomes 192. The
        ''' clamp keeps CByte in range.
        ''' </summary>
        Private Function BlendScreen(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Multiplies the inverse of the source pixel value to the inverse of the background pixel value, resulting in a lightened color. The darkest color produced by this operation is determined either by the darker of the two colors, or by the background color
            Return CByte(Math.Max(Math.Min(255.0F -
                    (255 - Src) / 255.0F *
                    (255 - Dst) / 255.0F *
                    255.0F, 255.0F), 0.0F))
        End Function

        ''' <summary>
        ''' IIf evaluates both branches for every input, so each branch is clamped to stay valid.
        ''' For example, Src = 200 and Dst = 100 give 255 - 2 * 55 * 155 / 255, about 188.
        ''' </summary>
        Private Function BlendHardLight(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'If the source pixel value is dark, this operation performs an overlay. If the source pixel value is light, this operation performs a screen operation.
            Return IIf(Src < 128,
                       CByte(Math.Max(Math.Min(Src / 255.0F * Dst / 255.0F * 255.0F * 2.0F, 255.0F), 0.0F)),
                       CByte(Math.Max(Math.Min(255.0F - (255 - Src) / 255.0F *
                       (255 - Dst) / 255.0F *
                       255.0F * 2.0F, 255.0F), 0.0F)))
        End Function

        ''' <summary>
        ''' The larger value is always the minuend, so the Byte subtraction never goes below zero
        ''' and throws.
        ''' </summary>
        Private Function BlendDifference(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Inverts the source data using the background color and combines it
            'with background data
            Return If(Src > Dst,
                       CByte(Src - Dst),
                       CByte(Dst - Src))
        End Function

        ''' <summary>
        ''' Keeps the smaller value for a dark source and the larger value for a light one.
        ''' </summary>
        Private Function BlendPinLight(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'If the source pixel value is dark, this operation performs a Darken operation.
            'If the source pixel value is light, this operation performs a Lighten operation.
            Return IIf(Src < 128, IIf(Dst > Src, Src, Dst), IIf(Dst < Src, Src, Dst))
        End Function


        ''' <summary>
        ''' Same formulas as BlendHardLight, but the dark or light test is made on Dst instead of
        ''' Src.
        ''' </summary>
        Private Function BlendOverlay(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'If the background color is dark, the result is Multiply.
            'If the background color is light, the result is Screen.
            Return IIf(Dst < 128, CByte(Math.Max(Math.Min(Src / 255.0F * Dst / 255.0F * 255.0F * 2.0F, 255.0F), 0.0F)),
                       CByte(Math.Max(Math.Min(255.0F - (255 - Src) / 255.0F *
                         (255 - Dst) / 255.0F *
                         255.0F * 2.0F, 255.0F), 0.0F)))
        End Function

        ''' <summary>
        ''' The result stays between 0 and 255 for any bytes; for example, 255 and 255 give 0, and
        ''' 128 and 128 give 127.5, which becomes 128.
        ''' </summary>
        Private Function BlendExclusion(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Creates an effect similar to Difference, but with lower contrast.
            Return CByte(CInt(Src) + Dst - 2 * (CInt(Dst) * Src) / 255.0F)
        End Function

        ''' <summary>
        ''' The first term is multiply and the bracket is screen minus multiply, weighted by Dst /
        ''' 255. It is clamped before CByte.
        ''' </summary>
        Private Function BlendSoftLight(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Produces a lighting effect that is similar to shining a diffused spotlight on the background color.
            Return CByte(Math.Max(Math.Min((CInt(Dst) * Src) / 255.0F +
                    Dst * (255.0F - (255 - Dst) * (255 - Src) / 255.0F - (CInt(Dst) * Src) / 255.0F) / 255.0F, 255.0F), 0.0F))
        End Function

        ''' <summary>
        ''' Src = 0 is answered directly to avoid dividing by zero. For example, Dst = 200 and Src =
        ''' 100 give 255 - 55 * 255 / 100 = 114.75, which becomes 115.
        ''' </summary>
        Private Function BlendColorBurn(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Produces the reverse of the color-dodge mode. The source pixel is "burned into" the background image by increasing the contrast, above the background image.
            Return If(Src = 0, CByte(0), CByte(Math.Max(Math.Min(255 - (255 - Dst) * 255 / Src, 255), 0)))
        End Function

        ''' <summary>
        ''' Src = 255 is answered directly to avoid dividing by zero. For example, Dst = 100 and Src
        ''' = 128 give 25500 / 127, about 200.8, which becomes 201.
        ''' </summary>
        Private Function BlendColorDodge(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Using this mode, the source pixel color evades the background image pixel, as if diodes were emitting DC current.
            'The effect is similar to that found in lighten mode, only colors are brighter, and the level of contrast
            'between the background and the source is lower.
            Return If(Src = 255, CByte(255), CByte(Math.Max(Math.Min((Dst * 255) / (255 - Src), 255), 0)))
        End Function

        ''' <summary>
        ''' If the destination pixel is grey (S = 0), HLSToRGB ignores the hue and the pixel stays
        ''' grey.
        ''' </summary>
        Private Sub BlendHue(ByVal sR As Byte, ByVal sG As Byte, ByVal sB As Byte, ByRef dR As Byte, ByRef dG As Byte, ByRef dB As Byte)
            'Using this mode, the source pixel specifies the hue value to
            'replace the hue value of the background image.
            'The saturation and luminosity values of the source pixels don't have any effect.
            Dim shH, shL, shS, dhH, dhL, dhS As Int16
            RGBToHLS(sR, sG, sB, shH, shL, shS)
            RGBToHLS(dR, dG, dB, dhH, dhL, dhS)
            HLSToRGB(shH, dhL, dhS, dR, dG, dB)
        End Sub

        ''' <summary>
        ''' A grey source has S = 0, so the result is grey at the destination's lightness.
        ''' </summary>
        Private Sub BlendSaturation(ByVal sR As Byte, ByVal sG As Byte, ByVal sB As Byte, ByRef dR As Byte, ByRef dG As Byte, ByRef dB As Byte)
            'Using this mode, the source pixel specifies
            'the saturation value to replace the saturation value
            'of the background image. The hue and luminosity values don't have any effect.
            Dim shH, shL, shS, dhH, dhL, dhS As Int16
            RGBToHLS(sR, sG, sB, shH, shL, shS)
            RGBToHLS(dR, dG, dB, dhH, dhL, dhS)
            HLSToRGB(dhH, dhL, shS, dR, dG, dB)
        End Sub

        ''' <summary>
        ''' Source hue and saturation are combined with the destination's lightness.
        ''' </summary>
        Private Sub BlendColor(ByVal sR As Byte, ByVal sG As Byte, ByVal sB As Byte, ByRef dR As Byte, ByRef dG As Byte, ByRef dB As Byte)
            'Using this mode, the source pixel specifies the hue and saturation values that replace the hue and saturation values
            'of the background image. The luminosity of the source image doesn't have any effect.
            'The unaffected luminosity value of the background
            'image remains constant with the look of the background image.
            Dim shH, shL, shS, dhH, dhL, dhS As Int16
            RGBToHLS(sR, sG, sB, shH, shL, shS)
            RGBToHLS(dR, dG, dB, dhH, dhL, dhS)
            HLSToRGB(shH, dhL, shS, dR, dG, dB)
        End Sub

        ''' <summary>
        ''' The destination's hue and saturation are combined with the source's lightness.
        ''' </summary>
        Private Sub BlendLuminosity(ByVal sR As Byte, ByVal sG As Byte, ByVal sB As Byte, ByRef dR As Byte, ByRef dG As Byte, ByRef dB As Byte)
            'Using this mode, the luminosity of the source pixel
            'replaces the luminosity of the background image. The hue and the saturation
            'values of the background image remain constant. This mode creates the inverse effect of the color mode.
            Dim shH, shL, shS, dhH, dhL, dhS As Int16
            RGBToHLS(sR, sG, sB, shH, shL, shS)
            RGBToHLS(dR, dG, dB, dhH, dhL, dhS)
            HLSToRGB(dhH, shL, dhS, dR, dG, dB)
        End Sub

        ''' <summary>
        ''' For a byte, 255 - Src is its bitwise NOT, and subtraction binds tighter than Or, so this
        ''' is (NOT Src) Or Dst.
        ''' </summary>
        Private Function MergePaint(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Combines the inverted source data using a bitwise OR operation with destination data.
            Return Math.Max(Math.Min(((255 - Src Or Dst)), 255), 0)
        End Function

        ''' <summary>
        ''' This is NOT (Src Or Dst) for a byte.
        ''' </summary>
        Private Function NOTSourceErase(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Inverts the result of a bitwise OR operation with source and destination data.
            Return Math.Max(Math.Min((255 - (Src Or Dst)), 255), 0)
        End Function

        Private Function SourceAND(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Combines source and destination data by using a bitwise AND operation. This operation is equivalent to a ROP code of 0x008800C6.
            Return Math.Max(Math.Min(Src And Dst, 255), 0)
        End Function

        ''' <summary>
        ''' This is Src And (NOT Dst) for a byte.
        ''' </summary>
        Private Function SourceErase(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Combines the inverted destination data using a bitwise AND operation with source data.
            Return Math.Max(Math.Min(Src And (255 - Dst), 255), 0)
        End Function

        Private Function SourceInvert(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Combines the source and destination data by using a bitwise XOR operation.
            Return Math.Max(Math.Min(Src Xor Dst, 255), 0)
        End Function

        Private Function SourcePaint(ByRef Src As Byte, ByRef Dst As Byte) As Byte
            'Combines the source and destination data by using a bitwise OR operation.
            Return Math.Max(Math.Min(Src Or Dst, 255), 0)
        End Function


    End Class

End Module
