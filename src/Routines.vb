''' <summary>
''' Converts colors to and from 16-bit RGB565 words, and bitmaps to and from headerless row-major
''' arrays of two bytes per pixel, high byte first.
''' </summary>
Module Routines

    Function RGB16(ByVal R As Byte, ByVal G As Byte, ByVal B As Byte) As UInt16
        ' Rounds each channel to 5, 6 and 5 bits; for example, G=128 gives (8064+127)\255 = 32.
        Return ((R * 31 + &H7F) \ &HFF) << 11 Or ((G * &H3F + &H7F) \ &HFF) << 5 Or ((B * 31 + &H7F) \ &HFF)
    End Function

    Function RGB16(ByVal C As Color) As UInt16
        Return RGB16(C.R, C.G, C.B)
    End Function

    Function RGB888(ByVal x As UInt16) As Color
        Dim R, G, B As Byte
        ' Expands each field by repeating its top bits in the low bits, so 0xFFFF gives white.
        R = CByte(((x >> 8) And &HF8) Or (x >> 13))
        G = CByte(((x >> 3) And &HFC) Or ((x >> 9) And &H3))
        B = CByte((x << 3 And &HF8) Or ((x >> 2) And 7))
        Return Color.FromArgb(R, G, B)
    End Function

    Function ConvertToRaw(ByVal Source As Bitmap) As Byte()
        Dim ToReturn(Source.Width * Source.Height * 2 - 1) As Byte
        Dim i, x, y As Integer
        Dim d As UInt16

        i = 0
        For y = 0 To Source.Height - 1
            For x = 0 To Source.Width - 1
                d = RGB16(Source.GetPixel(x, y))
                ToReturn(i + 1) = d And &HFF
                ToReturn(i) = d >> 8
                i += 2
            Next
        Next
        Return ToReturn
    End Function

    Function ConvertFromRaw(ByVal Source As Byte(), ByVal w As Integer, ByVal h As Integer) As Bitmap
        Dim i, x, y As Integer
        i = 0
        Dim ToReturn As New Bitmap(w, h)
        For y = 0 To h - 1
            For x = 0 To w - 1
                ' Needs at least w*h*2 bytes; on a little-endian machine the swapped pair rebuilds
                ' Source(i)<<8 Or Source(i+1).
                ToReturn.SetPixel(x, y, RGB888(BitConverter.ToUInt16(New Byte() {Source(i + 1), Source(i)}, 0)))
                i += 2
            Next
        Next
        Return ToReturn
    End Function


End Module
