''' <summary>
''' Wraps file checks, reads and writes so that each returns True on success, or False with the
''' error number and text in the ByRef arguments instead of throwing. It also converts data text to
''' and from the stored file form. Encoding prefixes z1AppId, encodes as UTF-8, mixes the bytes with
''' nZz3_Key and encodes as Base64. Decoding reverses each step and checks that the prefix is
''' present.
''' </summary>
Module zz3fio
    '********************************************************************************
    '　zz3:ファイル入出力
    '********************************************************************************

    Public Function b_Dir1(qPth As String, ByRef bFnd As Boolean, ByRef nRetErr As Integer, ByRef qRetErr As String) As Boolean
        ' ファイルの有無
        '-------------------------------------------------------------------+
        Try : bFnd = IO.File.Exists(qPth) : Return True
        Catch : Return bZz3_Err(nRetErr, qRetErr) : End Try
    End Function

    Public Function b_FilDioI(qPth As String, ByRef qTxt As String, ByRef nRetErr As Integer, ByRef qRetErr As String) As Boolean
        ' ファイルを読み込む
        '-------------------------------------------------------------------+
        Try : qTxt = IO.File.ReadAllText(qPth) : Return True
        Catch : Return bZz3_Err(nRetErr, qRetErr) : End Try
    End Function

    Public Function b_FilDioO(qPth As String, qTxt As String, ByRef nRetErr As Integer, ByRef qRetErr As String) As Boolean
        ' ファイルを書き込む（フォルダが無ければ作る）
        '-------------------------------------------------------------------+
        Try : IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(qPth)) : IO.File.WriteAllText(qPth, qTxt) : Return True
        Catch : Return bZz3_Err(nRetErr, qRetErr) : End Try
    End Function

    Private Function bZz3_Err(ByRef nRetErr As Integer, ByRef qRetErr As String) As Boolean
        ' エラーの番号と内容を返す
        '-------------------------------------------------------------------+
        nRetErr = Err.Number : qRetErr = Err.Description : Return False
    End Function

    Public Function q_PwdEnc(nMod As Integer, qTxt As String, ByRef bChkPwd As Boolean) As String
        ' データファイルの形にする（UTF-8 にキーを混ぜて Base64）
        '-------------------------------------------------------------------+
        bChkPwd = False
        q_PwdEnc = Convert.ToBase64String(nZz3_Key(Text.Encoding.UTF8.GetBytes(z1AppId & qTxt)))
    End Function

    Public Function q_PwdDec(nMod As Integer, qTxt As String, ByRef bChkPwd As Boolean) As String
        ' データファイルの形から戻す（その形でなければ bChkPwd=True）
        '-------------------------------------------------------------------+
        q_PwdDec = "" : bChkPwd = True
        Dim nByt() As Byte
        ' Text that is not valid Base64 leaves the result empty and bChkPwd True.
        Try : nByt = nZz3_Key(Convert.FromBase64String(qTxt)) : Catch : Exit Function : End Try
        Dim qRet As String = Text.Encoding.UTF8.GetString(nByt)
        ' A missing prefix means the text is not in this form, so the result stays empty and
        ' bChkPwd stays True.
        If qRet.StartsWith(z1AppId) = False Then Exit Function
        q_PwdDec = qRet.Substring(z1AppId.Length) : bChkPwd = False
    End Function

    Private Function nZz3_Key(nByt() As Byte) As Byte()
        ' キーを混ぜる（二度混ぜると元に戻る）
        '-------------------------------------------------------------------+
        For i As Integer = 0 To nByt.Length - 1 : nByt(i) = nByt(i) Xor CByte((i * 7 + 91) Mod 256) : Next
        Return nByt
    End Function

End Module
