<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'frmMM driven as a user's input reaches it: keys and drops raised on the controls, dialogs answered from a timer.
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance per test, so each test gets its own main form built as the
    ''' application's start builds it.
    ''' </summary>
    Private ReadOnly frm As frmMM = StartForm()
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(dir)
        frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
        Directory.Delete(dir, True)
    End Sub

#Region "helpers"

    'The main form as the start makes it: My.MyApplication's OnCreateMainForm.
    Private Shared Function StartForm() As frmMM
        Dim app As New Global.MID2MLK2.My.MyApplication
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' OnCreateMainForm is non-public, so reflection calls it and then reads the non-public
        ' MainForm it set.
        app.GetType().GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Return app.GetType().GetProperty("MainForm", flags).GetValue(app)
    End Function

    Private Shared Function Song(size As Integer, seed As Integer) As Byte()
        ' Bytes run seed, seed+1, and so on, wrapping at 256, so Song(3, 9) is {9, 10, 11} and a
        ' song's first byte tells its seed.
        Return Enumerable.Range(seed, size).Select(Function(b) CByte(b Mod 256)).ToArray()
    End Function

    'MLK bytes: count, then mode/offset/size per song, then the songs and any trailing bytes.
    Private Shared Function Mlk(modes As Integer(), songs As Byte()(), Optional trailing As Byte() = Nothing) As Byte()
        Dim bytes As New List(Of Byte) From {CByte(songs.Length)}
        ' Songs start after the 1-byte count and 9 header bytes each: with 20 songs the first
        ' begins at 181.
        Dim offset As UInteger = 1 + 9 * songs.Length
        For i = 0 To songs.Length - 1
            bytes.Add(CByte(modes(i)))
            bytes.AddRange(BitConverter.GetBytes(offset))
            bytes.AddRange(BitConverter.GetBytes(CUInt(songs(i).Length)))
            offset += songs(i).Length
        Next
        For Each s In songs
            bytes.AddRange(s)
        Next
        If trailing IsNot Nothing Then bytes.AddRange(trailing)
        Return bytes.ToArray()
    End Function

    Private Function WriteFile(name As String, bytes As Byte()) As String
        Dim file = Path.Combine(dir, name)
        IO.File.WriteAllBytes(file, bytes)
        Return file
    End Function

    Private Shared Sub Raise(ctl As Control, name As String, args As EventArgs)
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {args})
    End Sub

    Private Sub TypeAndEnter(file As String)
        frm.txtMLK.Text = file
        Raise(frm.txtMLK, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    Private Shared Function Drop(ctl As Control, ParamArray files As String()) As DragDropEffects
        Dim data As New DataObject(DataFormats.FileDrop, files)
        Dim args As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Raise(ctl, "OnDragEnter", args)
        If args.Effect = DragDropEffects.Copy Then Raise(ctl, "OnDragDrop", args)
        Return args.Effect
    End Function

    'Answers the next modal dialogs (file, folder or message box) in turn: act, then the accept button, clicked once the
    'tick is over so that a dialog it opens is answered too. Gives their captions.
    Private Shared Function Answer(ParamArray acts As Action(Of Form)()) As List(Of String)
        Dim captions As New List(Of String), answered As New List(Of Form)
        ' A Forms timer ticks on the UI thread even inside a modal dialog's loop, so it reaches
        ' dialogs opened by the test's next call.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 ' The last matching open form is the most recently shown modal
                                 ' one; forms already answered are skipped while they close.
                                 Dim dlg = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f))
                                 If dlg Is Nothing Then Exit Sub
                                 answered.Add(dlg)
                                 captions.Add(dlg.Text)
                                 ' The timer stops after as many dialogs as acts were given, or
                                 ' after one when none were; a Nothing act just accepts.
                                 If answered.Count >= Math.Max(acts.Length, 1) Then tmr.Stop()
                                 acts.ElementAtOrDefault(answered.Count - 1)?.Invoke(dlg)
                                 ' BeginInvoke defers the click until this tick returns, so a
                                 ' dialog the click opens is met by a later tick.
                                 dlg.BeginInvoke(New MethodInvoker(AddressOf dlg.AcceptButton.PerformClick))
                             End Sub
        tmr.Start()
        ' The list is filled later, during the test's next call; read it only after that call
        ' returns.
        Return captions
    End Function

    Private Shared Function FileName(file As String) As Action(Of Form)
        ' The file name goes into the dialog's editable combo box, the one with DropDown style.
        Return Sub(dlg) dlg.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
    End Function

    Private Shared Function Folder(path As String) As Action(Of Form)
        ' The dialog form's non-public owner field holds the FolderBrowserDialog whose
        ' SelectedPath is set.
        Return Sub(dlg) CType(dlg.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg), FolderBrowserDialog).SelectedPath = path
    End Function

    Private Function Column(col As Integer) As String()
        Return frm.lstTTL.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(col).Text).ToArray()
    End Function

#End Region
#Region "one test a job"

    <Fact>
    Public Sub TypedPathAndEnterLoadsEverySongInOrder()
        Dim songs = Enumerable.Range(0, 20).Select(Function(i) Song(i + 1, i)).ToArray()
        Dim modes = Enumerable.Range(0, 20).Select(Function(i) i Mod 3).ToArray()
        TypeAndEnter(WriteFile("big.mlk", Mlk(modes, songs)))

        Assert.Equal(Enumerable.Range(0, 20).Select(Function(i) CStr(i)), Column(1))
        Assert.Equal(modes.Select(Function(m) "0" & m), Column(2))
        ' Song i has size i+1, so its offset is 181 plus 1+2+...+i; song 3 starts at 181+6=187.
        Assert.Equal(Enumerable.Range(0, 20).Select(Function(i) CStr(181 + i * (i + 1) / 2)), Column(5))
        Assert.Equal(songs.Select(Function(s) CStr(s.Length)), Column(6))
        ' Every row came from the MLK, so column 8 reads True, and no trailing bytes leaves the
        ' label empty.
        Assert.All(Column(8), Sub(f) Assert.Equal("True", f))
        Assert.Equal("", frm.lblサイズ.Text)
    End Sub

    <Fact>
    Public Sub DroppedMidiFilesAreAppendedSortedByName()
        Dim b = WriteFile("b.mid", Song(10, 1)), a = WriteFile("a.mid", Song(20, 2))
        ' A file that is not .mid adds no row.
        Drop(frm.lstTTL, WriteFile("notes.txt", Song(1, 0)))
        Assert.Equal(0, frm.lstTTL.Items.Count)

        ' Dropped as b then a, the rows come out as a then b, numbered 0 and 1, with mode 01 and
        ' column 8 False.
        Assert.Equal(DragDropEffects.Copy, Drop(frm.lstTTL, b, a))

        Assert.Equal({"a.mid", "b.mid"}, Column(3))
        Assert.Equal({a, b}, Column(4))
        Assert.Equal({"20", "10"}, Column(6))
        Assert.Equal({"01", "01"}, Column(2))
        Assert.Equal({"0", "1"}, Column(1))
        Assert.Equal({"False", "False"}, Column(8))
        Assert.True(frm.lstTTL.Items(0).Selected)
    End Sub

    <Fact>
    Public Sub SelectingARowShowsItsModeAndARadioButtonChangesIt()
        TypeAndEnter(WriteFile("s.mlk", Mlk({0, 2}, {Song(3, 0), Song(4, 9)})))

        ' Row 1 has mode 2, which shows as rdo排他; checking rdoループ rewrites that row's mode to 01
        ' and leaves row 0 at 00.
        frm.lstTTL.Items(1).Selected = True
        Assert.True(frm.rdo排他.Checked)
        frm.rdoループ.Checked = True

        Assert.Equal({"00", "01"}, Column(2))
    End Sub

    <Fact>
    Public Sub MlkSaveWritesLoadedAndDroppedSongs()
        Dim one = Song(3, 0), two = Song(4, 9), three = Song(5, 50)
        TypeAndEnter(WriteFile("s.mlk", Mlk({0, 2}, {one, two}, {7, 7, 7})))
        Drop(frm.lstTTL, WriteFile("z.mid", three))
        Dim saved = Path.Combine(dir, "out.mlk")
        ' The target already holds 100 bytes, so an exact match below shows the save cut the file
        ' to its new length.
        IO.File.WriteAllBytes(saved, New Byte(99) {})

        ' Two dialogs: the save dialog gets the path, the second is accepted as is.
        Dim asked = Answer(FileName(saved), Nothing)
        frm.btnMLK保存.PerformClick()

        Assert.Equal({"Save As", "Save"}, asked)
        ' The three trailing bytes are not kept, and the dropped song is stored with mode 1.
        Assert.Equal(Mlk({0, 2, 1}, {one, two, three}), IO.File.ReadAllBytes(saved))
    End Sub

    <Fact>
    Public Sub MidiSaveWritesEachStoredSong()
        Dim one = Song(3, 0), two = Song(4, 9)
        TypeAndEnter(WriteFile("s.mlk", Mlk({0, 2}, {one, two}, {7, 7, 7})))
        Drop(frm.lstTTL, WriteFile("z.mid", Song(5, 50)))
        Dim outDir = Directory.CreateDirectory(Path.Combine(dir, "out")).FullName

        Answer(Folder(outDir))
        frm.btnMID保存.PerformClick()

        ' Only the two songs from the MLK are written, one file each; the dropped z.mid yields
        ' none.
        Assert.Equal({"s000.MID", "s001.MID"}, Directory.GetFiles(outDir).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        Assert.Equal(one, IO.File.ReadAllBytes(Path.Combine(outDir, "s000.MID")))
        Assert.Equal(two, IO.File.ReadAllBytes(Path.Combine(outDir, "s001.MID")))
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheFormAndMidiSaveThenRefuses()
        TypeAndEnter(WriteFile("s.mlk", Mlk({0}, {Song(3, 0)}, {7})))

        frm.btnクリア.PerformClick()

        Assert.Equal("", frm.txtMLK.Text)
        Assert.Equal("", frm.lblサイズ.Text)
        Assert.Equal(0, frm.lstTTL.Items.Count)
        Dim asked = Answer()
        frm.btnMID保存.PerformClick()
        ' With nothing loaded, the MID save shows only a message box and writes no file, leaving
        ' just s.mlk in the folder.
        Assert.Equal({"MID2MLK2"}, asked)
        Assert.Equal({"s.mlk"}, Directory.GetFileSystemEntries(dir).Select(AddressOf Path.GetFileName))
    End Sub

#End Region
#Region "rules the jobs rest on"

    <Fact>
    Public Sub TrailingBytesShowTheLabelAndGoToTheLastSongWithTheExcessOption()
        Dim songs = Enumerable.Range(0, 20).Select(Function(i) Song(i + 3, i)).ToArray()
        ' Modes are all 0 and song i's first byte is i, its size i+3; two trailing bytes follow
        ' the last song.
        TypeAndEnter(WriteFile("s.mlk", Mlk(New Integer(19) {}, songs, {7, 7})))
        Assert.Equal("サイズ超過あり", frm.lblサイズ.Text)
        'The drop sorts the list by name, which moves the stored songs.
        Drop(frm.lstTTL, WriteFile("z.mid", Song(5, 50)))
        Dim outDir = Directory.CreateDirectory(Path.Combine(dir, "out")).FullName

        frm.chk超過.Checked = True
        Answer(Folder(outDir))
        frm.btnMID保存.PerformClick()

        Dim files = Directory.GetFiles(outDir).Select(AddressOf IO.File.ReadAllBytes).ToArray()
        Assert.Equal(20, files.Length)
        ' Files are matched by first byte: song 19 must carry the two trailing bytes, every other
        ' song only its own bytes.
        Assert.All(files, Sub(f) Assert.Equal(If(f(0) = 19, songs(19).Concat({7, 7}), songs(f(0))), f))
    End Sub

    <Fact>
    Public Sub WithSortAndLoopOffDroppedFilesKeepTheirOrderAndNormalMode()
        frm.chkソート.Checked = False
        frm.chkループチェック.Checked = False

        Drop(frm.lstTTL, WriteFile("b.mid", Song(1, 0)), WriteFile("a.mid", Song(2, 0)))

        ' Without sorting the drop order b, a stays, and without the loop check the mode is 00.
        Assert.Equal({"b.mid", "a.mid"}, Column(3))
        Assert.Equal({"00", "00"}, Column(2))
    End Sub

    <Fact>
    Public Sub MlkIsLoadedByTheButtonAndByADropOnTheListOrTheTextBox()
        Dim mlkFile = WriteFile("s.mlk", Mlk({1}, {Song(3, 0)}))
        Dim asked = Answer(FileName(mlkFile))
        frm.btnMLK.PerformClick()
        ' The button opens the Open dialog, and the chosen MLK loads with its mode 1 shown as 01.
        Assert.Equal({"Open"}, asked)
        Assert.Equal({"01"}, Column(2))

        frm.btnクリア.PerformClick()
        Drop(frm.lstTTL, mlkFile)
        Assert.Equal(mlkFile, frm.txtMLK.Text)
        Assert.Equal({"3"}, Column(6))

        frm.btnクリア.PerformClick()
        Drop(frm.txtMLK, WriteFile("a.mid", Song(2, 0)))
        Assert.Equal("", frm.txtMLK.Text)
        Drop(frm.txtMLK, mlkFile)
        Assert.Equal({"3"}, Column(6))
    End Sub

    <Fact>
    Public Sub EnterOnAnEmptyPathLoadsNothing()
        TypeAndEnter(WriteFile("s.mlk", Mlk({1}, {Song(3, 0)})))

        TypeAndEnter("")

        ' Enter on an empty path leaves no rows, even those from the earlier load.
        Assert.Equal(0, frm.lstTTL.Items.Count)
    End Sub

#End Region
End Class
