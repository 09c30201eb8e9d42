Imports AppendTIFF

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests Form1's file list (move, remove, clear, check-all and drop) and holds NewMain, Handler and
''' DropOf, which AppendTests also uses.
''' </summary>
Public Class ListJobsTests

    ' Form1 as Form1_Load joins it, without showing it (that raises the modal demo notice).
    Friend Shared Function NewMain(ParamArray files() As String) As Form1
        ' Every test replaces these shared module fields, so the tests run one at a time, as the
        ' assembly attribute above requires.
        Dim f As New Form1
        frmMain = f
        frmPages = New FormPages
        frmView = New FormDisplay
        ' Reading Handle creates the form's window without showing it.
        Dim h As IntPtr = f.Handle
        For Each file As String In files
            ' Files are put straight into the list, without going through the drop handler's
            ' filtering.
            f.CheckedListBox1.Items.Add(file)
        Next
        Return f
    End Function

    ''' <summary>
    ''' Calls a private event handler by name with a Nothing sender and the given arguments, or
    ''' EventArgs.Empty. A wrong name makes GetMethod return Nothing and the call throw, and an
    ''' exception inside the handler arrives wrapped in a TargetInvocationException.
    ''' </summary>
    Friend Shared Sub Handler(ByVal target As Object, ByVal name As String, Optional ByVal e As EventArgs = Nothing)
        target.GetType().GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic) _
            .Invoke(target, New Object() {Nothing, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>
    ''' Joins the list into one comma-separated string, so its order can be checked in a single
    ''' assert.
    ''' </summary>
    Private Shared Function Items(ByVal f As Form1) As String
        Return String.Join(",", f.CheckedListBox1.Items.Cast(Of String)())
    End Function

    ''' <summary>
    ''' Moving index 2 up swaps it with index 1 and the selection follows it; the top item stays
    ''' put.
    ''' </summary>
    <Fact>
    Public Sub MoveUpMovesTheSelectedFileUp()
        Dim f = NewMain("a.tif", "b.tif", "c.tif")
        f.CheckedListBox1.SelectedIndex = 2
        Handler(f, "Button1_Click")
        Assert.Equal("a.tif,c.tif,b.tif", Items(f))
        Assert.Equal(1, f.CheckedListBox1.SelectedIndex)
        f.CheckedListBox1.SelectedIndex = 0
        Handler(f, "Button1_Click")
        Assert.Equal("a.tif,c.tif,b.tif", Items(f))
    End Sub

    ''' <summary>
    ''' Moving index 0 down swaps it with index 1 and the selection follows it; the last item stays
    ''' put.
    ''' </summary>
    <Fact>
    Public Sub MoveDownMovesTheSelectedFileDown()
        Dim f = NewMain("a.tif", "b.tif", "c.tif")
        f.CheckedListBox1.SelectedIndex = 0
        Handler(f, "Button2_Click")
        Assert.Equal("b.tif,a.tif,c.tif", Items(f))
        Assert.Equal(1, f.CheckedListBox1.SelectedIndex)
        f.CheckedListBox1.SelectedIndex = 2
        Handler(f, "Button2_Click")
        Assert.Equal("b.tif,a.tif,c.tif", Items(f))
    End Sub

    ''' <summary>
    ''' With one file left, OK, Remove, Clear and View stay on while Button1, Button2 and Button3 go
    ''' off; removing the last file turns the other four off as well.
    ''' </summary>
    <Fact>
    Public Sub RemoveTakesTheSelectedFileAndDisablesButtonsWhenEmpty()
        Dim f = NewMain("a.tif", "b.tif")
        f.CheckedListBox1.SelectedIndex = 0
        Handler(f, "ButtonRemove_Click")
        Assert.Equal("b.tif", Items(f))
        Assert.True(f.ButtonOK.Enabled And f.ButtonRemove.Enabled And f.ButtonClear.Enabled And f.ButtonView.Enabled)
        Assert.False(f.Button1.Enabled Or f.Button2.Enabled Or f.Button3.Enabled)
        f.CheckedListBox1.SelectedIndex = 0
        Handler(f, "ButtonRemove_Click")
        Assert.Equal(0, f.CheckedListBox1.Items.Count)
        Assert.False(f.ButtonOK.Enabled Or f.ButtonRemove.Enabled Or f.ButtonClear.Enabled Or f.ButtonView.Enabled)
    End Sub

    <Fact>
    Public Sub ClearAllEmptiesTheListAndDisablesButtons()
        Dim f = NewMain()
        ' Files come in through the drop handler, which turns ButtonClear on.
        Handler(f, "checkedListBox1_DragDrop", DropOf("a.tif", "b.tif"))
        Assert.True(f.ButtonClear.Enabled)
        Handler(f, "ButtonClear_Click")
        Assert.Equal(0, f.CheckedListBox1.Items.Count)
        Assert.False(f.ButtonOK.Enabled Or f.ButtonRemove.Enabled Or f.ButtonClear.Enabled Or f.ButtonView.Enabled Or f.Button1.Enabled)
    End Sub

    ''' <summary>
    ''' Ticking CheckBox1 checks every file, and clearing it unchecks every file.
    ''' </summary>
    <Fact>
    Public Sub CheckAllBoxesChecksAndUnchecksEveryFile()
        Dim f = NewMain("a.tif", "b.tif", "c.tif")
        f.CheckBox1.Checked = True
        Assert.Equal(3, f.CheckedListBox1.CheckedItems.Count)
        f.CheckBox1.Checked = False
        Assert.Equal(0, f.CheckedListBox1.CheckedItems.Count)
    End Sub

    ''' <summary>
    ''' Ticking the last unchecked file by hand ticks CheckBox1; unchecking one file clears
    ''' CheckBox1 without unchecking the others, so one file stays checked.
    ''' </summary>
    <Fact>
    Public Sub CheckingEveryFileByHandTicksCheckAllAndUncheckingOneClearsIt()
        Dim f = NewMain("a.tif", "b.tif")
        f.CheckedListBox1.SetItemChecked(0, True)
        Assert.False(f.CheckBox1.Checked)
        f.CheckedListBox1.SetItemChecked(1, True)
        Assert.True(f.CheckBox1.Checked)
        Assert.Equal(2, f.CheckedListBox1.CheckedItems.Count)
        f.CheckedListBox1.SetItemChecked(0, False)
        Assert.False(f.CheckBox1.Checked)
        Assert.Equal(1, f.CheckedListBox1.CheckedItems.Count)
    End Sub

    ''' <summary>
    ''' Drag arguments that carry the paths as a file drop, with key state and position 0, every
    ''' effect allowed and Copy chosen.
    ''' </summary>
    Friend Shared Function DropOf(ParamArray paths() As String) As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
    End Function

    ''' <summary>
    ''' The dropped c.PDF is left out despite its upper-case extension, and the other files are
    ''' added after a.tif in drop order.
    ''' </summary>
    <Fact>
    Public Sub DroppedFilesAreAddedButNotPdf()
        Dim f = NewMain("a.tif")
        Handler(f, "checkedListBox1_DragDrop", DropOf("b.png", "c.PDF", "d.jpg"))
        Assert.Equal("a.tif,b.png,d.jpg", Items(f))
        Assert.True(f.ButtonOK.Enabled And f.Button1.Enabled And f.ButtonClear.Enabled)
    End Sub

End Class
