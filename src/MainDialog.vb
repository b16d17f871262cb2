''' <summary>
''' Shows one text box that fills the form, for editing the stored numbers, and styles it from the
''' settings text. The constructor reads the shared globals q1ClpStr and q1ClpNum, so both must be
''' loaded before the form is created. It turns the settings lines into colours and a font, then
''' puts the numbers into the box. On close, the box text goes back into q1ClpNum, and the settings
''' and the numbers are written through DataStorage.SaveData; both results are ignored.
''' </summary>
Class MainDialog
    Inherits Form
    '********************************************************************************
    '　smb2nct：メイン画面
    '********************************************************************************

    Friend oTxtNum As New TextBox '数値の欄

    Public Sub New()
        ' 画面を作る
        '-------------------------------------------------------------------+
        Text = z1AppNme & " " & z1AppVer : ClientSize = New Size(360, 400)
        oTxtNum.Multiline = True : oTxtNum.ScrollBars = ScrollBars.Vertical : oTxtNum.Dock = DockStyle.Fill

        ' 設定を当てる（1 背景色, 2 文字色, 3 書体, 4 大きさ, 5～7 太字・斜体・下線）
        Dim qStr() As String = Split(q1ClpStr, vbCrLf)
        oTxtNum.BackColor = oZzm_Clr(qStr(0)) : oTxtNum.ForeColor = oZzm_Clr(qStr(1))
        Dim nSty As FontStyle = FontStyle.Regular
        If CBool(qStr(4)) = True Then nSty = nSty Or FontStyle.Bold
        If CBool(qStr(5)) = True Then nSty = nSty Or FontStyle.Italic
        If CBool(qStr(6)) = True Then nSty = nSty Or FontStyle.Underline
        oTxtNum.Font = New Font(qStr(2), CSng(qStr(3)), nSty)

        oTxtNum.Text = q1ClpNum
        Controls.Add(oTxtNum)
    End Sub

    Private Function oZzm_Clr(q As String) As Color
        ' タブ＋RRRGGGBBB を色にする
        '-------------------------------------------------------------------+
        q = q.Trim(vbTab)
        ' Tabs are trimmed from both ends, then three 3-digit fields are read from positions 1, 4
        ' and 7; for example a tab followed by 000000000 gives 0,0,0, which is black. Each field
        ' must be 0 to 255, or FromArgb throws.
        Return Color.FromArgb(CInt(q_Mid(q, 1, 3)), CInt(q_Mid(q, 4, 3)), CInt(q_Mid(q, 7, 3)))
    End Function

    ''' <summary>
    ''' Runs once the form is first shown, so a wait cursor that a caller set before Show is cleared
    ''' here.
    ''' </summary>
    Private Sub MainDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' 開いたらカーソルを戻す
        '-------------------------------------------------------------------+
        Cursor = Cursors.Default
    End Sub

    Private Sub MainDialog_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' 閉じるときに数値を取り込んで保存する
        '-------------------------------------------------------------------+
        q1ClpNum = oTxtNum.Text
        b0Dmy = DataStorage.SaveData("str")
        b0Dmy = DataStorage.SaveData("num")
    End Sub

End Class
