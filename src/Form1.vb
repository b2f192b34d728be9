' Converts grid files of 4-byte big-endian floats into CSV text through a drag-and-drop form.
' Dropped files go into ListBox1, and only names containing "bin" plus "msm" or "fld" are kept.
' Button2 builds a matching CSV path for each item in ListBox2. Button3 walks both lists by index,
' picks grid sizes from the name, fills the shared map with convert_csv and writes it with
' csv_sub. The check_renew flag forces Button2 to run after any change to ListBox1, and imax, jmax
' and map carry state from the read step to the write step.
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' Names containing "msm" use a 3001 by 2521 grid and names containing "fld" use 3000 by 3000,
    ''' where imax counts values along one row.
    ''' </summary>
    Dim imaxmsm As Integer = 3001
    Dim jmaxmsm As Integer = 2521
    Dim imaxfld As Integer = 3000
    Dim jmaxfld As Integer = 3000

    Dim imax As Integer
    Dim jmax As Integer
    ''' <summary>
    ''' -1 means ListBox2 may not match ListBox1, and 1 is set by Button2 after rebuilding the
    ''' paths; Button3 refuses to run while it is -1.
    ''' </summary>
    Dim check_renew As Integer
    Dim map(,) As Single
    Dim csvfile As String
    Dim binfile As String
    Dim binext As String = "bin"
    Dim csvext As String = "csv"
    Dim cmsm As String = "msm"
    Dim cfld As String = "fld"

    Private Sub ListBox1_DragDrop(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles ListBox1.DragDrop

        Dim index As Integer
        Dim dropfilenum As Integer
        ' 変数dataにドロップされたデータを格納
        Dim data As String() = CType(e.Data.GetData(
        DataFormats.FileDrop, False), String())

        ' A drop changes ListBox1, so the CSV path list must be rebuilt before conversion.
        check_renew = -1
        Label3.Text = "変換準備中"
        Label4.Text = "/"

        dropfilenum = data.Length

        ListBox1.BeginUpdate()
        For i As Integer = 1 To dropfilenum
            ' These are substring tests on the file name, so "bin" may appear anywhere in it; for
            ' example "msm_bin_01.dat" is accepted.
            If Path.GetFileName(data(i - 1)).IndexOf(binext) >= 0 Then
                If ((Path.GetFileName(data(i - 1)).IndexOf(cmsm) >= 0) OrElse (Path.GetFileName(data(i - 1)).IndexOf(cfld) >= 0)) Then
                    ' A path already in the list is not added a second time.
                    index = ListBox1.FindStringExact(data(i - 1))
                    If index = -1 Then
                        ' ファイル名をリストボックスに表示
                        ListBox1.Items.Add(data(i - 1))
                    End If
                End If
            End If
        Next

        ListBox1.EndUpdate()

    End Sub

    Private Sub ListBox1_DragEnter(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles ListBox1.DragEnter

        ' e.Dataに格納されているデータ形式を調べ、
        ' ドラッグされてきたのがファイルの時はEffectプロパティにCopyを設定する
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        check_renew = -1
        If ListBox1.SelectedIndex = -1 Then
            MessageBox.Show("削除する項目を選択してください。")
            Exit Sub
        End If
        ' Removing from the highest selected index down keeps the lower indices valid, because
        ' each removal shifts only the items after it.
        For i As Integer = ListBox1.SelectedIndices.Count - 1 To 0 Step -1
            ListBox1.Items.RemoveAt(ListBox1.SelectedIndices(i))
        Next
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim csvPath As String
        ' Sorting first makes ListBox2 follow the same order, since Button3 pairs the two lists by
        ' index.
        ListBox1.Sorted = True

        ListBox2.Items.Clear()
        Label4.Text = "0" + "/" + ListBox1.Items.Count.ToString
        For i As Integer = 0 To ListBox1.Items.Count - 1
            ' Only the file name's "bin" is replaced, so the CSV goes beside its source.
            csvPath = Path.Combine(Path.GetDirectoryName(ListBox1.Items(i)), Path.GetFileName(ListBox1.Items(i)).Replace(binext, csvext))
            ListBox2.Items.Insert(i, csvPath)
        Next i
        check_renew = 1
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Application.Exit()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ListBox1.Sorted = True
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim time1 As DateTime = DateTime.Now
        Dim time2 As DateTime = DateTime.Now
        Dim elapsed As TimeSpan

        ProgressBar1.Minimum = 0
        ' The extra step means the bar only fills at the assignment after the loop.
        ProgressBar1.Maximum = ListBox1.Items.Count + 1
        ProgressBar1.Value = 0

        If check_renew = -1 Then
            MessageBox.Show("更新を押してください。")
            Exit Sub
        End If

        If ListBox1.Items.Count <= 0 Then
            MessageBox.Show("バイナリファイルを選んでください。")
            Exit Sub
        End If
        ListBox1.Enabled = False
        ListBox2.Enabled = False

        time1 = DateTime.Now

        For i As Integer = 0 To ListBox1.Items.Count - 1
            binfile = CType(ListBox1.Items(i), String)
            csvfile = CType(ListBox2.Items(i), String)

            ProgressBar1.Value = i + 1

            ' Sizes come from the CSV name, and "msm" is tested first, so a name containing both
            ' uses the msm grid. A name with neither ends the whole run, and the later files are
            ' not converted.
            If Path.GetFileName(csvfile).IndexOf(cmsm) >= 0 Then
                imax = imaxmsm
                jmax = jmaxmsm
            ElseIf Path.GetFileName(csvfile).IndexOf(cfld) >= 0 Then
                imax = imaxfld
                jmax = jmaxfld
            Else : Exit Sub
            End If

            Label3.Text = binfile
            Label3.Update()
            Label4.Text = (i + 1).ToString + "/" + ListBox1.Items.Count.ToString
            Label4.Update()
            convert_csv(binfile)
            csv_sub(csvfile)
        Next

        time2 = DateTime.Now
        elapsed = time2 - time1
        ListBox1.Enabled = True
        ListBox2.Enabled = True
        ProgressBar1.Value = ProgressBar1.Maximum
        ' Adding the elapsed span to an empty DateTime lets it be formatted as hours, minutes and
        ' seconds.
        Label3.Text = "変換が終了しました。所要時間　" + New DateTime().Add(elapsed).ToString("HH:mm:ss")
        Label3.Update()

        ListBox1.Items.Clear()

    End Sub

    ''' <summary>
    ''' With a record length of 4, record n holds bytes 4(n-1) to 4n-1, and index imax*(j-1)+i
    ''' stores rows of imax values one after another. For msm, i=1 and j=2 give record 3002, at byte
    ''' offset 12004.
    ''' </summary>
    Private Sub convert_csv(ByVal binfile As String)

        ReDim map(imax - 1, jmax - 1)
        Dim bytes() As Byte
        Dim tmp As Single
        Dim rb As Byte()
        Dim fileNumber As Integer = FreeFile()

        FileOpen(fileNumber, binfile, OpenMode.Random, , , 4)
        For j As Integer = 1 To jmax
            For i As Integer = 1 To imax
                FileGet(fileNumber, tmp, imax * (j - 1) + i)
                ' FileGet reads the bytes in machine order, so on a little-endian machine they are
                ' reversed to read the file's big-endian value.
                If (BitConverter.IsLittleEndian) Then
                    rb = BitConverter.GetBytes(tmp)
                    bytes = ReverseBytes(rb)
                End If
                map(i - 1, j - 1) = BitConverter.ToSingle(bytes, 0)
            Next
        Next
        FileClose(fileNumber)

    End Sub

    Private Sub csv_sub(ByVal csvfile As String)

        Dim sw As StreamWriter = New StreamWriter(csvfile, False)
        Dim i As Integer
        Dim j As Integer

        ' Each output line holds one j row of imax comma-separated values with no trailing comma,
        ' giving jmax lines that each end in CRLF.
        For j = 0 To jmax - 1
            For i = 0 To imax - 1
                sw.Write(map(i, j))
                If imax - 1 > i Then
                    sw.Write(","c)
                End If
            Next
            sw.Write(vbCrLf)
        Next
        sw.Close()

    End Sub

    ''' <summary>
    ''' The array is swapped in place and returned, and only its first four bytes are touched.
    ''' </summary>
    Private Function ReverseBytes(ByVal inArray() As Byte) As Byte()
        Dim highOrderByte As Byte
        Dim lowOrderByte As Byte
        highOrderByte = inArray(0)
        inArray(0) = inArray(3)
        inArray(3) = highOrderByte

        lowOrderByte = inArray(1)
        inArray(1) = inArray(2)
        inArray(2) = lowOrderByte

        Return inArray
    End Function

End Class
