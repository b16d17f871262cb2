''' <summary>
''' Keeps two multi-line text values, the shared q1ClpStr and q1ClpNum, in two files under the
''' application's data folder. Loading reads a file, decodes it with q_PwdDec and overwrites the
''' shared value. Saving encodes the current value with q_PwdEnc and writes it. LoadData and
''' SaveData dispatch on "str" or "num" and repeat the call while zz5msb.b_ErrRetry, given the error
''' number and message, asks for another attempt.
''' </summary>
Module DataStorage
    '********************************************************************************
    '　zzf:ファイル操作
    '********************************************************************************


    Public Function LoadData(qKnd As String) As Boolean
        ' ファイルを読み込む
        '-------------------------------------------------------------------+
        LoadData = False : Dim nRetErr As Integer = 0 : Dim qRetErr As String = ""

        ' The worker reports errors through nRetErr and qRetErr, and those values go to
        ' b_ErrRetry, so a failed read or write can be retried without leaving this function.
        Do
            ' Only "str" and "num" are handled; any other kind calls no worker, and the result
            ' stays False.
            Select Case qKnd
                Case "str" : LoadData = bZzf_LodStr(nRetErr, qRetErr)
                Case "num" : LoadData = bZzf_LodNum(nRetErr, qRetErr)
            End Select
        Loop Until LoadData = True _
            OrElse Not zz5msb.b_ErrRetry(nRetErr, "ファイルエラー", qRetErr)
    End Function

    Public Function SaveData(qKnd As String) As Boolean
        ' ファイルを書き込む
        '-------------------------------------------------------------------+
        SaveData = False : Dim nRetErr As Integer = 0 : Dim qRetErr As String = ""

        Do
            Select Case qKnd
                Case "str" : SaveData = bZzf_SveStr(nRetErr, qRetErr)
                Case "num" : SaveData = bZzf_SveNum(nRetErr, qRetErr)
            End Select
        Loop Until SaveData = True _
            OrElse Not zz5msb.b_ErrRetry(nRetErr, "ファイルエラー", qRetErr)
    End Function

    Private Function bZzf_LodNum(Optional ByRef nRetErr As Integer = 0, Optional ByRef qRetErr As String = "") As Boolean
        ' ファイルを読み込む[数値]
        '-------------------------------------------------------------------+
        bZzf_LodNum = False

        ' The path is the application path plus "dat\" plus the numeric file name, for example
        ' "dat\smb2xn.lcl" under the application folder.
        Dim qFilIn As String : qFilIn = q_AppPth(True) & DataFolderName & z1FilNum
        Dim bFilFnd As Boolean
        Dim qFilLin As String = ""
        Dim bChkPwd As Boolean

        ' The checks short-circuit in order. If the file is missing, nothing is read and the
        ' shared value keeps what Main put there.
        If b_Dir1(qFilIn, bFilFnd, nRetErr, qRetErr) = True _
            AndAlso bFilFnd = True _
            AndAlso b_FilDioI(qFilIn, qFilLin, nRetErr, qRetErr) = True Then
            qFilLin = q_PwdDec(2, qFilLin, bChkPwd)
            ' When q_PwdDec sets bChkPwd, the function exits returning False, and the shared value
            ' is left unchanged.
            If bChkPwd = True Then Exit Function

            ' This replaces the default that Main captured before calling LoadData.
            q1ClpNum = qFilLin
        End If

        ' Success depends only on nRetErr, so a missing file with no reported error still counts
        ' as success.
        If nRetErr = 0 Then bZzf_LodNum = True
    End Function

    Private Function bZzf_LodStr(Optional ByRef nRetErr As Integer = 0, Optional ByRef qRetErr As String = "") As Boolean
        ' ファイルを読み込む[文字列]
        '-------------------------------------------------------------------+
        bZzf_LodStr = False

        Dim qFilIn As String : qFilIn = q_AppPth(True) & DataFolderName & z1FilStr
        Dim bFilFnd As Boolean
        Dim qFilLin As String = ""
        Dim bChkPwd As Boolean

        If b_Dir1(qFilIn, bFilFnd, nRetErr, qRetErr) = True _
            AndAlso bFilFnd = True _
            AndAlso b_FilDioI(qFilIn, qFilLin, nRetErr, qRetErr) = True Then
            qFilLin = q_PwdDec(2, qFilLin, bChkPwd)
            ' Same decode check as the numeric loader: if bChkPwd is set, exit with False.
            If bChkPwd = True Then Exit Function

            q1ClpStr = qFilLin
        End If

        ' As with the numeric file, a missing file returns True while nRetErr stays 0.
        If nRetErr = 0 Then bZzf_LodStr = True
    End Function

    Private Function bZzf_SveNum(Optional ByRef nRetErr As Integer = 0, Optional ByRef qRetErr As String = "") As Boolean
        ' ファイルを書き込む[数値]
        '-------------------------------------------------------------------+
        bZzf_SveNum = False

        Dim bChkPwd As Boolean
        Dim qFilOut As String : qFilOut = q_AppPth(True) & DataFolderName & z1FilNum
        ' The value is encoded before writing. If bChkPwd is set, the function exits returning
        ' False and writes nothing.
        Dim qFilLin As String : qFilLin = q_PwdEnc(2, q1ClpNum, bChkPwd) : If bChkPwd = True Then Exit Function

        'ファイルへ書き込む
        b0Dmy = b_FilDioO(qFilOut, qFilLin, nRetErr, qRetErr)

        ' The Boolean from b_FilDioO is discarded, and only nRetErr decides the result.
        If nRetErr = 0 Then bZzf_SveNum = True
    End Function

    Private Function bZzf_SveStr(Optional ByRef nRetErr As Integer = 0, Optional ByRef qRetErr As String = "") As Boolean
        ' ファイルを書き込む[文字列]
        '-------------------------------------------------------------------+
        bZzf_SveStr = False

        Dim bChkPwd As Boolean
        Dim qFilOut As String : qFilOut = q_AppPth(True) & DataFolderName & z1FilStr
        ' This mirrors the numeric save but encodes q1ClpStr into the string file.
        Dim qFilLin As String : qFilLin = q_PwdEnc(2, q1ClpStr, bChkPwd) : If bChkPwd = True Then Exit Function

        'ファイルへ書き込む
        b0Dmy = b_FilDioO(qFilOut, qFilLin, nRetErr, qRetErr)

        If nRetErr = 0 Then bZzf_SveStr = True
    End Function

End Module
