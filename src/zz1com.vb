''' <summary>
''' Holds small shared helpers: the program folder path, emptying a folder, splitting a colour into
''' channels, and taking a 1-based substring. The only state is b0Dmy, which receives return values
''' that callers discard.
''' </summary>
Module zz1com
    '********************************************************************************
    '　zz1:共通処理
    '********************************************************************************

    Public b0Dmy As Boolean '読み捨てる戻り値

    Public Function q_AppPth(bSep As Boolean) As String
        ' プログラムのフォルダ（bSep=True で区切り文字付き）
        '-------------------------------------------------------------------+
        q_AppPth = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
        If bSep = True Then q_AppPth &= IO.Path.DirectorySeparatorChar
    End Function

    Public Sub a_DelTmp(qFld As String)
        ' 一時フォルダを空にする（無ければ何もしない）
        '-------------------------------------------------------------------+
        If IO.Directory.Exists(qFld) = False Then Exit Sub
        ' Files are deleted first, then each subfolder with all its contents; the folder itself is
        ' kept.
        For Each qRet As String In IO.Directory.GetFiles(qFld) : IO.File.Delete(qRet) : Next
        For Each qRet As String In IO.Directory.GetDirectories(qFld) : IO.Directory.Delete(qRet, True) : Next
    End Sub

    Public Sub a_DivRGB(oClr As Color, ByRef nR As Integer, ByRef nG As Integer, ByRef nB As Integer)
        ' 色を赤・緑・青に分ける
        '-------------------------------------------------------------------+
        nR = oClr.R : nG = oClr.G : nB = oClr.B
    End Sub

    Public Function q_Mid(q As String, nSta As Integer, nLen As Integer) As String
        ' 文字列の一部（1 から数える）
        '-------------------------------------------------------------------+
        q_Mid = Mid(q, nSta, nLen)
    End Function

End Module
