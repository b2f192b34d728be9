' Each test drives Form1 as the program joins it: a shown window, ListBox1's drag events raised
' with a file-drop data object, and the buttons pressed with PerformClick.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test starts with its own
    ''' fresh Form1.
    ''' </summary>
    Private ReadOnly form As New Form1()
    ' The folder's name holds "bin" and "msm", which only the file names are to be read for.
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "bin_msm_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' The form must be visible for PerformClick to raise Click, since a button only clicks
        ' when it can be selected.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        ' The folder exists only after a conversion test has created it, and deleting it
        ' recursively also removes the .bin and .csv files written there.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
    End Sub

    Private Shared Function Raise(target As Control, handler As String, data As IDataObject) As DragEventArgs
        ' Effect starts as Scroll, so a handler that never sets Effect cannot pass for one that
        ' sets it to Copy or None.
        Dim e As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.Scroll)
        ' OnDragEnter and OnDragDrop are protected members of Control, so they are reached by
        ' reflection; they raise the drag events that Form1 handles.
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
        Return e
    End Function

    Private Sub Drop(ParamArray paths() As String)
        ' The dropped paths need not exist, because these tests only check how the handler filters
        ' names.
        Raise(form.ListBox1, "OnDragDrop", New DataObject(DataFormats.FileDrop, paths))
    End Sub

    Private Function Items(list As ListBox) As String()
        Return list.Items.Cast(Of String)().ToArray()
    End Function

    ' Runs the action while a timer closes the message box that it shows, and returns the box's text
    ' (Nothing when no box was shown).
    Private Shared Function MessageOf(action As Action) As String
        Dim text As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' The first open form that is not a Form1 is taken as the message box, and
                ' returning leaves the timer ticking until such a box appears.
                Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) TypeOf f IsNot Form1)
                If box Is Nothing Then Return
                timer.Stop()
                Dim field = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                ' The private msgbox_text field is read when the box's type has one; otherwise the
                ' box's own caption is used.
                text = If(field Is Nothing, box.Text, CStr(field.GetValue(box)))
                box.Close()
            End Sub
        timer.Start()
        ' A modal box runs its own message loop, so the timer fires while the action is still
        ' blocked, and closing the box lets it return.
        action()
        timer.Dispose()
        Return text
    End Function

    <Fact>
    Public Sub Start_OpensForm1AsMainWindow()
        Dim main As Form = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                timer.Stop()
                main = Global.WindowsApplication1.My.MyProject.Application.ApplicationContext.MainForm
                Assert.True(main.Visible)
                main.Close()
            End Sub
        timer.Start()
        ' The entry point runs the program's startup and blocks until the main window closes,
        ' which the tick handler forces.
        GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        timer.Dispose()
        Assert.IsType(Of Form1)(main)
    End Sub

    <Fact>
    Public Sub DragEnter_AcceptsFileDropsOnly()
        Assert.Equal(DragDropEffects.Copy, Raise(form.ListBox1, "OnDragEnter", New DataObject(DataFormats.FileDrop, {"a_msm.bin"})).Effect)
        Assert.Equal(DragDropEffects.None, Raise(form.ListBox1, "OnDragEnter", New DataObject(DataFormats.Text, "a_msm.bin")).Effect)
    End Sub

    <Fact>
    Public Sub Drop_AddsBinMsmOrFldPathsOnce()
        ' Only names ending in .bin that hold msm or fld are kept, in drop order: c_msm.dat,
        ' d_xyz.bin and the second a_msm.bin are rejected, and the next drop adds only e_fld.bin.
        Drop("a_msm.bin", "b_fld.bin", "c_msm.dat", "d_xyz.bin", "a_msm.bin")
        Drop("b_fld.bin", "e_fld.bin")
        Assert.Equal({"a_msm.bin", "b_fld.bin", "e_fld.bin"}, Items(form.ListBox1))
        Assert.Equal("変換準備中", form.Label3.Text)
        Assert.Equal("/", form.Label4.Text)
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheSelectedItemsAndAsksForRefresh()
        Drop("a_msm.bin", "b_msm.bin", "c_msm.bin", "d_msm.bin")
        ' Refreshing before the delete shows that a delete makes the refresh stale again.
        form.Button2.PerformClick()
        form.ListBox1.SetSelected(0, True)
        form.ListBox1.SetSelected(2, True)
        form.Button1.PerformClick()
        Assert.Equal({"b_msm.bin", "d_msm.bin"}, Items(form.ListBox1))
        Assert.Equal("更新を押してください。", MessageOf(AddressOf form.Button3.PerformClick))
    End Sub

    <Fact>
    Public Sub Delete_WithNothingSelected_RemovesNothing()
        Drop("a_msm.bin", "b_msm.bin")
        Assert.Equal("削除する項目を選択してください。", MessageOf(AddressOf form.Button1.PerformClick))
        Assert.Equal({"a_msm.bin", "b_msm.bin"}, Items(form.ListBox1))
    End Sub

    <Fact>
    Public Sub Sort_SortsTheUpperList()
        Drop("c_msm.bin", "a_fld.bin", "b_msm.bin")
        form.Button5.PerformClick()
        Assert.Equal({"a_fld.bin", "b_msm.bin", "c_msm.bin"}, Items(form.ListBox1))
    End Sub

    <Fact>
    Public Sub Refresh_ListsCsvNamesInTheSortedOrder()
        ' Sorting gives a, b, c, and each CSV name is the path with .bin replaced by .csv; Label4
        ' then reads 0 of 3 done.
        Drop("bin/c_msm.bin", "bin/a_fld.bin", "bin/b_msm.bin")
        form.Button2.PerformClick()
        Assert.Equal({"bin/a_fld.bin", "bin/b_msm.bin", "bin/c_msm.bin"}, Items(form.ListBox1))
        Assert.Equal({"bin/a_fld.csv", "bin/b_msm.csv", "bin/c_msm.csv"}, Items(form.ListBox2))
        Assert.Equal("0/3", form.Label4.Text)
    End Sub

    ' Writes a grid of big-endian floats whose value is its index in the file.
    Private Function WriteGrid(name As String, count As Integer) As String
        Dim bytes(count * 4 - 1) As Byte
        For k As Integer = 0 To count - 1
            ' On a little-endian machine, reversing BitConverter's bytes gives each float in
            ' big-endian order.
            Dim value = BitConverter.GetBytes(CSng(k))
            Array.Reverse(value)
            value.CopyTo(bytes, k * 4)
        Next
        Dim file = Path.Combine(folder, name)
        IO.File.WriteAllBytes(file, bytes)
        Return file
    End Function

    Private Shared Sub AssertCsv(file As String, imax As Integer, jmax As Integer)
        Dim text = IO.File.ReadAllText(file)
        Assert.EndsWith(vbCrLf, text)
        ' The trailing CRLF is cut first, so jmax rows split into exactly jmax pieces.
        Dim rows = text.Substring(0, text.Length - 2).Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal(jmax, rows.Length)
        For j As Integer = 0 To jmax - 1
            Dim values = rows(j).Split(","c)
            Assert.Equal(imax, values.Length)
            For i As Integer = 0 To imax - 1
                ' Row j, column i must hold j*imax+i; for imax 3001, row 1 column 0 is 3001. All
                ' values stay below 2^24, so singles hold them exactly. Assert.Equal runs only on
                ' a mismatch, to report the text found.
                If Single.Parse(values(i)) <> j * imax + i Then Assert.Equal(CStr(j * imax + i), values(i))
            Next
        Next
    End Sub

    <Fact>
    Public Sub Convert_WritesOneCsvPerFile()
        Directory.CreateDirectory(folder)
        ' The two sizes check that each file is shaped by its kind: 3001 columns by 2521 rows for
        ' msm, and 3000 by 3000 for fld.
        Drop(WriteGrid("b_fld.bin", 3000 * 3000), WriteGrid("a_msm.bin", 3001 * 2521))
        form.Button2.PerformClick()
        form.Button3.PerformClick()
        AssertCsv(Path.Combine(folder, "a_msm.csv"), 3001, 2521)
        AssertCsv(Path.Combine(folder, "b_fld.csv"), 3000, 3000)
        Assert.Empty(form.ListBox1.Items)
        Assert.StartsWith("変換が終了しました。", form.Label3.Text)
    End Sub

    <Fact>
    Public Sub Convert_WithoutRefreshSinceTheLastDrop_ConvertsNothing()
        Directory.CreateDirectory(folder)
        ' Refreshing before the drop leaves the new item unrefreshed, so conversion is refused and
        ' no CSV is written.
        form.Button2.PerformClick()
        Drop(WriteGrid("a_msm.bin", 1))
        Assert.Equal("更新を押してください。", MessageOf(AddressOf form.Button3.PerformClick))
        Assert.False(IO.File.Exists(Path.Combine(folder, "a_msm.csv")))
    End Sub

    <Fact>
    Public Sub Convert_WithAnEmptyList_ShowsAMessage()
        form.Button2.PerformClick()
        Assert.Equal("バイナリファイルを選んでください。", MessageOf(AddressOf form.Button3.PerformClick))
    End Sub

    <Fact>
    Public Sub Exit_EndsTheWindow()
        Dim ended As Boolean
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                timer.Stop()
                form.Button4.PerformClick()
                ended = Not form.Visible
                ' Closing the form when Button4 left it open ends Application.Run, so the test
                ' cannot hang.
                If Not ended Then form.Close()
            End Sub
        timer.Start()
        ' Application.Run supplies the message loop that the timer's Tick needs.
        Application.Run(form)
        timer.Dispose()
        Assert.True(ended)
    End Sub
End Class
