''' <summary>
''' Tests the conversion between bitmaps and a raw two-bytes-per-pixel 5-6-5 colour format, in both
''' directions. It also checks the channel packing helpers RGB16 and RGB888 on which those
''' conversions rest.
''' </summary>
Public Class RoutinesTests

    <Fact>
    Sub ImageToRawWritesTwoBytesAPixelHighByteFirst()
        Dim Source As New Bitmap(3, 2)
        For y = 0 To 1
            For x = 0 To 2
                Source.SetPixel(x, y, Color.White)
            Next
        Next
        ' Blue (0, 0, 255) packs to &H001F, stored high byte first as &H00 then &H1F, between two
        ' white &HFFFF pixels.
        Source.SetPixel(1, 0, Color.FromArgb(0, 0, 255))
        Dim RAW As Byte() = ConvertToRaw(Source)
        ' Three by two pixels at two bytes each gives 12 bytes.
        Assert.Equal(12, RAW.Length)
        Assert.Equal(New Byte() {&HFF, &HFF, &H0, &H1F, &HFF, &HFF}, RAW.Take(6).ToArray())
    End Sub

    <Fact>
    Sub RawToImageHasTheGivenSizeAndColours()
        ' Thirteen bytes for a 12-byte image; the trailing 9 is expected to be ignored. Pairs
        ' decode as red F800, green 07E0, white FFFF, black 0000, then blue 001F at (1, 1).
        Dim Img As Bitmap = ConvertFromRaw(New Byte() {&HF8, &H0, &H7, &HE0, &HFF, &HFF, &H0, &H0, &H0, &H1F, &H0, &H0, 9}, 3, 2)
        Assert.Equal(New Size(3, 2), Img.Size)
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), Img.GetPixel(0, 0).ToArgb())
        Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb(), Img.GetPixel(1, 0).ToArgb())
        Assert.Equal(Color.White.ToArgb(), Img.GetPixel(2, 0).ToArgb())
        Assert.Equal(Color.FromArgb(0, 0, 255).ToArgb(), Img.GetPixel(1, 1).ToArgb())
    End Sub

    <Fact>
    Sub RawShorterThanWidthTimesHeightTimesTwoFails()
        ' New Byte(10) holds 11 bytes, one short of the 12 that a 3 by 2 image needs.
        Assert.Throws(Of IndexOutOfRangeException)(Function() ConvertFromRaw(New Byte(10) {}, 3, 2))
    End Sub

    <Fact>
    Sub ChannelsRoundToTheNearestStepAndWidenBack()
        ' 4 of 255 is 0.49 of a 5-bit step and 2 of 255 is 0.49 of a 6-bit step: both round down.
        Assert.Equal(0, CInt(RGB16(4, 2, 4)))
        ' 5 of 255 is 0.61 of a step: it rounds up.
        Assert.Equal(&H821, CInt(RGB16(5, 3, 5)))
        Dim Widened As Color = RGB888(&HFFFF)
        Assert.Equal(Color.White.ToArgb(), Widened.ToArgb())
        ' &H821 holds 1 in each of the 5-bit red, 6-bit green and 5-bit blue fields. Widening
        ' gives 255/31 ≈ 8 and 255/63 ≈ 4.
        Assert.Equal(Color.FromArgb(8, 4, 8).ToArgb(), RGB888(&H821).ToArgb())
    End Sub

End Class
