Option Explicit On 


Imports Microsoft.Win32.Registry
Imports AppendTIFF.victor

''' <summary>
''' Main window of the program. It keeps an ordered list of source images that the user can reorder
''' and check, and it picks an output path. Through appendfiles it writes every chosen page into one
''' multipage TIFF. It also handles the license and demo state and the program's registry key.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Frame dimension taken from the first entry of the previewed image's FrameDimensionsList;
    ''' ButtonView_Click counts its frames to fill the page list.
    ''' </summary>
    Private oFDimension As System.Drawing.Imaging.FrameDimension
    Private mastercreated As Boolean
    ''' <summary>
    ''' Abort flag. appendfiles clears it at start and ButtonAbort_Click sets it. The page loop
    ''' reads it after each page, once DoEvents has let the button click through.
    ''' </summary>
    Private stopvar As Boolean = False
    ''' <summary>
    ''' License text read from the registry in Form1_Load. checklicense empties it when any check
    ''' fails, and the About box shows its tail only while it holds more than 15 characters.
    ''' </summary>
    Private licensecode As String = ""
    Private msg_help As String
    ''' <summary>
    ''' True when no license is stored or the stored one fails checklicense. It caps ButtonOK_Click
    ''' at three list entries and enables the Register menu item.
    ''' </summary>
    Private demoversion As Boolean

    ''' <summary>
    ''' Re-entrancy guard shared by CheckBox1_CheckedChanged, CheckedListBox1_ItemCheck and the
    ''' list-filling code. While it is True those handlers return at once, so a change one makes to
    ''' the other's control does not bounce back.
    ''' </summary>
    Private no_action As Boolean = False
    ''' <summary>
    ''' Output path the user confirmed in selectoutputfilename; it is empty after a cancel or a
    ''' refused overwrite.
    ''' </summary>
    Private savefilename As String
    ''' <summary>
    ''' Path appendfiles actually writes to. It is savefilename itself, or a fresh temp file when
    ''' the output is also one of the sources.
    ''' </summary>
    Private savefilename_temp As String
    ''' <summary>
    ''' Non-empty only when savefilename_temp points at a temp file; appendfiles then moves that
    ''' file over savefilename after the loop.
    ''' </summary>
    Private tempfile As String


    Private Sub ButtonSelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectFolder.Click

        selectfolderfiles()

    End Sub

    ''' <summary>
    ''' Appends the files picked in a multi-select dialog to the end of the list, keeping existing
    ''' entries, then enables the controls that need a non-empty list.
    ''' </summary>
    Public Sub selectfolderfiles()


        Try
            ToolStripStatusLabel1.Text = ""
            Dim files() As String
            Dim i, ii As Integer


            OpenFileDialog1.Filter = "TIFF Files (*.tif)|*.tif|All Files (*.*)|*.*"
            OpenFileDialog1.FilterIndex = 0
            OpenFileDialog1.Multiselect = True
            OpenFileDialog1.Title = "Select TIFF Files.  Select one or more."

            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

                files = OpenFileDialog1.FileNames
                ' Sorted so a batch picked in one dialog lands in name order: picking c.tif, a.tif
                ' and b.tif adds a.tif, b.tif, c.tif. Later batches still go after earlier ones.
                Array.Sort(files)

                For i = 0 To files.GetUpperBound(0)
                    CheckedListBox1.Items.Add(files(i))
                Next

                ' Highlights each new entry in turn, which leaves an entry highlighted for
                ' selectoutputfilename to take its default folder and name from.
                For ii = 0 To CheckedListBox1.Items.Count - 1

                    CheckedListBox1.SelectedItem = CheckedListBox1.Items(ii)

                Next

            End If


            ' The three move buttons need at least two entries to have anything to move past, so a
            ' one-entry list keeps them disabled.
            If CheckedListBox1.Items.Count > 1 Then
                Button1.Enabled = True
                Button2.Enabled = True
                Button3.Enabled = True
            Else
                Button1.Enabled = False
                Button2.Enabled = False
                Button3.Enabled = False
            End If


            ButtonView.Enabled = True
            ButtonOK.Enabled = True
            ButtonRemove.Enabled = True
            ButtonClear.Enabled = True

            CheckBox1.Visible = True
            LabelWhyCheckboxes.Visible = True
            ' no_action is raised around the reset so CheckBox1_CheckedChanged returns early;
            ' without it, clearing the select-all box would also uncheck every entry the user had
            ' checked.
            no_action = True
            CheckBox1.Checked = False
            no_action = False
            ButtonOK.Enabled = True
            ' Forces a repaint so GroupBox2_Paint draws its guide arrow now that the list has
            ' entries.
            GroupBox2.Refresh()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)


        End Try

    End Sub

    Private Sub LabelOutputFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        selectoutputfilename()

    End Sub

    Private Sub ButtonOutputFileName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        selectoutputfilename()

    End Sub


    ''' <summary>
    ''' Asks for the output path, starting in the folder and with the name of the highlighted list
    ''' entry. On a confirmed choice it sets savefilename and returns True; otherwise it empties
    ''' savefilename and returns False. Form1_Load turns OverwritePrompt off, so the overwrite
    ''' question with its backup reminder is asked here instead.
    ''' </summary>
    Public Function selectoutputfilename() As Boolean


        ToolStripStatusLabel1.Text = ""


        Dim sourcepath As String
        Dim dirpath As String
        Dim filename As String


        ' The highlighted source path seeds the dialog, so accepting the default targets an
        ' existing source file; ButtonOK_Click then routes the output through a temp file.
        sourcepath = CheckedListBox1.SelectedItem

        dirpath = IO.Path.GetDirectoryName(sourcepath)
        filename = IO.Path.GetFileName(sourcepath)

        SaveFileDialog1.InitialDirectory = dirpath
        SaveFileDialog1.FileName = filename


        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim msg As String


            If IO.File.Exists(SaveFileDialog1.FileName) = True Then

                msg = SaveFileDialog1.FileName & " file already exists.  OK to overwrite?" & vbNewLine _
                       & vbNewLine & "Always make sure that all affected files are safely backed up."
                ' Only Yes keeps the name; No and Cancel both fall to the branch that empties
                ' savefilename and returns False.
                If MessageBox.Show(msg, "Overwriting Existing File", _
                    MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) = _
                    System.Windows.Forms.DialogResult.Yes Then

                    savefilename = SaveFileDialog1.FileName
                    Return True

                Else
                    savefilename = ""
                    Return False

                End If


            Else

                savefilename = SaveFileDialog1.FileName
                Return True

            End If

        Else

            savefilename = ""
            Return False

        End If


    End Function


    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click

        Close()

    End Sub


    ''' <summary>
    ''' Runs the append. It enforces the demo limit, gets the output name, and diverts the writes to
    ''' a temp file when the output is also a source, then hands over to appendfiles.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click


        Dim answer As Boolean
        Dim msg As String
        Dim i As Integer

        '-> tempfile flag which decides to delete or not
        tempfile = ""


        ' The demo cap counts list entries, not pages, so four one-page files are refused while
        ' three long multipage files are allowed.
        If demoversion Then
            If CheckedListBox1.Items.Count > 3 Then
                msg = "This is a demo version of the program.  The demo version allows only three (3) append items." _
                      & "  The licensed version does not have that limit."
                MessageBox.Show(msg, "Demo Version", _
                   MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub

            End If
        End If


        answer = selectoutputfilename()


        ' Every path through selectoutputfilename pairs False with an empty name, so either test
        ' alone detects a cancel.
        If answer = False Or savefilename = "" Then
            Exit Sub

        End If


        savefilename_temp = savefilename
        ' Case-insensitive path comparison, so C:\Scan\A.TIF and c:\scan\a.tif match. On a match
        ' the pages go to a new temp file, and the source stays untouched while its own pages are
        ' still being read; the temp file replaces it at the end of appendfiles.
        For i = 0 To CheckedListBox1.Items.Count - 1
            If CheckedListBox1.Items(i).ToString().ToLower = savefilename.ToLower Then
                '-> Create temporary file in the temp dir
                tempfile = IO.Path.GetTempFileName()
                savefilename_temp = tempfile
                Exit For
            End If
        Next

        ToolStripStatusLabel1.Text = ""

        ' Lets the cleared status text and the just-closed dialogs repaint before the long loop
        ' takes over the UI thread.
        Application.DoEvents()

        appendfiles()

        Application.DoEvents()

        frmView.Hide()


    End Sub

    ''' <summary>
    ''' Core loop. For each list entry in order it finds the page count and decides which pages to
    ''' take: all of them, or those picked in FormPages for checked entries. It loads each page into
    ''' vimage, chooses a compression code and appends the page to savefilename_temp. Page writes
    ''' are counted in i across all files. At the end it frees images and, if a temp file was used,
    ''' moves it over the output.
    ''' </summary>
    Public Sub appendfiles()

        Dim istiff As Boolean = False
        Dim ret, dpi_x, dpi_y As Integer
        Dim i As Integer
        Dim comp As Integer
        Dim vbitcount As Integer
        Dim filenr, ii, j, ichk, pg As Integer
        Dim t_image As Bitmap

        filename = savefilename_temp
        stopvar = False
        ButtonAbort.Enabled = True

        Dim clicked As Boolean = False

        Toolstripprogressbar1.Value = 0
        ' Progress counts files, not pages. Value is set directly for each file, so Step would
        ' only matter to PerformStep calls.
        Toolstripprogressbar1.Maximum = CheckedListBox1.Items.Count
        Toolstripprogressbar1.Step = Toolstripprogressbar1.Maximum / 20
        Toolstripprogressbar1.Visible = True


        Try

            Me.Cursor = Cursors.WaitCursor


            For filenr = 0 To CheckedListBox1.Items.Count - 1

                currentfilename = CheckedListBox1.Items(filenr)
                CheckedListBox1.SetSelected(filenr, True)

                Dim ext As String = IO.Path.GetExtension(currentfilename).ToLower


                'Get the number of pages in the currentfilename
                If ext = ".bmp" Or ext = ".gif" Or ext = ".jpg" Or ext = ".png" Then
                    ' These four extensions are read through GDI+ as one page each. Any other
                    ' extension, .tif or not, goes down the TIFF path and is asked for its page
                    ' count.
                    istiff = False
                    nrpages = 1

                Else
                    ' Fills nrpages and comp from the file. comp is overwritten per page further
                    ' down, so here the call only sizes the page list.
                    ret = tiffgetpageinfo(currentfilename, nrpages, comp, 1)
                    istiff = True

                End If

                Toolstripprogressbar1.Value = filenr + 1

                ' A checked entry, or the only entry in the list, opens the page picker; every
                ' other entry contributes all of its pages in stored order.
                If CheckedListBox1.GetItemCheckState(filenr) = CheckState.Checked _
                            Or CheckedListBox1.Items.Count = 1 Then
                    clicked = True
                Else
                    clicked = False
                End If


                If clicked = True Then


                    'Page form functions
                    frmPages = New FormPages
                    ' The picker lists page numbers from 1 to nrpages, while the page indexes used
                    ' for loading below start at 0.
                    frmPages.ListBox2.Items.Clear()

                    For pg = 1 To nrpages
                        frmPages.ListBox2.Items.Add(pg)
                    Next

                    frmPages.Label1.Text = currentfilename
                    'Closing the dialog other than by its OK button aborts the append
                    frmPages.Tag = "Cancel"
                    ' Modal, so the loop waits here. pages_array is read right after the dialog
                    ' closes, so whatever it holds then decides which pages of this file are
                    ' written and in what order.
                    frmPages.ShowDialog()


                    ' A Cancel tag ends the whole run, not just this file. Pages already written
                    ' stay in savefilename_temp, and a temp file is not moved into place.
                    If frmPages.Tag = "Cancel" Then

                        If t_image IsNot Nothing Then
                            t_image.Dispose()
                        End If

                        ToolStripStatusLabel1.Text = "Aborted****"
                        Me.Cursor = Cursors.Default
                        ButtonAbort.Enabled = False
                        Toolstripprogressbar1.Value = 0
                        Toolstripprogressbar1.Visible = False
                        Exit Sub

                    End If


                Else

                    ' Rebuilds pages_array as the indexes 0 to nrpages-1, so every page is taken
                    ' in stored order; a 3-page file gives {0, 1, 2}.
                    Array.Clear(pages_array, 0, pages_array.GetUpperBound(0))
                    ReDim pages_array(nrpages - 1)
                    For ii = 0 To nrpages - 1
                        pages_array(ii) = ii

                    Next

                End If


                Dim jpeg_yesno As Boolean = False

                ' A first entry of -1 means no pages for this file, so it is skipped and nothing
                ' is written for it.
                If pages_array(0) <> -1 Then

                    For j = 0 To pages_array.GetUpperBound(0)

                        ' Reset for each page so a non-TIFF page fails the istiff And comp <> -1
                        ' test below; TIFF pages overwrite it from their tags.
                        comp = -1

                        If istiff = False Then

                            If t_image IsNot Nothing Then
                                t_image.Dispose()
                            End If
                            ' Reloaded from disk on each pass. Non-TIFF files always have a
                            ' one-entry page list, so this runs once per file.
                            t_image = Bitmap.FromFile(currentfilename)

                            ' This is the only place jpeg_yesno becomes True, so only JPEG sources
                            ' read through GDI+ can take the 86 code below.
                            If t_image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Jpeg) Then
                                jpeg_yesno = True
                            End If


                            ' Copies the bitmap's pixels into vimage and returns its bit depth (1,
                            ' 8 or 24), or -1 if the copy failed.
                            vbitcount = create_vimage(t_image)

                            If vbitcount = -1 Then

                                t_image.Dispose()
                                Toolstripprogressbar1.Visible = False
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("*Error encountered in file " & currentfilename, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub

                            End If


                            dpi_x = t_image.HorizontalResolution
                            dpi_y = t_image.VerticalResolution

                            ' Forces one page, matching the single-entry page list these formats
                            ' get.
                            nrpages = 1


                        Else

                            ' A nonzero buffwidth means vimage still holds the previous page's
                            ' buffer, which is released before a new one is sized for this page.
                            If vimage.buffwidth <> 0 Then
                                freeimage(vimage)
                            End If

                            Dim tiftagsnotes As TiffData
                            ' Reads this page's tags. Width, length, compression and bit count all
                            ' come from them, so pages of different sizes or depths within one
                            ' file each get a matching buffer.
                            ret = tiffinfopagebyindex(currentfilename, tiftagsnotes, pages_array(j))

                            ret = tiffgetxyresolutionpagebyindex(currentfilename, dpi_x, dpi_y, 2, pages_array(j))

                            Dim tiffwidth As Integer = tiftagsnotes.width
                            Dim tifheight As Integer = tiftagsnotes.length

                            comp = tiftagsnotes.comp
                            vbitcount = tiftagsnotes.vbitcount

                            ' The buffer is sized from this page's tags before loadtifpagebyindex
                            ' fills it with the same page index.
                            ret = allocimage(vimage, tiffwidth, tifheight, vbitcount)

                            ret = loadtifpagebyindex(currentfilename, vimage, pages_array(j))

                        End If


                        ' Compression choice. In Auto mode a TIFF source whose code is 4, 6 or 7
                        ' keeps it as 84, 86 or 87. A non-TIFF 1-bit image gets 84. Everything
                        ' else gets 81, unless the JPEG checkbox is on and the source is a JPEG
                        ' read through GDI+, which gets 86. Outside Auto, only that JPEG rule can
                        ' replace 81.
                        If RadioButtonAuto.Checked Then 'Original Compression
                            If istiff And comp <> -1 Then
                                Select Case comp
                                    Case 4 'CCITT4
                                        comp = 84
                                    Case 6 'JPEG
                                        comp = 86
                                    Case 7
                                        comp = 87
                                    ' jpeg_yesno stays False for TIFF sources, so for a TIFF both
                                    ' inner branches here end at 81.
                                    Case Else
                                        If CheckboxJPEG.Checked Then
                                            If jpeg_yesno Then
                                                comp = 86
                                            Else
                                                comp = 81
                                            End If
                                        Else
                                            comp = 81
                                        End If
                                End Select
                            Else
                                If vbitcount = 1 Then
                                    comp = 84
                                Else
                                    If CheckboxJPEG.Checked Then
                                        If jpeg_yesno Then
                                            comp = 86
                                        Else
                                            comp = 81
                                        End If
                                    Else
                                        comp = 81
                                    End If
                                End If

                            End If
                        Else
                            If CheckboxJPEG.Checked Then
                                If jpeg_yesno Then
                                    comp = 86
                                Else
                                    comp = 81
                                End If
                            Else
                                comp = 81
                            End If

                        End If

                        ' A missing resolution is replaced per axis, so a page reporting 0 by 200
                        ' is saved as 300 by 200.
                        If dpi_x = 0 Then
                            dpi_x = 300
                        End If
                        If dpi_y = 0 Then
                            dpi_y = 300
                        End If

                        ' Sets the resolution used by the next save, passing 2 as the unit
                        ' argument, the same value the TIFF branch used when reading.
                        tiffsetxyresolution(dpi_x, dpi_y, 2)

                        ' i counts pages written across all files and is not reset between files.
                        ' So only the first page of the whole run is saved with -1, and every
                        ' later page with 0.
                        If i = 0 Then
                            ret = savetifpage(savefilename_temp, vimage, comp, -1)

                        Else
                            ret = savetifpage(savefilename_temp, vimage, comp, 0)

                        End If

                        ' A nonzero result stops the run at this page. Earlier pages remain in
                        ' savefilename_temp, and a temp file is not moved into place.
                        If ret <> 0 Then
                            If t_image IsNot Nothing Then
                                t_image.Dispose()
                            End If
                            Toolstripprogressbar1.Visible = False
                            Me.Cursor = Cursors.Default
                            MessageBox.Show("**Error encountered in file " & currentfilename & _
                                                " Page " & j + 1, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub

                        End If

                        i = i + 1
                        ToolStripStatusLabel1.Text = "Page " & j + 1 & " " & currentfilename
                        ' DoEvents lets a pending Abort click and the status text through between
                        ' pages; stopvar is then tested before the next page starts.
                        Application.DoEvents()

                        If stopvar Then
                            If t_image IsNot Nothing Then
                                t_image.Dispose()
                            End If
                            ToolStripStatusLabel1.Text = "Aborted****"
                            Me.Cursor = Cursors.Default
                            ButtonAbort.Enabled = False
                            Toolstripprogressbar1.Value = 0
                            Toolstripprogressbar1.Visible = False
                            Exit Sub
                        End If


                    Next j

                End If

            Next filenr


            If t_image IsNot Nothing Then
                t_image.Dispose()
            End If


            ' Clears the first highlighted entry, which is the one left over from the SetSelected
            ' calls in the loop.
            For ichk = 0 To CheckedListBox1.Items.Count - 1

                If CheckedListBox1.GetSelected(ichk) Then
                    CheckedListBox1.SetSelected(ichk, False)
                    Exit For
                End If

            Next


            If t_image IsNot Nothing Then
                t_image.Dispose()
            End If

            ' img_view is the preview image loaded by ButtonView_Click. It is released here along
            ' with vimage, and the preview window is hidden.
            If img_view IsNot Nothing Then
                img_view.Dispose()
            End If

            If vimage.buffwidth <> 0 Then
                freeimage(vimage)

            End If

            frmView.Hide()


            Toolstripprogressbar1.Visible = False

            ' Runs only when the output was also a source. The existing output is deleted first
            ' because File.Move throws when its target exists, and a name containing * is not
            ' deleted. If the move fails, the result stays in the temp file and the message asks
            ' the user to close the output.
            If tempfile <> "" Then
                Try
                    If savefilename.IndexOf("*") = -1 Then
                        IO.File.Delete(savefilename)
                    End If
                    IO.File.Move(savefilename_temp, savefilename)
                Catch ex As Exception
                    MessageBox.Show("****Error encountered saving file.  Make sure that the " & savefilename & " file is not open." & vbNewLine & ex.Message, "Error", _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If

            Me.Cursor = Cursors.Default


        Catch ex As Exception
            ' Any exception in the loop lands here. The same cleanup as the normal end runs, no
            ' temp file is moved, and the message names the current file with j+1 as its page.
            If t_image IsNot Nothing Then
                t_image.Dispose()
            End If

            If img_view IsNot Nothing Then
                img_view.Dispose()
            End If

            If vimage.buffwidth <> 0 Then
                freeimage(vimage)

            End If

            frmView.Hide()

            Toolstripprogressbar1.Visible = False
            Me.Cursor = Cursors.Default
            MessageBox.Show("***Error encountered in file " & currentfilename & " Page " & j + 1, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try


    End Sub

    ''' <summary>
    ''' Startup. It publishes this form and the two helper forms through frmMain, frmPages and
    ''' frmView, and sets the dialog defaults. It reads an optional command-line argument and,
    ''' unless that argument starts with free555, loads and checks the stored license.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CompanyNameKey As Microsoft.Win32.RegistryKey
        Dim ApplicationKey As Microsoft.Win32.RegistryKey
        Dim MasterKey As Microsoft.Win32.RegistryKey
        Dim key As String = ""
        Dim arg() As String


        frmMain = Me
        frmPages = New FormPages
        frmView = New FormDisplay


        OpenFileDialog1.InitialDirectory = "c:\"

        ToolStripStatusLabel1.Text = "Always back up all affected files before using this program."

        Me.Text = "AppendTIFF  " & Application.ProductVersion.Substring(0, 3)


        SaveFileDialog1.Filter = "TIFF Files (*.tif)|*.tif|All Files (*.*)|*.*"
        SaveFileDialog1.FilterIndex = 0
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.CheckFileExists = False
        ' Turned off because selectoutputfilename asks its own overwrite question.
        SaveFileDialog1.OverwritePrompt = False

        '-> Check command-line argument for demo version
        If System.Environment.GetCommandLineArgs().GetUpperBound(0) > 0 Then
            ' Index 0 is the executable path, so arg(1) is the first real argument; any further
            ' arguments are ignored.
            arg = System.Environment.GetCommandLineArgs()
            key = arg(1)

        End If


        ' An argument starting with free555 skips the registry and license steps, leaving
        ' demoversion at its default False.
        If key.StartsWith("free555") Then

        Else

            '-> Opening the key for editing
            MasterKey = CurrentUser.OpenSubKey("SOFTWARE", True)
            ' CreateSubKey opens or creates each level, so the full key path exists before the
            ' OpenSubKey call below, which returns Nothing for a missing key.
            CompanyNameKey = MasterKey.CreateSubKey("Daldanor Inc")
            ApplicationKey = CompanyNameKey.CreateSubKey("AppendTIFF")
            MasterKey.Close()
            CompanyNameKey.Close()
            ApplicationKey.Close()


            'Open the registry setting for existing value
            MasterKey = CurrentUser.OpenSubKey("Software\Daldanor Inc\AppendTIFF", True)
            ' A missing value reads as the empty default, which means demo mode without running
            ' checklicense.
            licensecode = MasterKey.GetValue("License", "")

            MasterKey.Close()

            If licensecode = "" Then
                demoversion = True
            Else
                Call checklicense()
            End If


            If demoversion Then
                RegisterToolStripMenuItem.Enabled = True
                Dim msg As String
                msg = "This is a limited DEMO version.  The demo version is limited to appending just a few items.  The licensed version does not have that limit.  "
                msg = msg & "You are allowed to use the demo version for 30 days only.  After 30 days you must either purchase a license or un-install the software.  "
                MessageBox.Show(msg, "AppendTIFF Demo Version", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.DoEvents()
            Else
                RegisterToolStripMenuItem.Enabled = False

            End If

        End If


        Label1.Text = "Highlight the file to use as your default output file."

        Label2.Text = "Move files up or down to change their order."


        If key <> "" Then

            ' After the 7-character prefix the rest is taken as a file name, so free555C:\a.tif
            ' gives C:\a.tif. The length test requires at least two characters after the prefix.
            ' The name only pre-fills the open dialog and is not added to the list.
            If key.StartsWith("free555") Then
                If key.Length > 8 Then
                    OpenFileDialog1.FileName = key.Substring(7)
                End If

            Else

                ' A plain argument pre-fills the open dialog, and the file is added to the list
                ' only if it exists on disk.
                OpenFileDialog1.FileName = key
                If IO.File.Exists(key) Then
                    CheckedListBox1.Items.Add(key)

                End If

            End If
        End If


    End Sub

    ''' <summary>
    ''' Empties the list, which also removes the entries' checkmarks, and disables every control
    ''' that needs entries.
    ''' </summary>
    Private Sub ButtonClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClear.Click

        CheckedListBox1.Items.Clear()
        Button1.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False
        ButtonView.Enabled = False
        ButtonOK.Enabled = False
        ButtonAbort.Enabled = False
        ButtonRemove.Enabled = False
        ButtonClear.Enabled = False


        ToolStripStatusLabel1.Text = ""
        Toolstripprogressbar1.Value = 0
        ButtonOK.Enabled = False

    End Sub


    ''' <summary>
    ''' Moves the highlighted entry up one place. With A, B, C and B at index 1, inserting B at
    ''' index 0 gives B, A, B, C. Removing index 2 then gives B, A, C, and the highlight follows to
    ''' index 0. At index 0 nothing happens.
    ''' </summary>
    Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If CheckedListBox1.SelectedIndex = -1 Then
            Beep()
            Exit Sub

        Else

            Dim idx As Integer
            Dim selection As String

            idx = CheckedListBox1.SelectedIndex

            If idx > 0 Then

                selection = CheckedListBox1.SelectedItem

                ' Insert comes first, which shifts the old copy from idx to idx + 1, the index
                ' removed next.
                CheckedListBox1.Items.Insert(idx - 1, selection)

                CheckedListBox1.Items.RemoveAt(idx + 1)
                CheckedListBox1.SelectedIndex = idx - 1


            End If

        End If

    End Sub

    ''' <summary>
    ''' Moves the highlighted entry down one place. With A, B, C and B at index 1, inserting B at
    ''' index 3 gives A, B, C, B. Removing index 1 then gives A, C, B, and the highlight moves to
    ''' index 2. The last entry does nothing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click


        If CheckedListBox1.SelectedIndex = -1 Then
            Beep()
            Exit Sub

        Else

            Dim idx As Integer

            Dim selection As String

            idx = CheckedListBox1.SelectedIndex

            If idx < CheckedListBox1.Items.Count - 1 Then

                selection = CheckedListBox1.SelectedItem

                ' Inserted at idx + 2 so the copy lands after the next entry. The original still
                ' sits at idx because the insert went past it.
                CheckedListBox1.Items.Insert(idx + 2, selection)

                CheckedListBox1.Items.RemoveAt(idx)
                CheckedListBox1.SelectedIndex = idx + 1


            End If

        End If

    End Sub


    ''' <summary>
    ''' Shows a half-size preview of the first highlighted file and lists its page numbers. GDI+
    ''' loading is tried first; if anything throws, the Catch reloads page 0 through the TIFF
    ''' routines instead.
    ''' </summary>
    Private Sub ButtonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonView.Click

        Try

            ToolStripStatusLabel1.Text = ""

            If CheckedListBox1.SelectedItems.Count = 0 Then
                MessageBox.Show("Please select a file from the pulldown list.", "Select Files", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub

            Else


                If img_view IsNot Nothing Then
                    img_view.Dispose()
                End If
                img_view = Bitmap.FromFile(CheckedListBox1.SelectedItems(0))

                ' Uses the first frame dimension the image reports; its frame count fills the page
                ' list.
                oFDimension = New System.Drawing.Imaging.FrameDimension(img_view.FrameDimensionsList(0))

                Dim framecount As Integer = img_view.GetFrameCount(oFDimension)

                Dim myIntPtr As IntPtr

                ' The preview is half the printed size at 100 pixels per inch. A 2550-pixel-wide
                ' page at 300 dpi is 8.5 inches, 850 pixels at 100 per inch, and 425 after
                ' halving.
                frmView.PictureBox1.Width = (img_view.Width / img_view.HorizontalResolution * 100 / 2)
                frmView.PictureBox1.Height = (img_view.Height / img_view.VerticalResolution * 100 / 2)
                frmView.PictureBox1.Image = img_view.GetThumbnailImage _
                    (frmView.PictureBox1.Width, frmView.PictureBox1.Height, Nothing, myIntPtr)

                ' Paths over 80 characters show only the file name as the window title.
                If CheckedListBox1.SelectedItems(0).Length > 80 Then
                    frmView.Text = IO.Path.GetFileName(CheckedListBox1.SelectedItems(0))

                Else
                    frmView.Text = CheckedListBox1.SelectedItems(0)

                End If

                frmView.Label1.Text = "Pages:"

                frmView.ListBox1.Visible = True


                frmView.Show()
                frmView.ListBox1.Items.Clear()

                For i As Integer = 1 To framecount
                    frmView.ListBox1.Items.Add(i)

                Next

            End If


        Catch ex1 As Exception

            ' Fallback for files GDI+ cannot open. Page 0 is loaded through the TIFF routines and
            ' turned into a Bitmap via its hBitmap, then given the file's resolution so the same
            ' sizing formula applies. The page count comes from tiffgetpageinfo.
            Try

                ' Set to Nothing as well, so the IsNot Nothing tests elsewhere do not dispose it a
                ' second time.
                If img_view IsNot Nothing Then
                    img_view.Dispose()
                    img_view = Nothing
                End If

                If vimage.buffwidth <> 0 Then
                    freeimage(vimage)

                End If

                Dim ret, dpi_x, dpi_y, comp, framecount, resunit As Integer
                Dim tifftags As TiffData
                Dim img_bmp As Bitmap
                Dim myIntPtr As IntPtr


                ret = tiffinfopagebyindex(frmMain.CheckedListBox1.SelectedItems(0), tifftags, 0)
                Dim tiffwidth As Integer = tifftags.width
                Dim tifheight As Integer = tifftags.length


                Dim vbitcount As Integer = tifftags.vbitcount
                tiffgetxyresolutionpagebyindex(frmMain.CheckedListBox1.SelectedItems(0), dpi_x, dpi_y, resunit, 0)
                ret = allocimage(vimage, tiffwidth, tifheight, vbitcount)

                ret = loadtifpagebyindex(frmMain.CheckedListBox1.SelectedItems(0), vimage, 0)
                ret = tiffgetpageinfo(frmMain.CheckedListBox1.SelectedItems(0), framecount, comp, 1)

                ' Builds a GDI+ Bitmap from the handle held in vimage so it can be thumbnailed
                ' like the first path.
                img_bmp = Bitmap.FromHbitmap(vimage.hBitmap)


                ' Applies the TIFF's own resolution so the size formula below divides by the
                ' file's dpi, as the GDI+ path does.
                img_bmp.SetResolution(dpi_x, dpi_y)

                frmView.PictureBox1.Width = (img_bmp.Width / img_bmp.HorizontalResolution * 100 / 2)
                frmView.PictureBox1.Height = (img_bmp.Height / img_bmp.VerticalResolution * 100 / 2)


                frmView.PictureBox1.Image = img_bmp.GetThumbnailImage(frmView.PictureBox1.Width, frmView.PictureBox1.Height, Nothing, myIntPtr)
                img_bmp.Dispose()

                If frmMain.CheckedListBox1.SelectedItems(0).Length > 80 Then
                    frmView.Text = IO.Path.GetFileName(frmMain.CheckedListBox1.SelectedItems(0))

                Else
                    frmView.Text = frmMain.CheckedListBox1.SelectedItems(0)
                End If

                Application.DoEvents()
                frmView.Show()

                frmView.Label1.Text = "Pages:"
                frmView.ListBox1.Visible = True

                frmView.Show()

                frmView.ListBox1.Items.Clear()

                For i As Integer = 1 To framecount
                    frmView.ListBox1.Items.Add(i)

                Next


                ' vimage is freed once the thumbnail has been assigned to the picture box.
                If vimage.buffwidth <> 0 Then
                    freeimage(vimage)

                End If

            Catch ex As Exception
                ' Reached only when both the GDI+ load and the TIFF fallback fail.
                MessageBox.Show("File cannot be displayed.", "Error Incompatible Format", MessageBoxButtons.OK)

            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Opens the user guide PDF beside the executable through the shell's file association. Any
    ''' failure shows where else to find it.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click


        Try

            Dim p As Process = New Process


            p.StartInfo.FileName = Application.StartupPath & "\AppendTIFF_user_guide.pdf"
            p.Start()

        Catch ex As Exception
            MessageBox.Show("Cannot find the AppendTIFF_user_guide.pdf, or a PDF viewer is not available." _
                & "  Please open the user guide from the C:\Program Files\Daldanor Inc\AppendTIFF folder " & vbNewLine & vbNewLine & ex.Message, "Help", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub


    ''' <summary>
    ''' Only raises the flag. appendfiles sees it after the page it is currently writing, so that
    ''' page is still saved.
    ''' </summary>
    Private Sub ButtonAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAbort.Click


        If MessageBox.Show("Are you sure you want to abort the process?", "Abort Process", _
                           MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) = _
                           System.Windows.Forms.DialogResult.Yes Then

            stopvar = True
            frmView.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Validates licensecode and sets demoversion. The text must be at least 12 characters, and
    ''' anything after a dash at index 2 or later is split off. Characters 0–7 yield a checksum that
    ''' must equal characters 8–11. Then characters 15–23, read as a number and taken mod 49, must
    ''' equal characters 12–14 minus 100. Every failure clears licensecode and shows a message.
    ''' </summary>
    Public Sub checklicense()

        Dim len As Integer
        Dim calcx As Integer
        Dim claimedcheck As Integer
        Dim mykey As String
        Dim calculatedcheck As Integer
        Dim bit(9) As Integer
        Dim licensenumberlong As Long
        Dim machinecode As String

            mykey = licensecode

            ' The messages end in *, ** or *** to show which of the three checks rejected the
            ' code.
            If mykey.Length < 12 Then
                demoversion = True
                licensecode = ""
                MessageBox.Show("You have entered an incorrect license code.  System reverts back to Demo mode*.", "Error", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                len = mykey.IndexOf("-")
                ' A dash at index 0 or 1 is not treated as a separator, so the whole text stays in
                ' mykey.
                If len > 1 Then
                    machinecode = mykey.Substring(len + 1).Trim
                    mykey = mykey.Substring(0, len)
                End If

                For calcx = 0 To 7

                    ' Each character maps to its character code minus 65, so A is 0 and C is 2.
                    ' Each value is weighted by 19, so C adds 38.
                    bit(calcx) = Asc(mykey.Substring(calcx, 1)) - 65
                    calculatedcheck = calculatedcheck + bit(calcx) * 19

                Next
                ' This cuts the fourth character's weight from 19 to 16: a fourth character C adds
                ' 38 in the loop, then loses 6, for a net 32.
                calculatedcheck = calculatedcheck - bit(3) * 3
                calculatedcheck = 1500 + calculatedcheck

                ' Compared as text, so the four characters must spell the decimal sum exactly,
                ' with no padding or sign.
                If mykey.Substring(8, 4) <> calculatedcheck.ToString Then
                    demoversion = True
                    licensecode = ""
                    MessageBox.Show("You have entered an incorrect license code.  System reverts back to Demo mode**.", "Error", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)

                Else

                    ' Implicit string-to-number conversions. They need digits at these positions
                    ' and at least 24 characters before any dash.
                    licensenumberlong = mykey.Substring(15, 9)
                    claimedcheck = mykey.Substring(12, 3) - 100
                    ' The remainder must match the three-digit field minus 100; a remainder of 5
                    ' requires characters 12–14 to read 105.
                    If licensenumberlong Mod 49 <> claimedcheck Then
                        demoversion = True
                        licensecode = ""
                        MessageBox.Show("You have entered an incorrect license code.  System reverts back to Demo mode***.", "Error", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Else

                        demoversion = False


                    End If

                End If

            End If

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Removes every highlighted entry. SelectedItems shrinks with each removal, so the loop keeps
    ''' taking element 0, once per originally highlighted entry.
    ''' </summary>
    Private Sub ButtonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click

        ToolStripStatusLabel1.Text = ""

        For i As Integer = 0 To CheckedListBox1.SelectedItems.Count - 1
            CheckedListBox1.Items.Remove(CheckedListBox1.SelectedItems(0))
        Next

        If CheckedListBox1.SelectedItems.Count > 1 Then
            Button1.Enabled = True
            Button2.Enabled = True
            Button3.Enabled = True
        Else
            Button1.Enabled = False
            Button2.Enabled = False
            Button3.Enabled = False
        End If


        ' An empty list disables every action button, the same state ButtonClear_Click leaves.
        If CheckedListBox1.Items.Count = 0 Then
            ButtonView.Enabled = False
            ButtonOK.Enabled = False
            ButtonRemove.Enabled = False
            ButtonClear.Enabled = False


        Else
            ButtonView.Enabled = True
            ButtonOK.Enabled = True
            ButtonRemove.Enabled = True
            ButtonClear.Enabled = True

        End If


    End Sub

    ''' <summary>
    ''' The select-all box checks or clears every entry. no_action is raised meanwhile, so
    ''' CheckedListBox1_ItemCheck, which fires for each entry, does not flip CheckBox1 back partway
    ''' through.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

        Dim i As Integer

        If no_action Then
            Exit Sub
        End If

        no_action = True

        If CheckBox1.Checked Then
            For i = 0 To CheckedListBox1.Items.Count - 1
                CheckedListBox1.SetItemChecked(i, True)

            Next

        Else
            For i = 0 To CheckedListBox1.Items.Count - 1
                CheckedListBox1.SetItemChecked(i, False)

            Next

        End If

        no_action = False

    End Sub

    ''' <summary>
    ''' Accepts only drags that carry file paths; any other data leaves the drop effect unset, so
    ''' the drop is refused.
    ''' </summary>
    Private Sub checkedListBox1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CheckedListBox1.DragEnter


        If e.Data.GetDataPresent(DataFormats.FileDrop) Then ' Determine if data is compatible
            e.Effect = DragDropEffects.All

        End If


    End Sub

    ''' <summary>
    ''' Appends dropped paths in drop order, unsorted, and leaves out .pdf files. It then sets up
    ''' the controls the same way selectfolderfiles does.
    ''' </summary>
    Private Sub checkedListBox1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CheckedListBox1.DragDrop

        ToolStripStatusLabel1.Text = ""
        Dim fileext As String
        Dim showzero As Boolean
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim paths() As String = e.Data.GetData(DataFormats.FileDrop)

            Dim i As Integer
            For i = 0 To paths.Length - 1

                fileext = IO.Path.GetExtension(paths(i)).ToLower

                If fileext <> ".pdf" Then
                    CheckedListBox1.Items.Add(paths(i))
                Else
                    showzero = True
                End If
            Next
        End If

        If CheckedListBox1.Items.Count > 1 Then
            Button1.Enabled = True
            Button2.Enabled = True
            Button3.Enabled = True
        Else
            Button1.Enabled = False
            Button2.Enabled = False
            Button3.Enabled = False
        End If


        ButtonView.Enabled = True
        ButtonOK.Enabled = True
        ButtonRemove.Enabled = True
        ButtonClear.Enabled = True

        CheckBox1.Visible = True
        LabelWhyCheckboxes.Visible = True
        no_action = True
        CheckBox1.Checked = False
        no_action = False


    End Sub

    ''' <summary>
    ''' Keeps the select-all box in step with manual checks. ItemCheck fires before the change, so
    ''' CheckedItems.Count still holds the old count. Checking the last unchecked entry of 4 sees c
    ''' = 3, and 3 + 1 = 4 ticks the box. Unchecking any entry while all were checked clears it.
    ''' </summary>
    Private Sub CheckedListBox1_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck

        Dim c As Integer
        Dim cc As Integer

        If no_action Then
            Exit Sub

        Else

            cc = CheckedListBox1.Items.Count
            c = CheckedListBox1.CheckedItems.Count
            ' Raised so the CheckBox1 change below does not make CheckBox1_CheckedChanged check or
            ' clear every entry.
            no_action = True

            If e.NewValue = Windows.Forms.CheckState.Checked Then

                If c + 1 = cc Then
                    CheckBox1.Checked = True
                End If

            Else

                If c = cc Then
                    CheckBox1.Checked = False
                End If

            End If

            no_action = False

        End If

    End Sub

    ''' <summary>
    ''' On close, records the executable path under the program's key in the current user's
    ''' registry. It creates the key path first, as Form1_Load does.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        '-> Write the name of the application and exe path into registry
        Dim MasterKey As Microsoft.Win32.RegistryKey
        Dim ApplicationKey As Microsoft.Win32.RegistryKey
        Dim CompanyNameKey As Microsoft.Win32.RegistryKey

        MasterKey = CurrentUser.OpenSubKey("SOFTWARE", True)
        CompanyNameKey = MasterKey.CreateSubKey("Daldanor Inc")
        ApplicationKey = CompanyNameKey.CreateSubKey("AppendTIFF")
        MasterKey.Close()
        CompanyNameKey.Close()
        ApplicationKey.Close()

        'Open the registry setting for existing value
        MasterKey = CurrentUser.OpenSubKey("Software\Daldanor Inc\AppendTIFF", True)
        MasterKey.SetValue("ApplicationPath", Application.ExecutablePath)

        'Close the key
        MasterKey.Close()

    End Sub

    Private Sub CheckedListBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckedListBox1.MouseUp

    End Sub

    ''' <summary>
    ''' A mouse-down less than 13 pixels from the left edge toggles the highlighted entry's check
    ''' and then clears the highlight. With nothing highlighted the index is -1, the check-state
    ''' call throws, and the Catch only beeps.
    ''' </summary>
    Private Sub CheckedListBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckedListBox1.MouseDown

        ' Runs pending messages before SelectedIndex is read.
        Application.DoEvents()

        Dim i As Integer


        Try

            i = CheckedListBox1.SelectedIndex

            If CheckedListBox1.SelectedIndex = i Then

                If e.X < 13 Then

                    If CheckedListBox1.GetItemCheckState(i) = CheckState.Unchecked Then
                        CheckedListBox1.SetItemCheckState(i, CheckState.Checked)
                    Else
                        CheckedListBox1.SetItemCheckState(i, CheckState.Unchecked)

                    End If

                    ' Clearing the highlight after a toggle fires
                    ' CheckedListBox1_SelectedIndexChanged, which disables the move buttons.
                    CheckedListBox1.SelectedIndex = -1

                End If
            End If


        Catch ex As Exception
            Beep()

        End Try

    End Sub

    ''' <summary>
    ''' Copies a GDI+ bitmap into vimage row by row and returns its bit depth: 1 or 8 for those
    ''' indexed formats, and 24 for every other format. On failure it shows an error and returns -1.
    ''' vimage is freed and reallocated on each call.
    ''' </summary>
    Public Function create_vimage(ByVal bmp As System.Drawing.Bitmap) As Integer

        Dim width, height As Integer
        Dim bitdepth As Integer
        Dim bmData As System.Drawing.Imaging.BitmapData
        Dim lp1 As IntPtr
        Dim lp2 As Long
        Dim rectsize As Rectangle
        Dim returnstatus As Integer


        width = bmp.Width
        height = bmp.Height
        rectsize = New Rectangle(0, 0, width, height)


        'Try the byte-by-byte approach as sporadically BitBlt would not show everything, though .NET sees it perfectly
        'fine
        Dim dst_buff, src_buff As Long

        Try


            If bmp.PixelFormat = Imaging.PixelFormat.Format1bppIndexed Then

                bmData = bmp.LockBits(rectsize, Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format1bppIndexed)
                lp1 = bmData.Scan0
                lp2 = lp1.ToInt64

                freeimage(vimage)

                returnstatus = allocimage(vimage, width, height, 1)
                ' Source rows are Stride bytes apart, and Stride is padded to a multiple of 4.
                ' Destination rows are buffwidth bytes apart, so each row is addressed on its own
                ' rather than copied as one block.
                src_buff = bmData.Stride


                dst_buff = vimage.ibuff

                For j As Integer = 0 To height - 1

                    Dim y3 As Integer = j * src_buff 'bit map is from bottom to top so these three lines insure flipping image
                    Dim y2 As Integer = (height - j - 1) * vimage.buffwidth

                    ' Row j goes to row height-1-j, so with a height of 100 the top row 0 lands at
                    ' 99. Each 1-bit row copies (width + 7) \ 8 bytes, so a width of 10 copies 2
                    ' bytes.
                    CopyData(dst_buff + y2, lp2 + y3, (width + 7) \ 8)

                Next
                bitdepth = 1


            ElseIf bmp.PixelFormat = Imaging.PixelFormat.Format8bppIndexed Then

                bmData = bmp.LockBits(rectsize, Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format8bppIndexed)
                lp1 = bmData.Scan0
                lp2 = lp1.ToInt64

                freeimage(vimage)

                returnstatus = allocimage(vimage, width, height, 8)
                src_buff = bmData.Stride

                dst_buff = vimage.ibuff

                For j As Integer = 0 To height - 1

                    Dim y3 As Integer = j * src_buff 'bit map is from bottom to top so these three lines insure flipping image
                    Dim y2 As Integer = (height - j - 1) * vimage.buffwidth

                    ' An 8-bit row is one byte per pixel, so width bytes are copied.
                    CopyData(dst_buff + y2, lp2 + y3, width)

                Next
                bitdepth = 8


            Else

                ' Any other pixel format is converted by LockBits to 24-bit RGB as it is read, so
                ' the copy below always sees 3 bytes per pixel.
                bmData = bmp.LockBits(rectsize, Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format24bppRgb)
                lp1 = bmData.Scan0
                lp2 = lp1.ToInt64

                freeimage(vimage)

                returnstatus = allocimage(vimage, width, height, 24)
                src_buff = bmData.Stride


                dst_buff = vimage.ibuff

                For j As Integer = 0 To height - 1

                    Dim y3 As Integer = j * src_buff 'bit map is from bottom to top so these three lines insure flipping image
                    Dim y2 As Integer = (height - j - 1) * vimage.buffwidth

                    ' Copies width * 3 bytes per row, so a 1000-pixel row copies 3000 bytes.
                    CopyData(dst_buff + y2, lp2 + y3, width * 3)

                Next

                bitdepth = 24

            End If


            ' Reached only on success; an exception goes straight to the Catch, which returns -1.
            bmp.UnlockBits(bmData)

            ' appendfiles tests only for -1; any other result becomes vbitcount for the
            ' compression choice.
            create_vimage = bitdepth

        Catch ex As Exception
            MessageBox.Show("Error CreateVimage", "Error", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)


            Return -1

        End Try


    End Function


    Private Sub FileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.Click

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        Close()

    End Sub

    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click

        Try

            Dim p As Process = New Process


            p.StartInfo.FileName = Application.StartupPath & "\AppendTIFF_user_guide.pdf"
            p.Start()

        Catch ex As Exception
            MessageBox.Show("Cannot find the AppendTIFF_user_guide.pdf, or a PDF viewer is not available." _
                & "  Please open the user guide from the C:\Program Files\Daldanor Inc\AppendTIFF folder " & vbNewLine & vbNewLine & ex.Message, "Help", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try


    End Sub

    ''' <summary>
    ''' Builds the About text. A license longer than 15 characters is shown by its last 15
    ''' characters if it contains a dash past index 1, and otherwise by its last 10.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

        Dim msgstring As String

        msgstring = Me.Text & " Version " & Application.ProductVersion
        msgstring = msgstring & vbNewLine & vbNewLine

        If licensecode <> "" And licensecode.Length > 15 Then
            If licensecode.IndexOf("-") > 1 Then
                msgstring = msgstring & "License: " & licensecode.Substring(licensecode.Length - 15)
            Else
                msgstring = msgstring & "License: " & licensecode.Substring(licensecode.Length - 10)

            End If

            msgstring = msgstring & vbNewLine & vbNewLine

        End If

        msgstring = msgstring & "Please see Readme file for licensing terms."
        msgstring = msgstring & vbNewLine & vbNewLine
        msgstring = msgstring & "Supplied AS IS without any liability.  Always make sure that you have a valid backup of all affected files."
        msgstring = msgstring & vbNewLine & vbNewLine
        msgstring = msgstring & "Copyright 2000-2008 Daldanor Inc.  All rights reserved."
        msgstring = msgstring & vbNewLine
        msgstring = msgstring & "www.daldanor.com"

        MessageBox.Show(msgstring, "About", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

    End Sub

    ''' <summary>
    ''' Opens the web site through the shell's default handler; any error text is shown in a
    ''' message.
    ''' </summary>
    Private Sub OtherSoftwareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OtherSoftwareToolStripMenuItem.Click

        Try
            Dim ps As Process = New Process
            ps.StartInfo.FileName = "http://www.daldanor.com"
            ps.Start()
            ps.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Download from Internet", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

        End Try


    End Sub

    ''' <summary>
    ''' Stores the entered code trimmed and upper-cased, so its letters fall in A–Z for
    ''' checklicense's minus-65 arithmetic. It takes effect only at the next start, since
    ''' checklicense runs from Form1_Load.
    ''' </summary>
    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click

        Dim value As String
        Dim myKey3 As Microsoft.Win32.RegistryKey


        value = InputBox("Please enter License Number.", "Registration")

        If value.Trim <> "" Then

            ' Opens the key that Form1_Load creates on a normal start.
            myKey3 = CurrentUser.OpenSubKey("Software\Daldanor Inc\AppendTIFF", True)

            myKey3.SetValue("License", value.Trim.ToUpper)

            'Close the key
            myKey3.Close()

            MessageBox.Show("Please restart the program.", "Registration", MessageBoxButtons.OK)

        End If

    End Sub

    Private Sub MenuItemVideoTutorial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            Dim ps As Process = New Process
            ps.StartInfo.FileName = "http://www.daldanor.com/videos.html"
            ps.Start()
            ps.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Access Internet", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

        End Try

    End Sub

    ''' <summary>
    ''' Moves the highlighted entry to a typed position counted from 1. A ? means the last place.
    ''' Text Val cannot read becomes 0 and ends at the first place. Out-of-range values are clamped,
    ''' so in a 5-entry list 9 becomes index 4.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim dx As Integer
        Dim strinput As String
        Dim file As String
        Dim msg As String


        If CheckedListBox1.SelectedIndex = -1 Then
            Beep()
            Exit Sub

        Else

            file = CheckedListBox1.SelectedItem
            msg = "Enter new position of file " & file & "  (between 1 - " & CheckedListBox1.Items.Count & ")." & vbNewLine & "You may enter a '?' for end position."
            strinput = InputBox(msg, "")

            If strinput <> "" Then

                strinput = strinput.Trim

                If strinput = "?" Then
                    dx = CheckedListBox1.Items.Count - 1
                Else
                    dx = Val(strinput) - 1
                End If

                If dx < 0 Then
                    dx = 0
                End If
                If dx > CheckedListBox1.Items.Count - 1 Then
                    dx = CheckedListBox1.Items.Count - 1
                End If

                ' The old slot is removed before inserting. The highest clamped index then equals
                ' the shortened list's count, which Insert accepts as an append.
                CheckedListBox1.Items.RemoveAt(CheckedListBox1.SelectedIndex)

                CheckedListBox1.Items.Insert(dx, file)

                ' The moved entry is not highlighted again, so the move buttons stay off until the
                ' user picks another entry.
                Button1.Enabled = False
                Button2.Enabled = False
                Button3.Enabled = False

            End If
        End If


    End Sub

    ''' <summary>
    ''' The move buttons require exactly one highlighted entry.
    ''' </summary>
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged

        If CheckedListBox1.SelectedItems.Count = 1 Then
            Button1.Enabled = True
            Button2.Enabled = True
            Button3.Enabled = True
        Else
            Button1.Enabled = False
            Button2.Enabled = False
            Button3.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Explains the Auto compression choice that appendfiles makes.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked


        Dim msg As String

        msg = "Source TIFF files will be saved in the original compression.  Non-TIFF source files will be saved as TIFF-CCITT4 (Group 4) if monochrome or TIFF-LZW if in color or gray.  "
        msg = msg & vbNewLine & "Except, if the 'Save JPEG Images as JPEG-compressed TIFF' checkbox is checked, then  "
        msg = msg & "JPEG source files will be saved as JPEG-compressed TIFFs.  Note, not all viewers support JPEG-compressed TIFF files."
        MessageBox.Show(msg, "TIFF Compressions", MessageBoxButtons.OK, MessageBoxIcon.Information)


    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked

        Dim msg As String

        msg = "All source files will be saved in the TIFF-LZW compression, monochrome, color or gray.  "
        msg = msg & vbNewLine & "Except, if the 'Save JPEG Images as JPEG-compressed TIFF' checkbox is checked, then  "
        msg = msg & "JPEG source files will be saved as JPEG-compressed TIFFs.  Note, not all viewers support JPEG-compressed TIFF files."
        MessageBox.Show(msg, "TIFF Compressions", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Sub LinkLabel4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked

        Dim msg As String

        msg = "All source files will be saved as specified by the Compression options, "
        msg = msg & "but JPEG source files will be saved as JPEG-compressed TIFFs. JPEG-compressed TIFF files are much smaller than LZW-compressed files.  Note, not all viewers support JPEG-compressed TIFF files."
        MessageBox.Show(msg, "TIFF Compressions", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    ''' <summary>
    ''' Draws a blue guide arrow inside the group box once the list has entries. It is a 158-pixel
    ''' line to the right from (16, 70), a 15-pixel stroke down, and two 5-pixel head strokes.
    ''' </summary>
    Private Sub GroupBox2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint

        If CheckedListBox1.Items.Count > 0 Then
            Dim g As System.Drawing.Graphics = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            Dim x As Integer = 16
            Dim y As Integer = 70
            Dim mypen As New Pen(Color.Blue, 1)

            g.DrawLine(mypen, x, y, x + 158, y)
            g.DrawLine(mypen, x, y, x, y + 15)
            g.DrawLine(mypen, x, y + 15, x - 5, y + 10)
            g.DrawLine(mypen, x, y + 15, x + 5, y + 10)

            ' A new pen is made on each paint, so it is disposed here.
            mypen.Dispose()
        End If
    End Sub

    Private Sub ToolStripMenuItemSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSelect.Click
        selectfolderfiles()

    End Sub

    Private Sub LabelWhyCheckboxes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelWhyCheckboxes.Click

        Dim msg As String

        msg = "For some multi-page files you may want to append only certain pages, or you may want to append the pages in a different order.  If you check the checkbox of a file, AppendTIFF will pause at the marked file so that you can select and reorder the pages.  "
        msg = msg & "There is no need to check the box if there is only one file in the list, and which you want to paginate."
        MessageBox.Show(msg, "Checkboxes", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

    End Sub
End Class
