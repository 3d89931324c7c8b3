Namespace My

    '起動 - frmMMをメインフォームとして開く
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MID2MLK2.frmMM
        End Sub

    End Class

End Namespace
