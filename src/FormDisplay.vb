''' <summary>
''' Shows a page of a multi-page image, picked by number in ListBox1, as a half-scale thumbnail in
''' PictureBox1, and lets ButtonZoom toggle a larger view. The page is normally taken as a frame of
''' img_view. If that fails, the victor routines load the same TIFF page into vimage from the file
''' selected in frmMain's CheckedListBox1. The form is hidden rather than closed, with its list and
''' picture cleared, so it can be shown again.
''' </summary>
Public Class FormDisplay

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set from img_view's first frame dimension on each click, just before the frame is selected.
    ''' </summary>
    Private oFDimension As System.Drawing.Imaging.FrameDimension
    Private Sub ListBox1_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.Click
        Try
            ' The list item is a page number, and subtracting 1 gives the zero-based frame index,
            ' so item 1 selects frame 0.
            oFDimension = New System.Drawing.Imaging.FrameDimension(img_view.FrameDimensionsList(0))
            img_view.SelectActiveFrame(oFDimension, ListBox1.SelectedItem - 1)
            ' The size is inches times 100, halved: a page 1700 pixels wide at 200 dpi gives
            ' 1700/200*100/2 = 425 pixels.
            PictureBox1.Width = CInt((img_view.Width / img_view.HorizontalResolution * 100) / 2)
            PictureBox1.Height = CInt((img_view.Height / img_view.VerticalResolution * 100) / 2)
            PictureBox1.Image = img_view.GetThumbnailImage(PictureBox1.Width, PictureBox1.Height, Nothing, IntPtr.Zero)

        Catch ex As Exception
            ' This fallback reads the page straight from the file when img_view cannot supply the
            ' frame.
            Try
                Dim iwidth As Integer
                Dim ilength As Integer
                Dim ibitcount As Integer
                Dim ixres, iyres, iZres As Integer
                Dim ret As Integer
                Dim tiffdata As victor.TiffData
                Dim Bitmap1 As System.Drawing.Bitmap
                ' A nonzero buffwidth is taken to mean vimage still holds a buffer, which is freed
                ' before a new one is allocated.
                If Not vimage.buffwidth = 0 Then
                    freeimage(vimage)
                End If
                ret = tiffinfopagebyindex(frmMain.CheckedListBox1.SelectedItems(0), tiffdata, ListBox1.SelectedItem - 1)
                iwidth = tiffdata.width
                ilength = tiffdata.length
                ibitcount = tiffdata.vbitcount
                tiffgetxyresolutionpagebyindex(frmMain.CheckedListBox1.SelectedItems(0), ixres, iyres, iZres, ListBox1.SelectedItem - 1)
                ret = allocimage(vimage, iwidth, ilength, ibitcount)
                ret = loadtifpagebyindex(frmMain.CheckedListBox1.SelectedItems(0), vimage, ListBox1.SelectedItem - 1)
                Bitmap1 = System.Drawing.Image.FromHbitmap(vimage.hBitmap)
                ' The file's own resolution is applied so the size formula below works in the
                ' page's dpi.
                Bitmap1.SetResolution(ixres, iyres)
                PictureBox1.Width = CInt((Bitmap1.Width / Bitmap1.HorizontalResolution * 100) / 2)
                PictureBox1.Height = CInt((Bitmap1.Height / Bitmap1.VerticalResolution * 100) / 2)
                PictureBox1.Image = Bitmap1.GetThumbnailImage(PictureBox1.Width, PictureBox1.Height, Nothing, IntPtr.Zero)
                ' GetThumbnailImage returns a separate image, so the source bitmap and vimage can
                ' be released once the thumbnail is shown.
                Bitmap1.Dispose()
                If Not vimage.buffwidth = 0 Then
                    freeimage(vimage)
                End If
            Catch exc As Exception
                ' This is reached only when both the frame path and the file path fail.
                MessageBox.Show("File cannot be displayed.", "Error Incompatible Format", MessageBoxButtons.OK)
            End Try
        End Try
    End Sub


    Private Sub ButtonZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZoom.Click
        Try
            oFDimension = New System.Drawing.Imaging.FrameDimension(img_view.FrameDimensionsList(0))
            ' The button text holds the zoom state. Zoom-in uses 75 per inch, 1.5 times the
            ' default: 1700/200*75 = 637.5, which CInt rounds to 638.
            If ButtonZoom.Text = "Zoom-in" Then
                PictureBox1.Width = CInt((img_view.Width / img_view.HorizontalResolution * 75))
                PictureBox1.Height = CInt((img_view.Height / img_view.VerticalResolution * 75))
                ButtonZoom.Text = "Zoom-out"
            Else
                PictureBox1.Width = CInt((img_view.Width / img_view.HorizontalResolution * 100) / 2)
                PictureBox1.Height = CInt((img_view.Height / img_view.VerticalResolution * 100) / 2)
                ButtonZoom.Text = "Zoom-in"
            End If
            ' The thumbnail is always rebuilt from img_view, never from the fallback bitmap.
            PictureBox1.Image = img_view.GetThumbnailImage(PictureBox1.Width, PictureBox1.Height, Nothing, IntPtr.Zero)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub FormDisplay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        ListBox1.Items.Clear()
        PictureBox1.Image = Nothing
        Me.Hide()
    End Sub

    Private Sub FormDisplay_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ListBox1.Items.Clear()
        PictureBox1.Image = Nothing
        Me.Hide()
        ' Cancelling the close keeps this instance alive for reuse, and the list and picture are
        ' cleared first, as ButtonClose does.
        e.Cancel = True
    End Sub
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
    End Sub
End Class
