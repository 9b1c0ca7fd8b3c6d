' Turns an image file into a 144-pixel-wide, 17-level greyscale halftone and streams it as raw
' bytes through SetTheSerialBuffer: PrintPictures handles a 108-row picture with citation and
' caption text, and PrintSignature handles a 40-row strip. Both subs run the same steps in the
' same order: stretch the source into a fixed-size bitmap, save it to \dordalia\newimage.bmp and
' reload it, turn each pixel's channel sum into a level from 0 to 16 while writing a grey preview
' to \dordalia\gray.bmp, then cut the level string into 144-pixel rows and send each row as four
' 72-byte passes with two pixels per byte. Across the four pass tables, each level from 1 to 16
' switches on exactly one more bit, so a pixel at level L sets exactly L of its sixteen bits. Both
' subs set starter.SerialPortDelay before any byte is sent and use the same two temporary file
' paths, so each call overwrites the files the previous one left.
Imports System.Runtime.InteropServices

''' <summary>
''' Holds only the two public subs and no module-level fields; the subs share data only through the
''' \dordalia files and the settings and helpers they call.
''' </summary>
Module PrintPicture

    ''' <summary>
    ''' Prints the image at PictureName as a 144×108 halftone, preceded by a citation line and
    ''' followed by a three-line caption. The steps must stay in this order: the scaled bitmap is
    ''' saved and disposed before it is reloaded, GrayBuf holds every pixel's level before any pixel
    ''' byte goes out, and the header commands go out before the 432 pass sends (108 rows × 4
    ''' passes).
    ''' </summary>
    Public Sub PrintPictures(ByVal PictureName As String)
        Dim bmp As System.Drawing.Bitmap
        ' The reloaded 144×108 copy; its bits are locked, overwritten with grey bytes in place,
        ' and then saved as the preview image.
        Dim mybitmap As System.Drawing.Bitmap
        Dim bmd As System.Drawing.Imaging.BitmapData
        Dim ctGraphics2 As Graphics
        Dim Graphics1 As Graphics
        ' Selects which half of the byte the next pixel fills: 0 for the low nibble and 1 for the
        ' high nibble. It alternates with every pixel inside a pass and is back at 0 when each row
        ' ends, because 144 is even.
        Dim bn As Integer
        Dim count As Integer
        Dim a As Integer
        Dim X As Integer
        Dim Y As Integer
        ' The byte being built from two pixels' nibbles; it is reset to 0 each time a finished
        ' byte is appended.
        Dim Z As Integer
        ' The darkness level of the current pixel, from 0 for the brightest band to 16 for exact
        ' black; it is stored in GrayBuf as Chr(iLevel).
        Dim iLevel As Integer
        ' The sum of one pixel's three channel bytes, from 0 to 765; the band tests below compare
        ' against this sum rather than an average.
        Dim iCount As Integer
        ' Holds the current row of level characters taken from GrayBuf, until it reaches 144 and
        ' is cut into passes.
        Dim buf1 As String
        ' Collects the 72 bytes of one pass before they are sent in a single call.
        Dim holdthesePixels As String
        ' One character per pixel, row after row, each from Chr(0) to Chr(16); it holds 15552
        ' characters once the banding loop finishes.
        Dim GrayBuf As String = ""
        ' The byte count of the locked 24-bit pixel data: 144 × 108 × 3 = 46656.
        Dim pixelsize As Integer
        Dim ptr As IntPtr
        Dim rect As Rectangle
        ' Receives a copy of the locked pixel bytes so they can be read and rewritten by index
        ' before being copied back.
        Dim rgbValues() As Byte
        ' Backslashes are replaced by forward slashes before loading, since Windows paths accept
        ' either separator. The Bitmap constructor opens the file, and it stays in use until
        ' bmp.Dispose further down.
        bmp = New Bitmap(PictureName.Replace("\", "/"))
        ' The serial delay comes from the SerialDelay3 setting whenever it holds any text. Val
        ' reads only a leading number, so a value such as "25x" gives 25 and text starting with a
        ' letter gives 0.
        If WorkingStorage.GetCharVal(SerialDelay3) <> "" Then
            starter.SerialPortDelay = Val(WorkingStorage.GetCharVal(SerialDelay3))
        Else
            ' A fallback delay of 10 when the setting is blank. Either way the delay is set before
            ' the first byte is handed to SetTheSerialBuffer in this sub.
            starter.SerialPortDelay = 10
        End If
        ' The target width is 144 pixels. The row loop below hard-codes 144 characters per row and
        ' 0 To 143 per pass, so those constants must change together with this width. Because 144
        ' is even, the two-pixels-per-byte packing ends cleanly at every row end.
        Dim bmpWidth As Integer = 144
        ' The target height is 108 rows, and the row loop's limit of 15552 is 144 × 108, so it
        ' must follow this value. 144 by 108 is a 4:3 shape, and the whole source rectangle is
        ' stretched into it, so a source with other proportions comes out distorted.
        Dim bmpHeight = 108
        '*****************************************************************
        '*** Create a NEW bitmap with DATA from the original
        '*****************************************************************
        'Create a New Bitmap from the GivenWidth and GivenHeight
        Dim mybitmap2 As New Bitmap(bmpWidth, bmpHeight)
        ' Load bitmap using the GivenWidth and GivenHeight
        Graphics1 = Graphics.FromImage(mybitmap2)
        ' Draw the Data from bmp to new BITMAP
        Graphics1.DrawImage(bmp, New Rectangle(0, 0, bmpWidth, bmpHeight), New Rectangle(0, 0, bmp.Width, bmp.Height), GraphicsUnit.Pixel)
        ' The Graphics used for the stretch is released once the single DrawImage call has painted
        ' the source into the 144×108 bitmap.
        Graphics1.Dispose()
        ' The scaled image is written to a fixed path and read back just below. PrintSignature
        ' writes to the same path, so each call replaces the file the last one left.
        mybitmap2.Save("\dordalia\newimage.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
        ' The source bitmap is released once its pixels have been drawn, which also frees the
        ' original file.
        bmp.Dispose()
        ' mybitmap2 is disposed only after Save has finished writing newimage.bmp, because the
        ' reload that follows reads that file.
        mybitmap2.Dispose()
        ' Send For Processing
        '*************************************
        ' Process New Graymap
        '*************************************
        mybitmap = New Bitmap("\dordalia\newimage.bmp")
        ' Create a new rectangle to hold a pixel.
        rect = New Rectangle(0, 0, mybitmap.Width, mybitmap.Height)
        ' Lock the bitmap and get actual RGB values.
        bmd = mybitmap.LockBits(rect, System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        ' Obtain the address of the first scan line.
        ptr = bmd.Scan0
        ' Declare a variable that will hold the number of bytes in
        ' the bitmap.
        pixelsize = mybitmap.Width * mybitmap.Height * 3
        ' Declare an array to hold the bytes of the bitmap.
        ReDim rgbValues(pixelsize)
        ' if the bitmap has already been locked and you want to copy them to the
        ' array.
        Marshal.Copy(ptr, rgbValues, 0, pixelsize)
        ' Get average for each pixel and assign to new pallete
        GrayBuf = ""
        ' iLevel is not reset for each pixel. Every sum from 0 to 765 matches one branch below, so
        ' each pixel assigns it before it is appended.
        iLevel = 0
        ' The running sum starts at zero; it is reset again at the top of every pixel.
        iCount = 0
        ' Walks the buffer three bytes at a time. rgbValues holds pixelsize + 1 = 46657 elements
        ' because ReDim takes an upper bound, so the limit is 46654 and count takes 0, 3, … 46653,
        ' which gives 15552 pixels, one for each 144×108 position. Each row is 432 bytes, a
        ' multiple of four, so the locked rows carry no padding and the flat walk stays on pixel
        ' boundaries.
        For count = 0 To rgbValues.Length - 3 Step 3
            ' The sum restarts for each pixel so that neighbouring pixels do not add up.
            iCount = 0
            ' Adds the three channel bytes, which 24-bit data stores in blue, green, red order.
            ' Each is 0 to 255, so the sum runs from 0 to 765; a pixel of (100, 100, 100) gives
            ' 300.
            For X = 0 To 2
                iCount = iCount + rgbValues(count + X)
            Next
            ' All three channels receive the same grey byte. iCount was fixed before this loop, so
            ' overwriting the first channel does not change the band chosen for the other two.
            For Y = 0 To 2
                ' Only an exact zero sum reaches level 16. This separate band lets pure black be
                ' told apart from the darkest non-black band, sums 1 to 47, which becomes level
                ' 15.
                If iCount = 0 Then                      ' 0 thru 47
                    rgbValues(count + Y) = 0        '0      ' 15(current color)
                    iLevel = 16
                ElseIf iCount >= 1 And iCount <= 47 Then
                    rgbValues(count + Y) = 15        '0      ' 15(current color)
                    iLevel = 15
                ElseIf iCount > 47 And iCount <= 94 Then
                    rgbValues(count + Y) = 31       ' 1       ' 14
                    iLevel = 14
                ElseIf iCount > 94 And iCount <= 141 Then
                    rgbValues(count + Y) = 47       ' 2       '13
                    iLevel = 13
                ElseIf iCount > 141 And iCount <= 188 Then
                    rgbValues(count + Y) = 63       ' 3       '12
                    iLevel = 12
                ElseIf iCount > 188 And iCount <= 235 Then
                    rgbValues(count + Y) = 79       ' 4       '11
                    iLevel = 11
                ElseIf iCount > 235 And iCount <= 282 Then
                    rgbValues(count + Y) = 95       ' 5       '10
                    iLevel = 10
                ElseIf iCount > 282 And iCount <= 329 Then
                    ' The example sum of 300 from (100, 100, 100) falls in 283 to 329, so the
                    ' pixel turns grey 111 and gets level 9.
                    rgbValues(count + Y) = 111      ' 6        '9
                    iLevel = 9
                ElseIf iCount > 329 And iCount <= 376 Then
                    rgbValues(count + Y) = 127      ' 7        '8
                    ' Mid-grey: sums from 330 to 376, such as (120, 120, 120) = 360, give the byte
                    ' 127 and level 8.
                    iLevel = 8
                ElseIf iCount > 376 And iCount <= 423 Then
                    rgbValues(count + Y) = 143      ' 8        '7
                    iLevel = 7
                ElseIf iCount > 423 And iCount <= 470 Then
                    rgbValues(count + Y) = 159      ' 9        '6
                    iLevel = 6
                ElseIf iCount > 470 And iCount <= 517 Then
                    rgbValues(count + Y) = 175      ' 10       '5
                    iLevel = 5
                ElseIf iCount > 517 And iCount <= 564 Then
                    rgbValues(count + Y) = 191      ' 11       '4
                    iLevel = 4
                ElseIf iCount > 564 And iCount <= 611 Then
                    rgbValues(count + Y) = 207      ' 12       3
                    iLevel = 3
                ElseIf iCount > 611 And iCount <= 658 Then
                    rgbValues(count + Y) = 223      ' 13       2
                    iLevel = 2
                ElseIf iCount > 658 And iCount <= 705 Then
                    rgbValues(count + Y) = 239      ' 14       1
                    iLevel = 1
                ElseIf iCount > 705 And iCount <= 765 Then
                    ' The last band is 60 wide, 706 to 765, because the sum cannot go above 765.
                    ' Pure white (255, 255, 255) lands here with level 0, which sets no bits in
                    ' any pass.
                    rgbValues(count + Y) = 255      ' 15       0
                    iLevel = 0
                End If
            Next
            ' Appends one character per pixel, Chr(0) to Chr(16), in the order the bytes were
            ' read. These characters, not the grey bytes written back, are what the passes below
            ' use.
            GrayBuf = GrayBuf + Chr(iLevel)
        Next
        ' Copy the RGB values back to the bitmap
        Marshal.Copy(rgbValues, 0, ptr, pixelsize)
        ' Unlock the bits.
        mybitmap.UnlockBits(bmd)
        'Display newly saved file 
        ctGraphics2 = Graphics.FromImage(mybitmap)
        ctGraphics2.DrawImage(mybitmap, 0, 0)
        ctGraphics2.Dispose()
        ' Save it as a bitmap  file
        mybitmap.Save("\dordalia\gray.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
        ' Disposing the reloaded bitmap also releases newimage.bmp, the file it was read from.
        ' gray.bmp keeps the banded greys, one of sixteen values or black per pixel.
        mybitmap.Dispose()
        '*************************************
        '* Need to break down each of the 3 planes and send to printer
        '*************************************
        SetTheSerialBuffer(Chr(27) + Chr(65) + Chr(0)) 'Select Color
        SetTheSerialBuffer(Chr(&H1B) + Chr(32) + Chr(4))
        ' Multicolor Printer does not like the following line
        SetTheSerialBuffer(Chr(&H12) + "p" + Chr(0))
        ' The paper feed before the citation is sized by the PictureCitationDotsVal setting, read
        ' through Val, so text without a leading number passes 0.
        FeedPaperDots2(Val(WorkingStorage.GetCharVal(PictureCitationDotsVal)))
        ' The citation text is sent with twelve leading spaces in front of it.
        PrintThis("            " + WorkingStorage.GetCharVal(PrintCitationVal))
        ' A fixed feed of 50 separates the citation from the image.
        FeedPaperDots2(50)
        SetTheSerialBuffer(Chr(&H1B) + Chr(&H3D) + Chr(0))
        ' This is the last command before the pixel passes. PrintSignature sends the same command
        ' with the bytes 160 and 0 in place of 0xB0 and 0x01.
        SetTheSerialBuffer(Chr(&H1B) + Chr(&H56) + Chr(&HB0) + Chr(1))
        ' Both buffers start empty, so the first row begins at pixel 0 of GrayBuf.
        buf1 = ""
        holdthesePixels = ""
        'Load into 144 char lines by scan code
        For count = 0 To 15552 - 1       ' Length
            ' Characters build up one at a time until a full row of 144 is held.
            buf1 = buf1 + GrayBuf.Chars(count)
            ' Exactly every 144th character completes a row, so the 15552 characters make 108 rows
            ' with nothing left over.
            If buf1.Length = 144 Then
                holdthesePixels = ""
                'First 1
                For a = 1 To 4
                    Select Case a
                        Case 1
                            ' Pass 1 table: levels 0–2 give 0, 3–4 give 1, 5–8 give 9, 9–12 give
                            ' D, and 13–16 give F. Each pass starts on the low nibble with an
                            ' empty byte.
                            bn = 0
                            Z = 0
                            ' The 144 pixels of the row become 72 bytes, two pixels per byte.
                            For X = 0 To 143
                                ' Each level is a single character, compared against Chr(0)
                                ' through Chr(16).
                                Select Case buf1.Substring(X, 1)
                                    ' Level 0, the brightest band, sets no bits in this pass or in
                                    ' any other.
                                    Case Chr(0)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(1)
                                        If bn = 1 Then
                                            Z = Z + 0
                                        Else
                                            Z = Z + 0
                                        End If
                                    Case Chr(2)
                                        If bn = 1 Then
                                            Z = Z + 0
                                        Else
                                            Z = Z + 0
                                        End If
                                    ' Levels 3 and 4 set bit 0 of the nibble, written as 1 in the
                                    ' low half or &H10 in the high half.
                                    Case Chr(3)
                                        If bn = 1 Then
                                            Z = Z + &H10
                                        Else
                                            Z = Z + 1
                                        End If
                                    Case Chr(4)
                                        If bn = 1 Then
                                            Z = Z + &H10
                                        Else
                                            Z = Z + 1
                                        End If
                                    ' Levels 5 to 8 add bit 3, giving 9 or &H90.
                                    Case Chr(5)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(6)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(7)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(8)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    ' Levels 9 to 12 add bit 2, giving 13 (D) or &HD0.
                                    Case Chr(9)
                                        If bn = 1 Then
                                            Z = Z + &HD0
                                        Else
                                            Z = Z + 13
                                        End If
                                    Case Chr(10)
                                        If bn = 1 Then
                                            Z = Z + &HD0
                                        Else
                                            Z = Z + 13
                                        End If
                                    Case Chr(11)
                                        If bn = 1 Then
                                            Z = Z + &HD0
                                        Else
                                            Z = Z + 13
                                        End If
                                    Case Chr(12)
                                        If bn = 1 Then
                                            Z = Z + &HD0
                                        Else
                                            Z = Z + 13
                                        End If
                                    ' From level 13 up, bit 1 is added too and the nibble is full:
                                    ' 15 or &HF0.
                                    Case Chr(13)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Chr(14)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Chr(15)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Chr(16)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    ' GrayBuf only ever holds Chr(0) to Chr(16), so this branch is
                                    ' reached only if that range changes; it is treated like the
                                    ' darkest level.
                                    Case Else
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                End Select
                                ' The first pixel of a pair only fills the low nibble; the second
                                ' fills the high nibble and appends the byte. In pass 1, a level 8
                                ' followed by a level 16 gives 9 + &HF0 = &HF9, appended as
                                ' Chr(249).
                                If bn = 1 Then
                                    holdthesePixels = holdthesePixels & Chr(Z)
                                    bn = 0
                                    Z = 0
                                Else
                                    bn = bn + 1
                                End If
                            Next
                            ' Sends this pass's 72 bytes for the row in one call, then clears the
                            ' collector for pass 2.
                            SetTheSerialBuffer(holdthesePixels)
                            holdthesePixels = ""
                        ' Pass 2 table: level 0 gives 0, 1–6 give 4, 7–9 give 6, 10–15 give 7, and
                        ' only level 16 gives F, so exact black is the only level that fills this
                        ' nibble.
                        Case 2
                            bn = 0
                            Z = 0
                            For Y = 0 To 143
                                Select Case buf1.Substring(Y, 1)
                                    Case Chr(0)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    ' Any non-zero level sets bit 2 here, which is where level 1
                                    ' gets its single bit.
                                    Case Chr(1)
                                        If bn = 1 Then
                                            Z = Z + &H40
                                        Else
                                            Z = Z + 4
                                        End If
                                    Case Chr(2)
                                        If bn = 1 Then
                                            Z = Z + &H40
                                        Else
                                            Z = Z + 4
                                        End If
                                    Case Chr(3)
                                        If bn = 1 Then
                                            Z = Z + &H40
                                        Else
                                            Z = Z + 4
                                        End If
                                    Case Chr(4)
                                        If bn = 1 Then
                                            Z = Z + &H40
                                        Else
                                            Z = Z + 4
                                        End If
                                    Case Chr(5)
                                        If bn = 1 Then
                                            Z = Z + &H40
                                        Else
                                            Z = Z + 4
                                        End If
                                    Case Chr(6)
                                        If bn = 1 Then
                                            Z = Z + &H40
                                        Else
                                            Z = Z + 4
                                        End If
                                    ' Levels 7 to 9 add bit 1, giving 6 or &H60.
                                    Case Chr(7)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    Case Chr(8)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    Case Chr(9)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    ' Levels 10 to 15 add bit 0, giving 7 or &H70.
                                    Case Chr(10)
                                        If bn = 1 Then
                                            Z = Z + &H70
                                        Else
                                            Z = Z + 7
                                        End If
                                    Case Chr(11)
                                        If bn = 1 Then
                                            Z = Z + &H70
                                        Else
                                            Z = Z + 7
                                        End If
                                    Case Chr(12)
                                        If bn = 1 Then
                                            Z = Z + &H70
                                        Else
                                            Z = Z + 7
                                        End If
                                    Case Chr(13)
                                        If bn = 1 Then
                                            Z = Z + &H70
                                        Else
                                            Z = Z + 7
                                        End If
                                    Case Chr(14)
                                        If bn = 1 Then
                                            Z = Z + &H70
                                        Else
                                            Z = Z + 7
                                        End If
                                    Case Chr(15)
                                        If bn = 1 Then
                                            Z = Z + &H70
                                        Else
                                            Z = Z + 7
                                        End If
                                    ' Level 16 alone adds bit 3 in this pass and fills the nibble.
                                    Case Chr(16)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Else
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                End Select
                                ' The pairing is the same as in pass 1: the even pixel gives the
                                ' low nibble, and the odd pixel gives the high nibble and
                                ' completes the byte.
                                If bn = 1 Then
                                    holdthesePixels = holdthesePixels & Chr(Z)
                                    bn = 0
                                    Z = 0
                                Else
                                    bn = bn + 1
                                End If
                            Next
                            ' The second pass of this row goes out as another 72 bytes.
                            SetTheSerialBuffer(holdthesePixels)
                            holdthesePixels = ""
                        ' Pass 3 table: levels 0–5 give 0, 6–7 give 2, 8–11 give 6, 12–13 give E,
                        ' and 14–16 give F, so this pass stays blank for every level below 6.
                        Case 3
                            bn = 0
                            Z = 0
                            For count2 = 0 To 143
                                Select Case buf1.Substring(count2, 1)
                                    Case Chr(0)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(1)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(2)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(3)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(4)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(5)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    ' Levels 6 and 7 set bit 1, giving 2 or &H20.
                                    Case Chr(6)
                                        If bn = 1 Then
                                            Z = Z + &H20
                                        Else
                                            Z = Z + 2
                                        End If
                                    Case Chr(7)
                                        If bn = 1 Then
                                            Z = Z + &H20
                                        Else
                                            Z = Z + 2
                                        End If
                                    ' Levels 8 to 11 add bit 2, giving 6 or &H60.
                                    Case Chr(8)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    Case Chr(9)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    Case Chr(10)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    Case Chr(11)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    ' Levels 12 and 13 add bit 3, giving 14 (E) or &HE0.
                                    Case Chr(12)
                                        If bn = 1 Then
                                            Z = Z + &HE0
                                        Else
                                            Z = Z + 14
                                        End If
                                    Case Chr(13)
                                        If bn = 1 Then
                                            Z = Z + &HE0
                                        Else
                                            Z = Z + 14
                                        End If
                                    ' From level 14 up, bit 0 is added and the nibble is full.
                                    Case Chr(14)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Chr(15)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Chr(16)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Else
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                End Select
                                ' The high nibble completes the byte; with levels 6 then 12, this
                                ' pass appends 2 + &HE0 = &HE2.
                                If bn = 1 Then
                                    holdthesePixels = holdthesePixels & Chr(Z)
                                    bn = 0
                                    Z = 0
                                Else
                                    bn = bn + 1
                                End If
                            Next
                            ' The third pass of this row goes out.
                            SetTheSerialBuffer(holdthesePixels)
                            holdthesePixels = ""
                        ' Pass 4 table: levels 0–1 give 0, 2–3 give 1, 4–10 give 9, 11–14 give B,
                        ' and 15–16 give F.
                        Case 4
                            bn = 0
                            Z = 0
                            For count2 = 0 To 143
                                Select Case buf1.Substring(count2, 1)
                                    Case Chr(0)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(1)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    ' Levels 2 and 3 set bit 0, giving 1 or &H10.
                                    Case Chr(2)
                                        If bn = 1 Then
                                            Z = Z + &H10
                                        Else
                                            Z = Z + 1
                                        End If
                                    Case Chr(3)
                                        If bn = 1 Then
                                            Z = Z + &H10
                                        Else
                                            Z = Z + 1
                                        End If
                                    ' Levels 4 to 10 add bit 3, giving 9 or &H90.
                                    Case Chr(4)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(5)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(6)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(7)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(8)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(9)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(10)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    ' Levels 11 to 14 add bit 1, giving 11 (B) or &HB0.
                                    Case Chr(11)
                                        If bn = 1 Then
                                            Z = Z + &HB0
                                        Else
                                            Z = Z + 11
                                        End If
                                    Case Chr(12)
                                        If bn = 1 Then
                                            Z = Z + &HB0
                                        Else
                                            Z = Z + 11
                                        End If
                                    Case Chr(13)
                                        If bn = 1 Then
                                            Z = Z + &HB0
                                        Else
                                            Z = Z + 11
                                        End If
                                    Case Chr(14)
                                        If bn = 1 Then
                                            Z = Z + &HB0
                                        Else
                                            Z = Z + 11
                                        End If
                                    ' From level 15 up, bit 2 is added and the nibble is full.
                                    Case Chr(15)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Chr(16)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Else
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                End Select
                                ' The byte is completed at every odd pixel, so each pass appends
                                ' exactly 72 bytes.
                                If bn = 1 Then
                                    holdthesePixels = holdthesePixels & Chr(Z)
                                    bn = 0
                                    Z = 0
                                Else
                                    bn = bn + 1
                                End If
                            Next
                            ' The fourth and last pass of the row; 288 bytes have now been sent
                            ' for these 144 pixels.
                            SetTheSerialBuffer(holdthesePixels)
                            holdthesePixels = ""
                    End Select
                Next
                ' Clearing the row buffer is what lets the length test fire again after the next
                ' 144 characters.
                buf1 = ""
            End If
        Next
        ' Sent once, after the last pass of the last row; the matching opening command carried
        ' 0xB0 and 0x01 in these positions.
        SetTheSerialBuffer(Chr(&H1B) + Chr(&H56) + Chr(0) + Chr(0))
        ' Caption block: three trimmed lines with feeds of 8 between them and feeds of 20 before
        ' and after.
        FeedPaperDots2(20)
        PrintThisTrimmed("The actual picture stored with")
        FeedPaperDots2(8)
        PrintThisTrimmed("this citation is full color")
        FeedPaperDots2(8)
        PrintThisTrimmed("and high resolution.")
        FeedPaperDots2(20)
        SetTheSerialBuffer("")
        ' A final feed of 40 comes after the caption.
        FeedPaperDots2(40)
    End Sub

    ''' <summary>
    ''' Prints the image at PictureName as a 144×40 halftone, using the same scaling, banding and
    ''' four-pass packing as PrintPictures but with no citation or caption. It returns before
    ''' touching the printer or the \dordalia files when the file is absent.
    ''' </summary>
    Public Sub PrintSignature(ByVal PictureName As String)
        ' File.Exists returns False both for a missing path and for one it cannot check, so in
        ' either case nothing is sent.
        If System.IO.File.Exists(PictureName) = False Then
            Return
        End If
        Dim bmp As System.Drawing.Bitmap
        Dim mybitmap As System.Drawing.Bitmap
        Dim bmd As System.Drawing.Imaging.BitmapData
        Dim ctGraphics2 As Graphics
        Dim Graphics1 As Graphics
        Dim bn As Integer
        Dim count As Integer
        Dim a As Integer
        Dim X As Integer
        Dim Y As Integer
        Dim Z As Integer
        Dim iLevel As Integer
        Dim iCount As Integer
        Dim buf1 As String
        Dim holdthesePixels As String
        ' One character per pixel of the 144×40 image: 5760 characters once the banding loop
        ' finishes.
        Dim GrayBuf As String = ""
        ' 144 × 40 × 3 = 17280 bytes of locked 24-bit data.
        Dim pixelsize As Integer
        Dim ptr As IntPtr
        Dim rect As Rectangle
        Dim rgbValues() As Byte
        ' Same path handling as PrintPictures; the existence check above used the original string,
        ' before the slashes were swapped.
        bmp = New Bitmap(PictureName.Replace("\", "/"))
        ' The delay is fixed at 10 here, and the SerialDelay3 setting is not read.
        starter.SerialPortDelay = 10
        ' The width stays 144 so that the row and pass loops below match PrintPictures.
        Dim bmpWidth As Integer = 144
        ' A height of 40 sets the row count and the loop limit of 5760 (144 × 40). 144 by 40 is an
        ' 18:5 shape, so a source of any other shape is stretched to fit.
        Dim bmpHeight = 40
        '*****************************************************************
        '*** Create a NEW bitmap with DATA from the original
        '*****************************************************************
        'Create a New Bitmap from the GivenWidth and GivenHeight
        Dim mybitmap2 As New Bitmap(bmpWidth, bmpHeight)
        ' Load bitmap using the GivenWidth and GivenHeight
        Graphics1 = Graphics.FromImage(mybitmap2)
        ' Draw the Data from bmp to new BITMAP
        Graphics1.DrawImage(bmp, New Rectangle(0, 0, bmpWidth, bmpHeight), New Rectangle(0, 0, bmp.Width, bmp.Height), GraphicsUnit.Pixel)
        Graphics1.Dispose()
        ' Same temporary path as PrintPictures, so a signature call overwrites a picture's
        ' newimage.bmp and the other way round.
        mybitmap2.Save("\dordalia\newimage.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
        bmp.Dispose()
        ' Disposed only after Save, so the file is complete before it is reloaded.
        mybitmap2.Dispose()
        ' Send For Processing
        '*************************************
        ' Process New Graymap
        '*************************************
        mybitmap = New Bitmap("\dordalia\newimage.bmp")
        ' Create a new rectangle to hold a pixel.
        rect = New Rectangle(0, 0, mybitmap.Width, mybitmap.Height)
        ' Lock the bitmap and get actual RGB values.
        bmd = mybitmap.LockBits(rect, System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        ' Obtain the address of the first scan line.
        ptr = bmd.Scan0
        ' Declare a variable that will hold the number of bytes in
        ' the bitmap.
        pixelsize = mybitmap.Width * mybitmap.Height * 3
        ' Declare an array to hold the bytes of the bitmap.
        ReDim rgbValues(pixelsize)
        ' if the bitmap has already been locked and you want to copy them to the
        ' array.
        Marshal.Copy(ptr, rgbValues, 0, pixelsize)
        ' Get average for each pixel and assign to new pallete
        GrayBuf = ""
        ' Every branch below assigns iLevel, so no reset for each pixel is needed.
        iLevel = 0
        iCount = 0
        ' rgbValues has 17281 elements, so the limit is 17278 and count runs 0, 3, … 17277, which
        ' gives 5760 pixels. Rows are again 432 bytes, so the locked data has no row padding.
        For count = 0 To rgbValues.Length - 3 Step 3
            ' The sum is cleared for each new pixel.
            iCount = 0
            ' Sums blue, green and red into 0 to 765.
            For X = 0 To 2
                iCount = iCount + rgbValues(count + X)
            Next
            ' One grey byte is written into all three channels, based on the sum already fixed.
            For Y = 0 To 2
                ' Exact black alone gets level 16; a sum of 1, such as (1, 0, 0), already drops to
                ' level 15.
                If iCount = 0 Then                      ' 0 thru 47
                    rgbValues(count + Y) = 0        '0      ' 15(current color)
                    iLevel = 16
                ElseIf iCount >= 1 And iCount <= 47 Then
                    rgbValues(count + Y) = 15        '0      ' 15(current color)
                    iLevel = 15
                ElseIf iCount > 47 And iCount <= 94 Then
                    ' A pixel of (30, 30, 30) sums to 90, lands in 48 to 94 and becomes grey 31 at
                    ' level 14.
                    rgbValues(count + Y) = 31       ' 1       ' 14
                    iLevel = 14
                ElseIf iCount > 94 And iCount <= 141 Then
                    rgbValues(count + Y) = 47       ' 2       '13
                    iLevel = 13
                ElseIf iCount > 141 And iCount <= 188 Then
                    rgbValues(count + Y) = 63       ' 3       '12
                    iLevel = 12
                ElseIf iCount > 188 And iCount <= 235 Then
                    rgbValues(count + Y) = 79       ' 4       '11
                    iLevel = 11
                ElseIf iCount > 235 And iCount <= 282 Then
                    rgbValues(count + Y) = 95       ' 5       '10
                    iLevel = 10
                ElseIf iCount > 282 And iCount <= 329 Then
                    rgbValues(count + Y) = 111      ' 6        '9
                    iLevel = 9
                ElseIf iCount > 329 And iCount <= 376 Then
                    rgbValues(count + Y) = 127      ' 7        '8
                    ' Sums from 330 to 376 give mid-grey 127 and level 8, which sets two bits in
                    ' each of the four passes.
                    iLevel = 8
                ElseIf iCount > 376 And iCount <= 423 Then
                    rgbValues(count + Y) = 143      ' 8        '7
                    iLevel = 7
                ElseIf iCount > 423 And iCount <= 470 Then
                    rgbValues(count + Y) = 159      ' 9        '6
                    iLevel = 6
                ElseIf iCount > 470 And iCount <= 517 Then
                    rgbValues(count + Y) = 175      ' 10       '5
                    iLevel = 5
                ElseIf iCount > 517 And iCount <= 564 Then
                    rgbValues(count + Y) = 191      ' 11       '4
                    iLevel = 4
                ElseIf iCount > 564 And iCount <= 611 Then
                    rgbValues(count + Y) = 207      ' 12       3
                    iLevel = 3
                ElseIf iCount > 611 And iCount <= 658 Then
                    rgbValues(count + Y) = 223      ' 13       2
                    iLevel = 2
                ElseIf iCount > 658 And iCount <= 705 Then
                    rgbValues(count + Y) = 239      ' 14       1
                    iLevel = 1
                ElseIf iCount > 705 And iCount <= 765 Then
                    rgbValues(count + Y) = 255      ' 15       0
                    ' Sums above 705 give level 0, which sets no bits in any pass, so those pixels
                    ' contribute only zero nibbles.
                    iLevel = 0
                End If
            Next
            ' Appends this pixel's level, keeping GrayBuf in the same row order as the locked
            ' bytes.
            GrayBuf = GrayBuf + Chr(iLevel)
        Next
        ' Copy the RGB values back to the bitmap
        Marshal.Copy(rgbValues, 0, ptr, pixelsize)
        ' Unlock the bits.
        mybitmap.UnlockBits(bmd)
        'Display newly saved file 
        ctGraphics2 = Graphics.FromImage(mybitmap)
        ctGraphics2.DrawImage(mybitmap, 0, 0)
        ctGraphics2.Dispose()
        ' Save it as a bitmap  file
        mybitmap.Save("\dordalia\gray.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
        ' Releasing the reloaded bitmap frees newimage.bmp for the next call.
        mybitmap.Dispose()
        '*************************************
        '* Need to break down each of the 3 planes and send to printer
        '*************************************
        SetTheSerialBuffer(Chr(27) + Chr(65) + Chr(0)) 'Select Color
        SetTheSerialBuffer(Chr(&H1B) + Chr(32) + Chr(4))
        ' Multicolor Printer does not like the following line
        SetTheSerialBuffer(Chr(&H12) + "p" + Chr(0))
        ' A feed of 2 takes the place of the citation block in PrintPictures.
        FeedPaperDots2(2)
        SetTheSerialBuffer(Chr(&H1B) + Chr(&H3D) + Chr(0))
        ' The last command before the pass data; PrintPictures sends 0xB0 and 0x01 in these two
        ' positions.
        SetTheSerialBuffer(Chr(&H1B) + Chr(&H56) + Chr(160) + Chr(0))
        buf1 = ""
        holdthesePixels = ""
        'Load into 144 char lines by scan code
        For count = 0 To 5760 - 1       ' Length
            buf1 = buf1 + GrayBuf.Chars(count)
            ' Each full row starts the four passes: 288 bytes per row and 11520 for the whole
            ' signature.
            If buf1.Length = 144 Then
                holdthesePixels = ""
                'First 1
                For a = 1 To 4
                    Select Case a
                        ' Pass 1 adds bits 0, 3, 2 and 1 at levels 3, 5, 9 and 13 respectively.
                        Case 1
                            bn = 0
                            Z = 0
                            For X = 0 To 143
                                Select Case buf1.Substring(X, 1)
                                    ' Level 0 leaves the nibble empty.
                                    Case Chr(0)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(1)
                                        If bn = 1 Then
                                            Z = Z + 0
                                        Else
                                            Z = Z + 0
                                        End If
                                    Case Chr(2)
                                        If bn = 1 Then
                                            Z = Z + 0
                                        Else
                                            Z = Z + 0
                                        End If
                                    Case Chr(3)
                                        If bn = 1 Then
                                            Z = Z + &H10
                                        Else
                                            Z = Z + 1
                                        End If
                                    Case Chr(4)
                                        If bn = 1 Then
                                            Z = Z + &H10
                                        Else
                                            Z = Z + 1
                                        End If
                                    Case Chr(5)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(6)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(7)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(8)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(9)
                                        If bn = 1 Then
                                            Z = Z + &HD0
                                        Else
                                            Z = Z + 13
                                        End If
                                    Case Chr(10)
                                        If bn = 1 Then
                                            Z = Z + &HD0
                                        Else
                                            Z = Z + 13
                                        End If
                                    Case Chr(11)
                                        If bn = 1 Then
                                            Z = Z + &HD0
                                        Else
                                            Z = Z + 13
                                        End If
                                    Case Chr(12)
                                        If bn = 1 Then
                                            Z = Z + &HD0
                                        Else
                                            Z = Z + 13
                                        End If
                                    Case Chr(13)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Chr(14)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Chr(15)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Chr(16)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    ' Not reached with levels 0 to 16; treated as a full nibble.
                                    Case Else
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                End Select
                                ' The low nibble comes from the even pixel, and the odd pixel
                                ' completes and appends the byte.
                                If bn = 1 Then
                                    holdthesePixels = holdthesePixels & Chr(Z)
                                    bn = 0
                                    Z = 0
                                Else
                                    bn = bn + 1
                                End If
                            Next
                            ' 72 bytes for pass 1 of this row.
                            SetTheSerialBuffer(holdthesePixels)
                            holdthesePixels = ""
                        ' Pass 2 adds bit 2 from level 1, bit 1 from level 7, bit 0 from level 10,
                        ' and bit 3 only at level 16.
                        Case 2
                            bn = 0
                            Z = 0
                            For Y = 0 To 143
                                Select Case buf1.Substring(Y, 1)
                                    Case Chr(0)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(1)
                                        If bn = 1 Then
                                            Z = Z + &H40
                                        Else
                                            Z = Z + 4
                                        End If
                                    Case Chr(2)
                                        If bn = 1 Then
                                            Z = Z + &H40
                                        Else
                                            Z = Z + 4
                                        End If
                                    Case Chr(3)
                                        If bn = 1 Then
                                            Z = Z + &H40
                                        Else
                                            Z = Z + 4
                                        End If
                                    Case Chr(4)
                                        If bn = 1 Then
                                            Z = Z + &H40
                                        Else
                                            Z = Z + 4
                                        End If
                                    Case Chr(5)
                                        If bn = 1 Then
                                            Z = Z + &H40
                                        Else
                                            Z = Z + 4
                                        End If
                                    Case Chr(6)
                                        If bn = 1 Then
                                            Z = Z + &H40
                                        Else
                                            Z = Z + 4
                                        End If
                                    Case Chr(7)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    Case Chr(8)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    Case Chr(9)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    Case Chr(10)
                                        If bn = 1 Then
                                            Z = Z + &H70
                                        Else
                                            Z = Z + 7
                                        End If
                                    Case Chr(11)
                                        If bn = 1 Then
                                            Z = Z + &H70
                                        Else
                                            Z = Z + 7
                                        End If
                                    Case Chr(12)
                                        If bn = 1 Then
                                            Z = Z + &H70
                                        Else
                                            Z = Z + 7
                                        End If
                                    Case Chr(13)
                                        If bn = 1 Then
                                            Z = Z + &H70
                                        Else
                                            Z = Z + 7
                                        End If
                                    Case Chr(14)
                                        If bn = 1 Then
                                            Z = Z + &H70
                                        Else
                                            Z = Z + 7
                                        End If
                                    Case Chr(15)
                                        If bn = 1 Then
                                            Z = Z + &H70
                                        Else
                                            Z = Z + 7
                                        End If
                                    Case Chr(16)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Else
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                End Select
                                ' Same two-pixel packing; Z is cleared after every appended byte.
                                If bn = 1 Then
                                    holdthesePixels = holdthesePixels & Chr(Z)
                                    bn = 0
                                    Z = 0
                                Else
                                    bn = bn + 1
                                End If
                            Next
                            ' Pass 2 of this row goes out.
                            SetTheSerialBuffer(holdthesePixels)
                            holdthesePixels = ""
                        ' Pass 3 adds bit 1 from level 6, bit 2 from level 8, bit 3 from level 12,
                        ' and bit 0 from level 14.
                        Case 3
                            bn = 0
                            Z = 0
                            For count2 = 0 To 143
                                Select Case buf1.Substring(count2, 1)
                                    Case Chr(0)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(1)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(2)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(3)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(4)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(5)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(6)
                                        If bn = 1 Then
                                            Z = Z + &H20
                                        Else
                                            Z = Z + 2
                                        End If
                                    Case Chr(7)
                                        If bn = 1 Then
                                            Z = Z + &H20
                                        Else
                                            Z = Z + 2
                                        End If
                                    Case Chr(8)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    Case Chr(9)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    Case Chr(10)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    Case Chr(11)
                                        If bn = 1 Then
                                            Z = Z + &H60
                                        Else
                                            Z = Z + 6
                                        End If
                                    Case Chr(12)
                                        If bn = 1 Then
                                            Z = Z + &HE0
                                        Else
                                            Z = Z + 14
                                        End If
                                    Case Chr(13)
                                        If bn = 1 Then
                                            Z = Z + &HE0
                                        Else
                                            Z = Z + 14
                                        End If
                                    Case Chr(14)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Chr(15)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Chr(16)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Else
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                End Select
                                ' Each appended byte covers two neighbouring pixels of the row.
                                If bn = 1 Then
                                    holdthesePixels = holdthesePixels & Chr(Z)
                                    bn = 0
                                    Z = 0
                                Else
                                    bn = bn + 1
                                End If
                            Next
                            ' Pass 3 of this row goes out.
                            SetTheSerialBuffer(holdthesePixels)
                            holdthesePixels = ""
                        ' Pass 4 adds bit 0 from level 2, bit 3 from level 4, bit 1 from level 11,
                        ' and bit 2 from level 15.
                        Case 4
                            bn = 0
                            Z = 0
                            For count2 = 0 To 143
                                Select Case buf1.Substring(count2, 1)
                                    Case Chr(0)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(1)
                                        If bn = 1 Then
                                            Z = Z + &H0
                                        Else
                                            Z = Z + &H0
                                        End If
                                    Case Chr(2)
                                        If bn = 1 Then
                                            Z = Z + &H10
                                        Else
                                            Z = Z + 1
                                        End If
                                    Case Chr(3)
                                        If bn = 1 Then
                                            Z = Z + &H10
                                        Else
                                            Z = Z + 1
                                        End If
                                    Case Chr(4)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(5)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(6)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(7)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(8)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(9)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(10)
                                        If bn = 1 Then
                                            Z = Z + &H90
                                        Else
                                            Z = Z + 9
                                        End If
                                    Case Chr(11)
                                        If bn = 1 Then
                                            Z = Z + &HB0
                                        Else
                                            Z = Z + 11
                                        End If
                                    Case Chr(12)
                                        If bn = 1 Then
                                            Z = Z + &HB0
                                        Else
                                            Z = Z + 11
                                        End If
                                    Case Chr(13)
                                        If bn = 1 Then
                                            Z = Z + &HB0
                                        Else
                                            Z = Z + 11
                                        End If
                                    Case Chr(14)
                                        If bn = 1 Then
                                            Z = Z + &HB0
                                        Else
                                            Z = Z + 11
                                        End If
                                    Case Chr(15)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Chr(16)
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                    Case Else
                                        If bn = 1 Then
                                            Z = Z + &HF0
                                        Else
                                            Z = Z + 15
                                        End If
                                End Select
                                ' The pairing ends cleanly after pixel 143, since 144 is even.
                                If bn = 1 Then
                                    holdthesePixels = holdthesePixels & Chr(Z)
                                    bn = 0
                                    Z = 0
                                Else
                                    bn = bn + 1
                                End If
                            Next
                            ' The fourth pass; the next row starts only after all four have been
                            ' sent.
                            SetTheSerialBuffer(holdthesePixels)
                            holdthesePixels = ""
                    End Select
                Next
                ' Emptied so that the next 144 characters form the next row.
                buf1 = ""
            End If
        Next
        ' A single feed closes the signature; unlike PrintPictures, no closing command with two
        ' zero bytes and no caption follow.
        FeedPaperDots2(1)
    End Sub

End Module
