'リストソート用 - 行(String())の0番目を文字列で比較する
Public Class ItemComparer
    Implements System.Collections.IComparer

    Private srtSRT As SortOrder

    'srtSRT＝Ascending（昇順）、Descending（降順）
    Public Sub New(srtSRT As SortOrder)
        Me.srtSRT = srtSRT
    End Sub

    Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' Index 0 of each row is read late-bound and compared as strings with String.Compare's
        ' culture-sensitive ordering.
        Dim intRTN As Integer = String.Compare(x(0), y(0))
        ' Only Descending negates the result; Ascending and None both sort ascending.
        If (srtSRT = SortOrder.Descending) Then Return -intRTN
        Return intRTN
    End Function
End Class
