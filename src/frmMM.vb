''' <summary>
''' Lists, builds and splits MLK files. An MLK file holds a one-byte song count, then one nine-byte
''' entry per song (a mode byte, a four-byte data offset and a four-byte size, both written by
''' BitConverter), then the songs' MIDI bytes. Loading an MLK keeps the whole file in bytOLD and
''' turns each entry into a list row. Dropped .mid files add rows that carry only their path and
''' length. Saving an MLK lays the rows out again with fresh offsets in sub-item 7, and saving MIDI
''' copies each row that came from the loaded MLK out of bytOLD. The selected row's mode and the
''' radio buttons keep each other in step through sub-item 2.
''' </summary>
Public Class frmMM
#Region "初期設定"

    '複数選択を禁止（シングルセレクトのみ）にするにはリストボックスのプロパティの"MultiSelect"をFalseにすればよい。
    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        strパス = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)

    End Sub
#End Region
#Region "共通関数"

    '選択行取得 - bolCHK=Trueの場合は選択行が未設定の場合にメッセージ出力
    Private Function 選択行(bolCHK As Boolean) As Integer
        Dim i As Integer

        ' Scans every row and returns the index of the first selected one, or -1 when none is
        ' selected.
        For i = 0 To lstTTL.Items.Count - 1
            If (lstTTL.Items.Item(i).Selected) Then Return i
        Next
        If (bolCHK) Then MessageBox.Show("一覧が選択されていません。", "MID2MLK2", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Return -1
    End Function

#End Region
#Region "イベント　MLKテキスト関連"

    ''' <summary>
    ''' Rows whose sub-item 8 is "True" have no file of their own, so saving reads their bytes from
    ''' here, starting at the offset in sub-item 5.
    ''' </summary>
    Private bytOLD() As Byte    '読込したMLK全てを保持
    ''' <summary>
    ''' Holds the result of the last MLK read and is cleared by the clear button; MIDI saving
    ''' refuses to run while it is False.
    ''' </summary>
    Private bolOLD As Boolean   '読込したMLK有の場合はTrue

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '// MLKテキストボックス（ドロップイベント）
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub txtMLK_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles txtMLK.DragDrop
        Dim strTTL() As String = e.Data.GetData(DataFormats.FileDrop)
        ' An empty drop list ends here.
        If (strTTL.Length - 1 < 0) Then Exit Sub

        ' Only the first dropped path is used, and its extension is compared in lower case, so
        ' ".MLK" is accepted too.
        If (System.IO.Path.GetExtension(strTTL(0).ToLower) <> ".mlk") Then Exit Sub
        Me.txtMLK.Text = strTTL(0)
        MLK読み込み()
    End Sub

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '// MLKテキストボックス（エンターイベント）
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub txtMLK_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles txtMLK.DragEnter
        File_DragEnter(sender, e, True)
    End Sub

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '// MLKボタン・クリック
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub btnMLK_Click(sender As System.Object, e As System.EventArgs) Handles btnMLK.Click
        Dim strTTL As String = ""
        If (FILE_DLG(Me, strTTL, "MIDI LINKファイル(*.mlk)|*.mlk", True)) Then
            Me.txtMLK.Text = strTTL
            MLK読み込み()
        End If
    End Sub

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '// MLKテキストボックス（キーボードエンター）
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub txtMLK_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtMLK.KeyDown
        ' Pressing Enter reloads from whatever path has been typed into the box.
        If (e.KeyCode = Keys.Enter) Then
            MLK読み込み()
        End If
    End Sub
#End Region
#Region "イベント　リスト関連"

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '// リスト（ドロップイベント）
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub lstTTL_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lstTTL.DragDrop
        Dim strTTL() As String = e.Data.GetData(DataFormats.FileDrop)
        If (strTTL.Length - 1 < 0) Then Exit Sub

        'ドロップファイルの数だけループ（複数対応）
        For Each strFLE As String In strTTL
            ' The extension is lowered first, so ".MID" and ".mid" are treated alike.
            Dim strEXT As String = System.IO.Path.GetExtension(strFLE.ToLower)
            If (strEXT = ".mid") Then           'MIDIファイルの場合はリストに追加

                リスト追加(strFLE)

            ElseIf (strEXT = ".mlk") Then       'MLKファイルの場合はMLKテキストボックスに設定して読込作業へ

                ' An .mlk file replaces the whole list, so .mid rows added earlier in the same
                ' drop are cleared. The remaining files, the sort and the first-row selection are
                ' all skipped.
                Me.txtMLK.Text = strFLE
                MLK読み込み()
                Exit Sub

            End If
        Next

        ' Column 3 holds the file name, so rows are sorted by name in ascending order.
        If (Me.chkソート.Checked) Then リストソート(3, Windows.Forms.SortOrder.Ascending)
        ' After a drop the first row, if any, is selected, which shows its play mode in the radio buttons.
        If (Me.lstTTL.Items.Count = 0) Then Exit Sub
        Me.lstTTL.Items.Item(0).Selected = True

    End Sub

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '// リスト（エンター）
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub lstTTL_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lstTTL.DragEnter
        File_DragEnter(sender, e, True)
    End Sub

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '// リスト（選択行変更）
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub lstTTL_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstTTL.SelectedIndexChanged
        Dim i As Integer = 選択行(False)
        If (i = -1) Then Exit Sub

        With (Me.lstTTL.Items.Item(i))

            ' Val turns "00", "01" and "02" into 0, 1 and 2; any other text leaves the radio
            ' buttons as they are. Setting Checked raises the CheckedChanged handlers, which write
            ' through 選択行設定 to this same row.
            Select Case Val(.SubItems(2).Text)
                Case 0
                    Me.rdo通常.Checked = True
                Case 1
                    Me.rdoループ.Checked = True
                Case 2
                    Me.rdo排他.Checked = True
            End Select

        End With

    End Sub
#End Region
#Region "リスト操作"

    'strFLE＝追加したいファイルの名（フルパス）
    Private Sub リスト追加(strFLE As String)
        Dim intLOP As Integer = Me.lstTTL.Items.Count
        ' The song count is stored in a single byte when an MLK is saved, so the list stops
        ' growing at 255 rows.
        If (intLOP >= 255) Then Exit Sub
        Me.lblサイズ.Text = ""

        Dim lsiWRK As New ListViewItem

        ' A new item starts with one sub-item, so eight more are added to make sub-items 0 to 8
        ' available.
        For i As Integer = 1 To 8
            lsiWRK.SubItems.Add("")
        Next

        ' The whole file is read here only to learn its length; the MLK save reads it again from
        ' the path in sub-item 4.
        Dim bytDAT(0) As Byte
        バイナリ読込(strFLE, bytDAT)

        With lsiWRK
            .SubItems(1).Text = intLOP
            .SubItems(3).Text = System.IO.Path.GetFileName(strFLE)
            .SubItems(4).Text = strFLE
            If (chkループチェック.Checked) Then
                .SubItems(2).Text = "01"
            Else
                .SubItems(2).Text = "00"
            End If
            ' The offset is unused for file-based rows, because sub-item 8 is "False".
            .SubItems(5).Text = "0"
            .SubItems(6).Text = CStr(bytDAT.Length)
            .SubItems(8).Text = "False"
        End With

        Me.lstTTL.BeginUpdate()
        Me.lstTTL.Items.Insert(intLOP, lsiWRK)
        Me.lstTTL.EndUpdate()
        Me.lstTTL.Items(0).EnsureVisible()

    End Sub

    'intSEL＝ソートしたい列番号
    'srtSRT＝Ascending（昇順）、Descending（降順）
    Private Sub リストソート(intSEL As Integer, srtSRT As SortOrder)
        ' A list with exactly one row needs no sorting. An empty list passes this check, and the
        ' loops below then do nothing.
        If (intSEL = 0) Or (Me.lstTTL.Items.Count - 1 = 0) Then Exit Sub

        Dim wrk(Me.lstTTL.Items.Count - 1)() As String
        Dim mc As New ItemComparer(srtSRT)

        For i As Integer = 0 To Me.lstTTL.Items.Count - 1
            ' Only columns 1 to Columns.Count - 1 are carried, so the hidden data in sub-items 4
            ' to 8 moves with its row only if the list has that many columns. Slot 0 gets a copy
            ' of the chosen column's text as the key passed to ItemComparer.
            ReDim wrk(i)(Me.lstTTL.Columns.Count - 1)
            For ii As Integer = 1 To Me.lstTTL.Columns.Count - 1
                wrk(i)(ii) = Me.lstTTL.Items.Item(i).SubItems(ii).Text
            Next
            wrk(i)(0) = wrk(i)(intSEL)
        Next

        Array.Sort(wrk, mc)

        ' Sub-item 1 is renumbered to the row's new position instead of being copied, and every
        ' other carried column is written back in sorted order.
        For i As Integer = 0 To Me.lstTTL.Items.Count - 1
            Me.lstTTL.Items.Item(i).SubItems(1).Text = CStr(i)
            For ii As Integer = 2 To Me.lstTTL.Columns.Count - 1
                Me.lstTTL.Items.Item(i).SubItems(ii).Text = wrk(i)(ii)
            Next
        Next

    End Sub
#End Region
#Region "ボタン・MIDI保存"

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '// MIDI保存ボタン・クリック
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub btnMID保存_Click(sender As System.Object, e As System.EventArgs) Handles btnMID保存.Click
        Dim bytDES() As Byte, lngLNG As Integer
        Dim strDIR As String = ""

        ' Extraction needs the loaded MLK bytes, so it stops here when none are held.
        If (Not (bolOLD)) Then
            MessageBox.Show("MLKファイルを読み込んでいません。", "MID2MLK2", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'ディレクトリ指定・取得
        If (Not (DIR_DLG(Me, strDIR))) Then Exit Sub

        '入力元拡張子無しファイルパスを取得
        Dim strNAM As String = System.IO.Path.GetFileNameWithoutExtension(Me.txtMLK.Text)

        'リストの素数だけループ作業開始
        For lngLOP As Integer = 0 To Me.lstTTL.Items.Count - 1

            Dim lsiWRK As ListViewItem = Me.lstTTL.Items.Item(lngLOP)
            ' Rows added from .mid files are skipped; only songs held in bytOLD are written out.
            If (CBool(lsiWRK.SubItems(8).Text)) Then
                ' With the excess option on, the last song stored in the file (the offset in the
                ' header's last entry, wherever its row is sorted) takes every byte from its offset
                ' to the end of the file, not just its recorded size.
                If (Me.chk超過.Checked And BitConverter.ToUInt32(bytOLD, bytOLD(0) * 9 - 7) = Val(lsiWRK.SubItems(5).Text)) Then
                    ' For example, a 1000-byte file whose last song starts at offset 600 gives 400
                    ' bytes.
                    lngLNG = bytOLD.Length - Val(lsiWRK.SubItems(5).Text)
                    ReDim bytDES(lngLNG - 1)
                    Buffer.BlockCopy(bytOLD, Val(lsiWRK.SubItems(5).Text), bytDES, 0, lngLNG)
                Else
                    ' A recorded size of 0 makes this an empty array, and an empty file is
                    ' written.
                    ReDim bytDES(Val(lsiWRK.SubItems(6).Text) - 1)
                    Buffer.BlockCopy(bytOLD, Val(lsiWRK.SubItems(5).Text), bytDES, 0, Val(lsiWRK.SubItems(6).Text))
                End If

                '保存先_取得
                Dim strSAV As String = strDIR & "\" & strNAM & Format(lngLOP, "000") & ".MID"

                'ファイル保存
                バイナリ書込(strSAV, bytDES, 0)

            End If

        Next

        Beep()
    End Sub
#End Region
#Region "ボタン・MLK保存"

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '// MLK保存ボタン・クリック
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub btnMLK保存_Click(sender As System.Object, e As System.EventArgs) Handles btnMLK保存.Click

        'ファイル作成では変数の中身に数字を含めると異なる結果が出る危険があるので、一応変数確保
        Dim strPAT As String = ""
        Dim bytSAV(0) As Byte
        Dim bytDAT(0) As Byte
        Dim i As Integer, j As Integer, l As UInt32, m As Integer, mRTN() As Byte


        'MLK保存。ファイル名なし及び選択キャンセルでこの作業を中止
        If (Not (FILE_DLG(Me, strPAT, "MIDI LINKファイル(*.mlk)|*.mlk", False))) Then Exit Sub

        '先頭1バイトは設定総数、2バイト目からは9バイトづつMIDIデータの諸元を書き込んでいく
        i = 1
        j = 9
        l = i + (j * Me.lstTTL.Items.Count)

        'MLK書込用データのMIDIデータ先頭位置をリストに書き込む
        For m = 0 To Me.lstTTL.Items.Count - 1
            With Me.lstTTL.Items.Item(m)
                .SubItems(7).Text = l
                l += Val(.SubItems(6).Text)
            End With
        Next

        'テキスト上で設定したMIDIファイル数をバイナリデータとして先頭1バイトに書き込む
        ReDim bytSAV(l - 1)
        bytSAV(0) = Me.lstTTL.Items.Count

        'リスト件数のサイズでMLKデータを作成
        For m = 0 To lstTTL.Items.Count - 1

            Dim lsiWRK As ListViewItem = Me.lstTTL.Items.Item(m)
            ' Byte 0 of each entry is the mode, taken from the two-digit text in sub-item 2.
            bytSAV(i + (m * j) + 0) = Val(lsiWRK.SubItems(2).Text)

            ' Bytes 1 to 4 hold the new offset, written in BitConverter's machine byte order.
            mRTN = BitConverter.GetBytes(CUInt(lsiWRK.SubItems(7).Text))
            bytSAV(i + (m * j) + 1) = mRTN(0)
            bytSAV(i + (m * j) + 2) = mRTN(1)
            bytSAV(i + (m * j) + 3) = mRTN(2)
            bytSAV(i + (m * j) + 4) = mRTN(3)

            ' Bytes 5 to 8 hold the size, written the same way.
            mRTN = BitConverter.GetBytes(CUInt(lsiWRK.SubItems(6).Text))
            bytSAV(i + (m * j) + 5) = mRTN(0)
            bytSAV(i + (m * j) + 6) = mRTN(1)
            bytSAV(i + (m * j) + 7) = mRTN(2)
            bytSAV(i + (m * j) + 8) = mRTN(3)

        Next

        'ファイルリストの素数だけ繰り返す作業
        'OldフラグがTrue：旧ファイルから読み込んであるので、先頭位置とサイズは旧ファイルから取得
        'OldフラグがFalse：旧ファイルなしでドロップしてあるので、MIDファイル読込
        For m = 0 To Me.lstTTL.Items.Count - 1
            Dim lsiWRK As ListViewItem = Me.lstTTL.Items.Item(m)
            ' Songs from the loaded MLK move from their old offset (sub-item 5) to their new one
            ' (sub-item 7). Dropped files are read again, and their first sub-item 6 bytes are
            ' copied.
            If (CBool(lsiWRK.SubItems(8).Text)) Then
                Buffer.BlockCopy(bytOLD, Val(lsiWRK.SubItems(5).Text), bytSAV, Val(lsiWRK.SubItems(7).Text), Val(lsiWRK.SubItems(6).Text))
            Else
                バイナリ読込(lsiWRK.SubItems(4).Text, bytDAT)
                Buffer.BlockCopy(bytDAT, 0, bytSAV, Val(lsiWRK.SubItems(7).Text), Val(lsiWRK.SubItems(6).Text))
            End If
        Next

        'MLK保存実行
        バイナリ書込(strPAT, bytSAV, 0)
        Beep()
    End Sub

#End Region
#Region "ボタン・関連作業"

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '// ボタン・クリック
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub btnクリア_Click(sender As System.Object, e As System.EventArgs) Handles btnクリア.Click
        Me.txtMLK.Text = ""
        Me.lblサイズ.Text = ""
        リストクリア()

        ' Once this is False, MIDI saving refuses to run, even though bytOLD still holds the old
        ' bytes.
        bolOLD = False

    End Sub

    Private Sub リストクリア()
        Me.lstTTL.BeginUpdate()
        Me.lstTTL.Items.Clear()
        Me.lstTTL.EndUpdate()
    End Sub

    'MLKファイルを読み込んでリストに一覧表示
    '条件チェックは無し
    Private Sub MLK読み込み()
        Me.lblサイズ.Text = ""
        リストクリア()
        ' A fresh array is in place before the read, so a failed read does not leave the previous
        ' file's bytes in use.
        bytOLD = New Byte(0) {}
        bolOLD = バイナリ読込(Me.txtMLK.Text, bytOLD)

        If (Not (bolOLD)) Then Exit Sub

        Dim lngPOS As Integer

        ' The first byte gives the entry count; a count of 0 produces no rows.
        For i As Integer = 0 To bytOLD(0) - 1

            ' For example, entry 2 starts at byte 19, its offset is at 20 to 23 and its size at 24
            ' to 27.
            lngPOS = i * 9 + 1

            Dim lsiWRK As New ListViewItem

            For ii As Integer = 1 To 8
                lsiWRK.SubItems.Add("")
            Next

            With lsiWRK
                .SubItems(1).Text = i
                ' The mode byte is written as two digits (for example, 1 becomes "01"), which
                ' matches the text the radio buttons write.
                .SubItems(2).Text = Format(bytOLD(lngPOS), "00")
                .SubItems(5).Text = BitConverter.ToUInt32(bytOLD, lngPOS + 1)
                .SubItems(6).Text = BitConverter.ToUInt32(bytOLD, lngPOS + 1 + 4)
                ' File name and path stay empty, because these rows take their bytes from bytOLD.
                .SubItems(8).Text = "True"
            End With

            ' A file longer or shorter than the last song's offset plus size is flagged. For
            ' example, offset 600 plus size 300 in a 1000-byte file shows the label; chk超過 then
            ' lets MIDI saving take those extra bytes.
            If (i = bytOLD(0) - 1) AndAlso (bytOLD.Length <> Val(lsiWRK.SubItems(5).Text) + Val(lsiWRK.SubItems(6).Text)) Then
                Me.lblサイズ.Text = "サイズ超過あり"
            End If

            Me.lstTTL.BeginUpdate()
            Me.lstTTL.Items.Insert(i, lsiWRK)
            Me.lstTTL.EndUpdate()

        Next

        If (Me.lstTTL.Items.Count = 0) Then Exit Sub
        Me.lstTTL.Items.Item(0).EnsureVisible()

    End Sub

#End Region
#Region "ラジオボタン"

    'リストの選択された行の値をラジオボタンの操作にて変更
    Private Sub 選択行設定(strWRK As String)
        ' With no row selected, the radio change is not stored anywhere.
        Dim i As Integer = 選択行(False)
        If (i = -1) Then Exit Sub

        Me.lstTTL.Items.Item(i).SubItems(2).Text = strWRK
    End Sub

    Private Sub rdo通常_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdo通常.CheckedChanged
        選択行設定("00")
    End Sub

    Private Sub rdoループ_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoループ.CheckedChanged
        選択行設定("01")
    End Sub

    Private Sub rdo排他_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdo排他.CheckedChanged
        選択行設定("02")
    End Sub
#End Region
End Class
