' Stand-in for the victor imaging library, a native Windows DLL that cannot be had here.
' It holds only the members the forms call: TIFF pages are decoded and encoded through
' BitMiracle.LibTiff.NET, and the bitmap handle comes from System.Drawing.

Imports System.Runtime.InteropServices
Imports BitMiracle.LibTiff.Classic

''' <summary>
''' Imitates a native imaging library's TIFF calls through LibTiff.NET and System.Drawing. An image
''' descriptor holds an unmanaged row buffer, stored bottom row first; allocimage sizes and zeroes
''' it, and freeimage releases it together with any bitmap handle. Each page query or load opens the
''' file again. Loading converts the page's RGBA raster to the descriptor's bit count and also
''' builds a GDI bitmap. The resolution given to tiffsetxyresolution is kept in module fields and
''' written onto every later page that savetifpage saves, so it must be set before saving.
''' </summary>
Module victor

    ' Image descriptor: a buffer of rows padded to 4 bytes, bottom row first.
    ' 24-bit rows hold B,G,R; 8-bit is gray; 1-bit has 0 = black.
    Public Structure imgdes
        Public ibuff As Long
        Public buffwidth As Integer
        Public hBitmap As Long
        Public width As Integer
        Public height As Integer
        Public bits As Integer
    End Structure

    Public Structure TiffData
        Public width As Integer
        Public length As Integer
        Public comp As Integer
        Public vbitcount As Integer
    End Structure

    Private Const BAD_OPN As Integer = -1   ' file cannot be opened, or has no such page
    Private Const BAD_RANGE As Integer = -2 ' size out of range, or image and page differ
    Private Const BAD_BPP As Integer = -3   ' bit count or compression not supported
    Private Const BAD_WRITE As Integer = -4 ' the page cannot be written

    Private save_xres As Integer = 300
    Private save_yres As Integer = 300
    Private save_resunit As Integer = 2

    ' Under libgdiplus a bitmap handle is a GDI+ image of its own.
    Private Declare Function GdipDisposeImage Lib "gdiplus.dll" (ByVal image As IntPtr) As Integer

    Private Function openpage(ByVal file As String, ByVal index As Integer) As Tiff
        Dim tif As Tiff = Tiff.Open(file, "r")
        If tif IsNot Nothing AndAlso Not tif.SetDirectory(CShort(index)) Then
            tif.Dispose()
            tif = Nothing
        End If
        Return tif
    End Function

    ''' <summary>
    ''' In this stub, pagearray and arraysize are ignored and only totalpages is filled, whereas the
    ''' real library also fills pagearray with the file's page numbers.
    ''' </summary>
    Public Function tiffgetpageinfo(ByVal file As String, ByRef totalpages As Integer, ByRef pagearray As Integer, ByVal arraysize As Integer) As Integer
        Dim tif As Tiff = Tiff.Open(file, "r")
        If tif Is Nothing Then Return BAD_OPN
        totalpages = tif.NumberOfDirectories()
        tif.Dispose()
        Return 0
    End Function

    Public Function tiffinfopagebyindex(ByVal file As String, ByRef tdata As TiffData, ByVal index As Integer) As Integer
        Dim tif As Tiff = openpage(file, index)
        If tif Is Nothing Then Return BAD_OPN
        tdata.width = tif.GetField(TiffTag.IMAGEWIDTH)(0).ToInt()
        tdata.length = tif.GetField(TiffTag.IMAGELENGTH)(0).ToInt()
        tdata.comp = tif.GetFieldDefaulted(TiffTag.COMPRESSION)(0).ToInt()
        Dim bps As Integer = tif.GetFieldDefaulted(TiffTag.BITSPERSAMPLE)(0).ToInt()
        Dim spp As Integer = tif.GetFieldDefaulted(TiffTag.SAMPLESPERPIXEL)(0).ToInt()
        Dim photo As FieldValue() = tif.GetField(TiffTag.PHOTOMETRIC)
        If spp = 1 And (photo Is Nothing OrElse photo(0).ToInt() <= Photometric.MINISBLACK) Then
            tdata.vbitcount = If(bps = 1, 1, 8)
        Else
            tdata.vbitcount = 24 ' palette, RGB and other colour pages
        End If
        tif.Dispose()
        Return 0
    End Function

    Public Function tiffgetxyresolutionpagebyindex(ByVal file As String, ByRef xres As Integer, ByRef yres As Integer, ByRef resunit As Integer, ByVal index As Integer) As Integer
        Dim tif As Tiff = openpage(file, index)
        xres = 0
        yres = 0
        If tif Is Nothing Then Return BAD_OPN
        Dim f As FieldValue() = tif.GetField(TiffTag.XRESOLUTION)
        If f IsNot Nothing Then xres = CInt(f(0).ToFloat())
        f = tif.GetField(TiffTag.YRESOLUTION)
        If f IsNot Nothing Then yres = CInt(f(0).ToFloat())
        resunit = tif.GetFieldDefaulted(TiffTag.RESOLUTIONUNIT)(0).ToInt()
        tif.Dispose()
        Return 0
    End Function

    Public Function allocimage(ByRef image As imgdes, ByVal width As Integer, ByVal height As Integer, ByVal bits As Integer) As Integer
        If width <= 0 Or height <= 0 Then Return BAD_RANGE
        If bits <> 1 And bits <> 8 And bits <> 24 Then Return BAD_BPP
        image.width = width
        image.height = height
        image.bits = bits
        image.hBitmap = 0
        image.buffwidth = ((width * bits + 31) \ 32) * 4
        Dim size As Integer = image.buffwidth * height
        image.ibuff = Marshal.AllocHGlobal(size).ToInt64()
        Marshal.Copy(New Byte(size - 1) {}, 0, New IntPtr(image.ibuff), size)
        Return 0
    End Function

    Public Sub freeimage(ByRef image As imgdes)
        If image.ibuff <> 0 Then Marshal.FreeHGlobal(New IntPtr(image.ibuff))
        If image.hBitmap <> 0 Then GdipDisposeImage(New IntPtr(image.hBitmap))
        image = New imgdes
    End Sub

    Public Sub CopyData(ByVal dest As Long, ByVal src As Long, ByVal count As Integer)
        Dim buf(count - 1) As Byte
        Marshal.Copy(New IntPtr(src), buf, 0, count)
        Marshal.Copy(buf, 0, New IntPtr(dest), count)
    End Sub

    ' Decodes the page into the image's buffer at the image's bit count, and makes hBitmap from it.
    Public Function loadtifpagebyindex(ByVal file As String, ByRef image As imgdes, ByVal index As Integer) As Integer
        Dim tif As Tiff = openpage(file, index)
        If tif Is Nothing Then Return BAD_OPN
        Dim w As Integer = tif.GetField(TiffTag.IMAGEWIDTH)(0).ToInt()
        Dim h As Integer = tif.GetField(TiffTag.IMAGELENGTH)(0).ToInt()
        Dim raster(w * h - 1) As Integer
        Dim ok As Boolean = image.buffwidth <> 0 And image.width = w And image.height = h AndAlso tif.ReadRGBAImage(w, h, raster)
        tif.Dispose()
        If Not ok Then Return BAD_RANGE

        ' The raster starts at the bottom row, as the buffer does; the bitmap starts at the top.
        Dim bmp As New Bitmap(w, h, Imaging.PixelFormat.Format24bppRgb)
        Dim bmData As Imaging.BitmapData = bmp.LockBits(New Rectangle(0, 0, w, h), Imaging.ImageLockMode.WriteOnly, Imaging.PixelFormat.Format24bppRgb)
        Dim row(image.buffwidth - 1) As Byte
        Dim rgbrow(bmData.Stride - 1) As Byte
        For y As Integer = 0 To h - 1
            Array.Clear(row, 0, row.Length)
            For x As Integer = 0 To w - 1
                Dim p As Integer = raster(y * w + x)
                Dim r As Integer = Tiff.GetR(p), g As Integer = Tiff.GetG(p), b As Integer = Tiff.GetB(p)
                If image.bits = 24 Then
                    row(x * 3) = b
                    row(x * 3 + 1) = g
                    row(x * 3 + 2) = r
                Else
                    r = (r * 30 + g * 59 + b * 11) \ 100
                    If image.bits = 1 Then
                        r = If(r >= 128, 255, 0)
                        If r = 255 Then row(x \ 8) = row(x \ 8) Or (&H80 >> (x Mod 8))
                    Else
                        row(x) = r
                    End If
                    g = r
                    b = r
                End If
                rgbrow(x * 3) = b
                rgbrow(x * 3 + 1) = g
                rgbrow(x * 3 + 2) = r
            Next
            Marshal.Copy(row, 0, New IntPtr(image.ibuff + CLng(y) * image.buffwidth), row.Length)
            Marshal.Copy(rgbrow, 0, New IntPtr(bmData.Scan0.ToInt64() + CLng(h - 1 - y) * bmData.Stride), rgbrow.Length)
        Next
        bmp.UnlockBits(bmData)
        image.hBitmap = bmp.GetHbitmap().ToInt64()
        bmp.Dispose()
        Return 0
    End Function

    ' Kept for the pages saved next.
    Public Function tiffsetxyresolution(ByVal xres As Integer, ByVal yres As Integer, ByVal resunit As Integer) As Integer
        save_xres = xres
        save_yres = yres
        save_resunit = resunit
        Return 0
    End Function

    ' Writes the image as one page: page -1 starts the file anew, any other value adds the page at the end.
    ' comp: 84 CCITT G4, 81 LZW, 86 and 87 JPEG.
    Public Function savetifpage(ByVal file As String, ByRef image As imgdes, ByVal comp As Integer, ByVal page As Integer) As Integer
        If image.buffwidth = 0 Then Return BAD_RANGE
        Dim compression As Compression
        Select Case comp
            Case 84
                compression = Compression.CCITTFAX4
            Case 81
                compression = Compression.LZW
            Case 86, 87
                compression = Compression.JPEG
            Case Else
                Return BAD_BPP
        End Select
        Dim tif As Tiff = Tiff.Open(file, If(page = -1, "w", "a"))
        If tif Is Nothing Then Return BAD_OPN
        Dim spp As Integer = If(image.bits = 24, 3, 1)
        tif.SetField(TiffTag.IMAGEWIDTH, image.width)
        tif.SetField(TiffTag.IMAGELENGTH, image.height)
        tif.SetField(TiffTag.BITSPERSAMPLE, If(image.bits = 1, 1, 8))
        tif.SetField(TiffTag.SAMPLESPERPIXEL, spp)
        tif.SetField(TiffTag.PHOTOMETRIC, If(spp = 3, Photometric.RGB, If(image.bits = 1, Photometric.MINISWHITE, Photometric.MINISBLACK)))
        tif.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
        tif.SetField(TiffTag.COMPRESSION, compression)
        tif.SetField(TiffTag.ROWSPERSTRIP, image.height)
        tif.SetField(TiffTag.XRESOLUTION, CSng(save_xres))
        tif.SetField(TiffTag.YRESOLUTION, CSng(save_yres))
        tif.SetField(TiffTag.RESOLUTIONUNIT, save_resunit)
        Dim row(image.buffwidth - 1) As Byte
        Dim ok As Boolean = True
        For y As Integer = 0 To image.height - 1
            Marshal.Copy(New IntPtr(image.ibuff + CLng(image.height - 1 - y) * image.buffwidth), row, 0, row.Length)
            For i As Integer = 0 To row.Length - 1
                If image.bits = 1 Then
                    row(i) = Not row(i) ' written as 0 = white
                ElseIf spp = 3 And i Mod 3 = 0 And i + 2 < row.Length Then
                    Dim t As Byte = row(i)
                    row(i) = row(i + 2)
                    row(i + 2) = t
                End If
            Next
            ok = ok AndAlso tif.WriteScanline(row, y)
        Next
        ok = ok AndAlso tif.WriteDirectory()
        tif.Dispose()
        Return If(ok, 0, BAD_WRITE)
    End Function

End Module
