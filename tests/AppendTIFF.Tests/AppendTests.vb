Imports AppendTIFF
Imports BitMiracle.LibTiff.Classic

''' <summary>
''' Runs Form1.appendfiles and the page and view forms on TIFF and picture files made by the helpers
''' below, then reads the output back with LibTiff.NET to check page order, compression codes,
''' resolution and orientation.
''' </summary>
Public Class AppendTests

    ''' <summary>
    ''' Each test gets its own random folder under the temp path, because xUnit builds a new
    ''' instance of the class for every test.
    ''' </summary>
    Private ReadOnly dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName

    ' A TIFF with a page for each width (height three quarters of it), a dark mark at each page's top left.
    Private Function MakeTiff(ByVal name As String, ByVal comp As Compression, ByVal bits As Integer, ByVal dpi As Integer, ParamArray widths() As Integer) As String
        Dim path As String = IO.Path.Combine(dir, name)
        Using tif As Tiff = Tiff.Open(path, "w")
            For Each w As Integer In widths
                ' Height is three quarters of the width, rounded down: 64 gives 48 and 40 gives
                ' 30.
                Dim h As Integer = w * 3 \ 4
                Dim spp As Integer = If(bits = 24, 3, 1)
                tif.SetField(TiffTag.IMAGEWIDTH, w)
                tif.SetField(TiffTag.IMAGELENGTH, h)
                tif.SetField(TiffTag.BITSPERSAMPLE, If(bits = 1, 1, 8))
                tif.SetField(TiffTag.SAMPLESPERPIXEL, spp)
                ' 1-bit pages are written min-is-white, so a zeroed row is all white.
                tif.SetField(TiffTag.PHOTOMETRIC, If(spp = 3, Photometric.RGB, Photometric.MINISWHITE))
                tif.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
                tif.SetField(TiffTag.COMPRESSION, comp)
                tif.SetField(TiffTag.ROWSPERSTRIP, h)
                ' A dpi of 0 leaves out all three resolution tags, as the RGB file in the first
                ' test does.
                If dpi > 0 Then
                    tif.SetField(TiffTag.XRESOLUTION, CSng(dpi))
                    tif.SetField(TiffTag.YRESOLUTION, CSng(dpi))
                    tif.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH)
                End If
                For y As Integer = 0 To h - 1
                    ' A fresh zeroed row for each line: 1-bit rows pack eight pixels per byte, so
                    ' width 64 takes 8 bytes, and RGB rows take three bytes per pixel, so width 32
                    ' takes 96.
                    Dim row(If(bits = 1, (w + 7) \ 8, w * spp) - 1) As Byte
                    If spp = 3 Then
                        For i As Integer = 0 To row.Length - 1
                            ' The first 12 bytes are four RGB pixels, so the top four rows start
                            ' with a 4 by 4 black block and everything else is white.
                            row(i) = If(y < 4 And i < 12, 0, 255)
                        Next
                    ElseIf y < 4 Then
                        row(0) = &HF0 ' minimum is white: set bits are black
                    End If
                    tif.WriteScanline(row, y)
                Next
                ' Each WriteDirectory closes one page and starts the next, so the widths become
                ' pages in the order given.
                tif.WriteDirectory()
            Next
        End Using
        Return path
    End Function

    ''' <summary>
    ''' A 20 by 10 white picture in the given format with a 4 by 4 black block at the top left, the
    ''' same mark ReadPages looks for; its width of 20 identifies its page in the output.
    ''' </summary>
    Private Function MakePicture(ByVal name As String, ByVal format As Imaging.ImageFormat) As String
        Dim path As String = IO.Path.Combine(dir, name)
        Using bmp As New Bitmap(20, 10, Imaging.PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.FillRectangle(Brushes.Black, 0, 0, 4, 4)
            End Using
            bmp.Save(path, format)
        End Using
        Return path
    End Function

    ''' <summary>
    ''' Writes a private instance field of Form1 through reflection; a misspelt name makes GetField
    ''' return Nothing, and the call then throws.
    ''' </summary>
    Private Shared Sub SetField(ByVal f As Form1, ByVal name As String, ByVal value As Object)
        GetType(Form1).GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, value)
    End Sub

    ' Appends as ButtonOK_Click does after the save dialog.
    Private Function Append(ByVal f As Form1) As String
        ' Both private name fields get the same path in the test folder before appendfiles runs
        ' directly, and the path is returned so that ReadPages can open the result.
        Dim output As String = IO.Path.Combine(dir, "out.tif")
        SetField(f, "savefilename", output)
        SetField(f, "savefilename_temp", output)
        f.appendfiles()
        Return output
    End Function

    ''' <summary>
    ''' What ReadPages records for one output page.
    ''' </summary>
    Private Class Page
        Public width, comp, xres As Integer
        Public markAtTopLeft As Boolean
    End Class

    Private Shared Function ReadPages(ByVal path As String) As List(Of Page)
        Dim pages As New List(Of Page)
        ' Starts at the first page and moves on with ReadDirectory, which returns False after the
        ' last one, so every page is read.
        Using tif As Tiff = Tiff.Open(path, "r")
            Do
                Dim p As New Page
                p.width = tif.GetField(TiffTag.IMAGEWIDTH)(0).ToInt()
                Dim h As Integer = tif.GetField(TiffTag.IMAGELENGTH)(0).ToInt()
                ' Compression as its TIFF code: 4 is CCITT G4, 5 is LZW and 7 is JPEG.
                p.comp = tif.GetField(TiffTag.COMPRESSION)(0).ToInt()
                ' GetField gives Nothing for an absent tag, so a page without an X resolution
                ' makes this line throw.
                p.xres = CInt(tif.GetField(TiffTag.XRESOLUTION)(0).ToFloat())
                Dim raster(p.width * h - 1) As Integer
                ' TOPLEFT puts the raster's first row at the top of the page.
                tif.ReadRGBAImageOriented(p.width, h, raster, Orientation.TOPLEFT)
                ' Samples the green channel at pixel (1,1), which is inside the mark, and at
                ' column 1 of the second-to-last row, which must be white. For a 64 by 48 page
                ' these are raster(65) and raster(2945), so a page stored upside down fails.
                p.markAtTopLeft = Tiff.GetG(raster(p.width + 1)) < 64 And Tiff.GetG(raster(p.width * (h - 2) + 1)) > 192
                pages.Add(p)
            Loop While tif.ReadDirectory()
        End Using
        Return pages
    End Function

    ''' <summary>
    ''' Two 1-bit G4 pages at 200 dpi (64 and 40 wide), an RGB LZW page with no resolution tags (32
    ''' wide) and the 20 by 10 PNG must come out as four pages in list order, each with its mark
    ''' still at the top left.
    ''' </summary>
    <Fact>
    Public Sub AppendCombinesAllPagesInListOrderWithTheirCompressionAndResolution()
        Dim f = ListJobsTests.NewMain(MakeTiff("g4.tif", Compression.CCITTFAX4, 1, 200, 64, 40),
                                      MakeTiff("rgb.tif", Compression.LZW, 24, 0, 32),
                                      MakePicture("c.png", Imaging.ImageFormat.Png))
        Dim pages = ReadPages(Append(f))
        Assert.Equal({64, 40, 32, 20}, pages.Select(Function(p) p.width))
        ' The G4 pages keep code 4, and the RGB and PNG pages are written as LZW, code 5, with the
        ' form's controls left as NewMain creates them.
        Assert.Equal({4, 4, 5, 5}, pages.Select(Function(p) p.comp))
        ' The page written without resolution tags comes out at 300; the PNG page's resolution is
        ' left unchecked.
        Assert.Equal({200, 200, 300}, pages.Take(3).Select(Function(p) p.xres))
        Assert.All(pages, Sub(p) Assert.True(p.markAtTopLeft))
    End Sub

    ''' <summary>
    ''' Turning Auto off and LZW on re-encodes the G4 pages as LZW, while ticking CheckboxJPEG keeps
    ''' the JPEG picture's page as JPEG.
    ''' </summary>
    <Fact>
    Public Sub LzwMakesG4PagesLzwAndTheJpegBoxKeepsJpegFilesJpeg()
        Dim f = ListJobsTests.NewMain(MakeTiff("g4.tif", Compression.CCITTFAX4, 1, 200, 64, 40),
                                      MakePicture("photo.jpg", Imaging.ImageFormat.Jpeg))
        f.RadioButtonAuto.Checked = False
        f.RadioButtonLZW.Checked = True
        f.CheckboxJPEG.Checked = True
        Dim pages = ReadPages(Append(f))
        ' Codes 5, 5 and 7: two LZW pages from g4.tif, then one JPEG page.
        Assert.Equal({5, 5, 7}, pages.Select(Function(p) p.comp))
    End Sub

    ''' <summary>
    ''' The view opens g4.tif, the file selected in the list, after an append has run, so it must
    ''' list that file's two pages rather than the three of out.tif.
    ''' </summary>
    <Fact>
    Public Sub ViewFileAfterAnAppendShowsTheFileItsPagesAndZooms()
        Dim f = ListJobsTests.NewMain(MakeTiff("g4.tif", Compression.CCITTFAX4, 1, 100, 64, 40),
                                      MakePicture("c.png", Imaging.ImageFormat.Png))
        Append(f)
        f.CheckedListBox1.SelectedIndex = 0
        ListJobsTests.Handler(f, "ButtonView_Click")
        Assert.False(frmView.IsDisposed)
        Assert.Equal(2, frmView.ListBox1.Items.Count)
        frmView.ListBox1.SelectedIndex = 1
        ListJobsTests.Handler(frmView, "ListBox1_click")
        Assert.Equal(20, frmView.PictureBox1.Width) ' 40 px at 100 dpi, half size
        ListJobsTests.Handler(frmView, "ButtonZoom_Click")
        ' One zoom step takes the 40 px page from 20 to 30 wide, which is three quarters of its
        ' pixel width.
        Assert.Equal(30, frmView.PictureBox1.Width)
        frmView.Dispose()
    End Sub

    ''' <summary>
    ''' The page form's own view button first shows one page, labelled Page 2 for index 1; Form1's
    ''' view button must then show the whole page list again, one entry for each page of three.tif.
    ''' </summary>
    <Fact>
    Public Sub ViewFileAfterAPageViewShowsThePageListAgain()
        Dim f = ListJobsTests.NewMain(MakeTiff("three.tif", Compression.CCITTFAX4, 1, 100, 16, 24, 32))
        f.CheckedListBox1.SelectedIndex = 0
        ' The page list is filled by hand with the numbers 1 to 3 instead of by opening the file.
        frmPages.ListBox2.Items.AddRange(New Object() {1, 2, 3})
        frmPages.ListBox2.SelectedIndex = 1
        ListJobsTests.Handler(frmPages, "ButtonView_Click")
        Assert.Equal("Page 2", frmView.Label1.Text)
        ListJobsTests.Handler(f, "ButtonView_Click")
        Assert.True(frmView.ListBox1.Visible)
        Assert.Equal({1, 2, 3}, frmView.ListBox1.Items.Cast(Of Integer)())
        frmView.Dispose()
    End Sub

    ' The page dialog that appendfiles opens for a checked file is answered from a timer:
    ' page 3 moved up twice, all selected, OK.
    <Fact>
    Public Sub PageDialogAppendsThePickedPagesInListOrderWithTheirOwnResolution()
        Dim f = ListJobsTests.NewMain(MakeTiff("three.tif", Compression.CCITTFAX4, 1, 100, 16, 24, 32),
                                      MakePicture("c.png", Imaging.ImageFormat.Png))
        f.CheckedListBox1.SetItemChecked(0, True)
        ' Gives the third page, index 2 and 32 wide, 150 dpi in place, so the output shows whether
        ' a moved page carries its own resolution.
        Using tif As Tiff = Tiff.Open(f.CheckedListBox1.Items(0), "a")
            tif.SetDirectory(2)
            tif.SetField(TiffTag.XRESOLUTION, 150.0F)
            tif.RewriteDirectory()
        End Using
        Dim picked() As Integer = Nothing
        ' A Windows Forms timer ticks on the UI thread through the message loop, so this handler
        ' runs while the dialog's loop is pumping inside Append; stopping the timer first makes
        ' the handler run only once.
        Dim t As New Timer With {.Interval = 1}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               frmPages.ListBox2.ClearSelected() ' as a click on page 3 does
                               frmPages.ListBox2.SelectedIndex = 2
                               ' Two moves up take the selected page from index 2 to index 0, so
                               ' 1,2,3 becomes 3,1,2.
                               ListJobsTests.Handler(frmPages, "Button4_Click")
                               ListJobsTests.Handler(frmPages, "Button4_Click")
                               ListJobsTests.Handler(frmPages, "ButtonSelectAll2_Click")
                               ListJobsTests.Handler(frmPages, "ButtonOK_Click")
                               ' Copies the shared array as it stands right after OK, before
                               ' appendfiles goes on.
                               picked = pages_array.Clone()
                           End Sub
        t.Start()
        Dim pages = ReadPages(Append(f))
        ' These are zero-based page indexes in the new order: the third page, then the first, then
        ' the second.
        Assert.Equal({2, 0, 1}, picked)
        ' The widths follow that order, 32, 16 and 24, with the PNG's 20 last.
        Assert.Equal({32, 16, 24, 20}, pages.Select(Function(p) p.width))
        ' The moved page keeps its 150 dpi, and the other two keep their 100.
        Assert.Equal({150, 100, 100}, pages.Take(3).Select(Function(p) p.xres))
    End Sub

    ''' <summary>
    ''' Closing frmPages from the timer must leave the append aborted: the status label reads
    ''' Aborted**** and out.tif is never created.
    ''' </summary>
    <Fact>
    Public Sub ClosingThePageDialogAbortsTheAppend()
        Dim f = ListJobsTests.NewMain(MakeTiff("three.tif", Compression.CCITTFAX4, 1, 100, 16, 24, 32))
        pages_array = New Integer() {1} ' a pick left from an earlier file
        Dim t As New Timer With {.Interval = 1}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               frmPages.Close() ' as its close box does
                           End Sub
        t.Start()
        Dim output As String = Append(f)
        Assert.Equal("Aborted****", f.ToolStripStatusLabel1.Text)
        Assert.False(IO.File.Exists(output))
    End Sub

    ' A ctrl-click that takes off the only selected page leaves nothing to move or view.
    <Fact>
    Public Sub PageClickWithNoPageSelectedLeavesMoveAndViewOff()
        ' Only creates fresh forms; no file is needed because the page list is filled by hand.
        ListJobsTests.NewMain()
        frmPages.ListBox2.Items.AddRange(New Object() {1, 2, 3})
        frmPages.ListBox2.SelectedIndex = 1
        frmPages.ListBox2.ClearSelected()
        ' The click handler runs after the selection has changed, so it sees no page selected and
        ' must turn off Button1, Button3, Button4 and ButtonView.
        ListJobsTests.Handler(frmPages, "ListBox2_Click1")
        Assert.False(frmPages.Button1.Enabled Or frmPages.Button3.Enabled Or frmPages.Button4.Enabled Or frmPages.ButtonView.Enabled)
    End Sub

    ''' <summary>
    ''' Six RGB LZW pages, each 16 px wide, give appendfiles several pages to stop between, and the
    ''' timer sets the private stopvar field while the append runs.
    ''' </summary>
    <Fact>
    Public Sub AbortStopsTheAppendAfterThePageInHand()
        Dim f = ListJobsTests.NewMain(MakeTiff("many.tif", Compression.LZW, 24, 0, 16, 16, 16, 16, 16, 16),
                                      MakePicture("c.png", Imaging.ImageFormat.Png))
        Dim t As New Timer With {.Interval = 1}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               SetField(f, "stopvar", True)
                           End Sub
        t.Start()
        Threading.Thread.Sleep(50) ' due at the first page's DoEvents
        Dim pages = ReadPages(Append(f))
        ' At least the page in hand is written, and fewer than the six pages of many.tif, so the
        ' stop took effect before the end.
        Assert.InRange(pages.Count, 1, 5)
        Assert.Equal("Aborted****", f.ToolStripStatusLabel1.Text)
        ' After the abort, ButtonAbort is off again.
        Assert.False(f.ButtonAbort.Enabled)
    End Sub

End Class
