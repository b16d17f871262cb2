''' <summary>
''' Shows an error number and message in a critical Retry/Cancel box titled qTtl, and returns True
''' only when Retry is picked.
''' </summary>
Module zz5msb
    '********************************************************************************
    '　zz5:メッセージボックス
    '********************************************************************************

    Public Function b_ErrRetry(nRetErr As Integer, qTtl As String, qRetErr As String) As Boolean
        ' エラーを表示して再試行を問う（再試行=True／キャンセル=False）
        '-------------------------------------------------------------------+
        b_ErrRetry = MsgBox("エラー " & nRetErr & vbCrLf & qRetErr, MsgBoxStyle.RetryCancel Or MsgBoxStyle.Critical, qTtl) = MsgBoxResult.Retry
    End Function

End Module
