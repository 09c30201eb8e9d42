Imports System.Drawing.Imaging
Partial Public Class FormPages

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim oFDimension As FrameDimension

    Private Sub FormPages_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Select All the pages for appending
        'Should force user to deselect those not required
        Dim intItem As Integer
        ' Setting the selection here also raises SelectedIndexChanged, which sets the buttons
        ' again.
        For intItem = 0 To ListBox2.Items.Count - 1
            ListBox2.SetSelected(intItem, True)
        Next

        'If File has only one page then only enable ButtonView
        If ListBox2.Items.Count > 1 Then
            ButtonView.Enabled = False
        ElseIf ListBox2.Items.Count = 1 Then
            ButtonView.Enabled = True
        Else
            ButtonView.Enabled = False
        End If

    End Sub


    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        ' Only Yes aborts. No and Cancel both leave the dialog open.
        If MessageBox.Show("Are you sure you want to abort the process?", "Abort Process", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) = DialogResult.Yes Then
            'Close all the image views
            frmView.Hide()

            'Stop the process
            Me.Tag = "Cancel"
            Me.Close()
        End If

    End Sub


    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        'Applies default pages (order) array to process

        Dim intItem As Integer

        Dim intItemNum As Integer = ListBox2.Items.Count

        Dim intItemselected As Integer = ListBox2.SelectedItems.Count

        'Only one item selected
        If intItemselected < intItemNum And intItemselected = 1 Then

            If MessageBox.Show("Only one item in the list has been selected.  Only selected items will be processed.  OK to proceed.", "Selection", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Return
            End If

        End If

        'Nothing selected
        If intItemselected = 0 Then

            If MessageBox.Show("No items in the list have been selected.  No pages in that file will be processed.  OK to proceed.", "Selection", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Return
            End If

        End If

        If ListBox2.SelectedItems.Count > 0 Then
            ' An empty selection still sizes the array to one element so the -1 marker has
            ' somewhere to go.
            ReDim pages_array(ListBox2.SelectedItems.Count - 1)
        Else
            ReDim pages_array(ListBox2.SelectedItems.Count)
        End If

        Array.Clear(pages_array, 0, pages_array.GetUpperBound(0))

        If ListBox2.SelectedItems.Count > 0 Then
            For intItem = 0 To ListBox2.SelectedItems.Count - 1
                ' List items hold 1-based page numbers, and pages_array gets 0-based indexes in
                ' list order, so reordering decides append order. Example: list 3,1,2 with all
                ' selected gives {2,0,1}.
                pages_array(intItem) = CInt(ListBox2.SelectedItems(intItem) - 1)
            Next
        Else
            ' With nothing selected the array keeps one slot, and -1 marks that no pages are to be
            ' appended.
            pages_array(0) = -1
        End If

        ' An empty Tag marks confirmation, and "Cancel" marks an abort.
        Me.Tag = ""
        Me.Close()

    End Sub

    Private Sub ListBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'If one item is selected enable movement buttons
        'If 'x' item(s) are selected then disable movement buttons

        If ListBox2.SelectedItems.Count = 1 Then
            Button3.Enabled = True
            Button4.Enabled = True
            Button1.Enabled = True
        Else
            Button3.Enabled = False
            Button4.Enabled = False
            Button1.Enabled = False
        End If

    End Sub


    Public Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        'Get the number of the item selected - set in ListBox2
        'Get the text of the item selected
        'Insert this item after the item after the selected item
        'then remove the item below the selected item

        Dim intCurrent As Integer = ListBox2.SelectedIndex

        ' This keeps intCurrent + 2 no larger than Count, which is still a valid insert position.
        If intCurrent < ListBox2.Items.Count - 1 Then

            ' Items may be Integer or String after moves, and assignments and arithmetic on them
            ' rely on late-bound conversion.
            Dim strItems As String

            'Get currently selected items
            strItems = ListBox2.SelectedItem
            'Insert text two items below selected item
            ListBox2.Items.Insert(intCurrent + 2, strItems)
            'Remove the selected item
            ListBox2.Items.RemoveAt(intCurrent)
            'Set new item as the selected item (move up & down buttons focus)
            ListBox2.SelectedIndex = intCurrent + 1

        End If

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        'Get the number of the item selected - set in ListBox2
        'Get the text of the item selected
        'Insert this item above the item before the selected item
        'then remove the currently selected item


        Dim intCurrent As Integer = ListBox2.SelectedIndex

        If intCurrent > 0 Then
            Dim strItems As String

            'Get currently selected items
            strItems = ListBox2.SelectedItem
            'Insert text one item above the item before the selected item
            ListBox2.Items.Insert(intCurrent - 1, strItems)
            'Remove the selected item
            ListBox2.Items.RemoveAt(intCurrent + 1)
            'Set new item as the selected item (move up & down buttons focus)
            ListBox2.SelectedIndex = intCurrent - 1

        End If

    End Sub

    Private Sub ButtonSelectAll2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectAll2.Click

        Dim intItem As Integer
        For intItem = 0 To ListBox2.Items.Count - 1
            ListBox2.SetSelected(intItem, True)
        Next

        Button3.Enabled = False
        Button4.Enabled = False
        Button1.Enabled = False

        If ListBox2.Items.Count > 1 Then
            ButtonView.Enabled = False
        Else
            ButtonView.Enabled = True
        End If

        Button1.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False

    End Sub

    Private Sub ButtonRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRefresh.Click

        'Refresh ListBox2 to revert back to original page order
        Dim intItemNum As Integer = ListBox2.Items.Count

        ListBox2.Items.Clear()
        ' This rebuilds the list as 1 to N, which drops any reordering and clears the selection.
        For k = 1 To intItemNum
            ListBox2.Items.Add(k)
        Next

        ButtonView.Enabled = False
        Button1.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False

    End Sub

    Private Sub ListBox2_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.Click

        If ListBox2.Items.Count > 1 And ListBox2.SelectedItems.Count = 1 Then
            Button3.Enabled = True
            Button4.Enabled = True
            Button1.Enabled = True
        Else
            Button3.Enabled = False
            Button4.Enabled = False
            Button1.Enabled = False
        End If

        ButtonView.Enabled = ListBox2.SelectedItems.Count = 1

    End Sub

    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

    End Sub

    ''' <summary>
    ''' The move buttons act on SelectedIndex and SelectedItem, so they and View are enabled only
    ''' for exactly one selected page.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged

        'DisableButtonView
        If ListBox2.SelectedItems.Count > 1 Then
            ButtonView.Enabled = False
            Button3.Enabled = False
            Button4.Enabled = False
            Button1.Enabled = False
        ElseIf ListBox2.SelectedItems.Count = 1 Then
            ButtonView.Enabled = True
            Button3.Enabled = True
            Button4.Enabled = True
            Button1.Enabled = True
        Else
            ButtonView.Enabled = False
            Button3.Enabled = False
            Button4.Enabled = False
            Button1.Enabled = False
        End If

    End Sub

    Private Sub ButtonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonView.Click

        Try

            'Prevent User from selecting more than one item for page viewing
            If ListBox2.SelectedItems.Count > 1 Then
                MessageBox.Show("Please select a page from the pulldown list.", "View Pages", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            If img_view IsNot Nothing Then
                img_view.Dispose()
            End If
            img_view = System.Drawing.Image.FromFile(frmMain.CheckedListBox1.SelectedItems(0))

            oFDimension = New FrameDimension(img_view.FrameDimensionsList(0))
            'Set to the selected page
            img_view.SelectActiveFrame(oFDimension, ListBox2.SelectedItem - 1)

            ' The display size is pixels divided by dpi, times 100, halved. Example: 2550 px at
            ' 300 dpi gives 425.
            frmView.PictureBox1.Width = CInt(img_view.Width / img_view.HorizontalResolution * 100 / 2)
            frmView.PictureBox1.Height = CInt(img_view.Height / img_view.VerticalResolution * 100 / 2)

            frmView.PictureBox1.Image = img_view.GetThumbnailImage(frmView.PictureBox1.Width, frmView.PictureBox1.Height, Nothing, Nothing)

            ' Paths longer than 80 characters are shortened to the file name for the title.
            If frmMain.CheckedListBox1.SelectedItems.Item(0).Length > 80 Then
                frmView.Text = System.IO.Path.GetFileName(frmMain.CheckedListBox1.SelectedItems.Item(0))
            Else
                frmView.Text = frmMain.CheckedListBox1.SelectedItems.Item(0)
            End If

            frmView.Show()

            frmView.Label1.Text = "Page " & ListBox2.SelectedItem
            frmView.ListBox1.Visible = False
            frmView.ListBox1.Items.Clear()

        Catch ex As System.Exception


            ' This runs when the image cannot be loaded or its page selected normally, and it
            ' reads the same page through the imaging library.
            Try


                Dim bm As Bitmap

                Dim iErrCode As Int32
                Dim dpi_x As Int32
                Dim dpi_y As Int32
                Dim resunit As Int32

                Dim width As Int32
                Dim length As Int32
                Dim vbitcount As Int32

                Dim tiffinfo As TiffData

                'vimage() is used for viewing
                If vimage.buffwidth <> 0 Then
                    freeimage(vimage)
                End If

                iErrCode = tiffinfopagebyindex(frmMain.CheckedListBox1.SelectedItems(0), tiffinfo, ListBox2.SelectedItem - 1)

                width = tiffinfo.width
                length = tiffinfo.length
                vbitcount = tiffinfo.vbitcount


                tiffgetxyresolutionpagebyindex(frmMain.CheckedListBox1.SelectedItems(0), dpi_x, dpi_y, resunit, ListBox2.SelectedItem - 1)

                iErrCode = allocimage(vimage, width, length, vbitcount)
                iErrCode = loadtifpagebyindex(frmMain.CheckedListBox1.SelectedItems(0), vimage, ListBox2.SelectedItem - 1)
                bm = Image.FromHbitmap(New IntPtr(vimage.hBitmap))
                bm.SetResolution(dpi_x, dpi_y)

                frmView.PictureBox1.Width = CInt(bm.Width / bm.HorizontalResolution * 100 / 2)
                frmView.PictureBox1.Height = CInt(bm.Height / bm.VerticalResolution * 100 / 2)

                frmView.PictureBox1.Image = bm.GetThumbnailImage(frmView.PictureBox1.Width, frmView.PictureBox1.Height, Nothing, Nothing)
                bm.Dispose()

                If frmMain.CheckedListBox1.SelectedItems.Item(0).Length > 80 Then
                    frmView.Text = System.IO.Path.GetFileName(frmMain.CheckedListBox1.SelectedItems.Item(0))
                Else
                    frmView.Text = frmMain.CheckedListBox1.SelectedItems.Item(0)
                End If

                frmView.Show()

                frmView.Label1.Text = "Page " & ListBox2.SelectedItem
                frmView.ListBox1.Visible = False
                frmView.ListBox1.Items.Clear()

                ' The thumbnail is already taken, so the buffer is freed here. If an earlier step
                ' throws, the next view frees it at the top of this block.
                If Not vimage.buffwidth = 0 Then
                    freeimage(vimage)
                End If

            Catch exc As System.Exception

                ' This shows only when both the normal path and the imaging library fail.
                MessageBox.Show("Page cannot be displayed.", "Error Incompatible Format", MessageBoxButtons.OK)

            End Try

        End Try

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim strPage As String
        Dim intPage As Integer
        strPage = ListBox2.SelectedItem

        Dim str As String
        str = InputBox("Enter new location of page " & strPage & "  (between 1 - " & ListBox2.Items.Count & ")." & vbCrLf & "You may enter a '?' for last page.", , , -1, -1)

        If str <> "" Then

            str = str.Trim()

            If str = "?" Then
                'Get the last item
                intPage = ListBox2.Items.Count - 1

            Else
                ' Val reads the leading number, and text with no number gives 0. That becomes -1
                ' and is clamped to the first position.
                intPage = CInt(Val(str) - 1)

            End If

            'Check for -ve
            If intPage < 0 Then
                intPage = 0
            End If

            'Check for +ve
            If intPage > ListBox2.Items.Count - 1 Then
                intPage = ListBox2.Items.Count - 1
            End If

            'Remove original item
            ListBox2.Items.RemoveAt(ListBox2.SelectedIndex)
            'insert the selected item back into new location
            ListBox2.Items.Insert(intPage, strPage)

            'Disable movement buttons
            Button1.Enabled = False
            Button3.Enabled = False
            Button4.Enabled = False

        End If

    End Sub

    Private Sub ButtonCancel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
