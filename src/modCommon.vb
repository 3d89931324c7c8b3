''' <summary>
''' Shared form helpers: a drag-enter filter that accepts file drops only when the caller allows
''' them, open, save and folder dialogs that hand back the chosen path through a ByRef argument with
''' a Boolean success result, and whole-file byte reading and positional writing. On a False result
''' the ByRef targets are left as they were, so callers keep their previous values.
''' </summary>
Module modCommon
#Region "共通変数"

    Public strパス As String    'プログラムのフォルダ

#End Region
#Region "共通関数"

    'ドラッグ開始 - ファイルのドロップでbolCHK=Trueの場合のみコピーを受け付ける
    Public Sub File_DragEnter(sender As Object, e As DragEventArgs, bolCHK As Boolean)
        If (e.Data.GetDataPresent(DataFormats.FileDrop) And bolCHK) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    'ファイルダイアログ - bolOPN=Trueで開く、Falseで保存。選択したフルパスをstrPATに設定
    Public Function FILE_DLG(frmOWN As Form, ByRef strPAT As String, strFLT As String, bolOPN As Boolean) As Boolean
        ' Typing the variable as FileDialog lets one Filter, ShowDialog and FileName path serve
        ' both dialogs.
        Dim dlgWRK As FileDialog
        If (bolOPN) Then
            dlgWRK = New OpenFileDialog
        Else
            dlgWRK = New SaveFileDialog
        End If

        Using dlgWRK
            dlgWRK.Filter = strFLT
            'キャンセル及びファイル名なしはFalse
            If (dlgWRK.ShowDialog(frmOWN) <> DialogResult.OK) Or (dlgWRK.FileName = "") Then Return False
            strPAT = dlgWRK.FileName
        End Using
        Return True
    End Function

    'フォルダダイアログ - 選択したフォルダをstrDIRに設定
    Public Function DIR_DLG(frmOWN As Form, ByRef strDIR As String) As Boolean
        Using dlgWRK As New FolderBrowserDialog
            If (dlgWRK.ShowDialog(frmOWN) <> DialogResult.OK) Then Return False
            strDIR = dlgWRK.SelectedPath
        End Using
        Return True
    End Function

    'ファイル全体をbytDATに読込。読めない場合はFalse（bytDATはそのまま）
    Public Function バイナリ読込(strFLE As String, ByRef bytDAT() As Byte) As Boolean
        Try
            bytDAT = System.IO.File.ReadAllBytes(strFLE)
        Catch
            Return False
        End Try
        Return True
    End Function

    'bytDATをファイルのlngPOS位置から書込。書込後のファイルはlngPOS以降がbytDATだけになる
    Public Sub バイナリ書込(strFLE As String, bytDAT() As Byte, lngPOS As Long)
        Using fsWRK As New System.IO.FileStream(strFLE, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
            ' Truncating first drops any old bytes beyond the new data; a 100-byte file written at
            ' lngPOS 10 with 5 bytes ends 15 bytes long.
            fsWRK.SetLength(lngPOS)
            fsWRK.Position = lngPOS
            fsWRK.Write(bytDAT, 0, bytDAT.Length)
        End Using
    End Sub

#End Region
End Module
