''' <summary>
''' Exercises the program through its shared globals and data files, so the tests are kept in one
''' class. They cover starting the executable, the save and load round trip of the numbers and
''' settings, and loading with no data folder. They also cover error and foreign-text reporting,
''' emptying a temp folder, and the dialog's display and its save on close.
''' </summary>
Public Class AppTests
    '********************************************************************************
    '　テスト（一つのクラスに置いて順に走らせる：データファイルと変数を共有するため）
    '********************************************************************************

    <Fact> Public Sub StartWithoutAppIdEndsAtOnce()
        ' Runs the executable from the test base folder in a separate process and waits up to 30
        ' seconds. A hung process is killed so the test fails instead of blocking.
        Dim oPrc As Process = Process.Start("mono", """" & q_AppPth(True) & "NumberWatchApp.exe""")
        Dim bEnd As Boolean = oPrc.WaitForExit(30000) : If bEnd = False Then oPrc.Kill()
        Assert.True(bEnd) : Assert.Equal(0, oPrc.ExitCode)
    End Sub

    <Fact> Public Sub SaveThenLoadBringsTextBackAndHidesIt()
        ' Full-width digits and Japanese font text are used so the file checks below can show that
        ' neither is stored in plain text.
        q1ClpNum = "１２３" & vbCrLf & "-4" : q1ClpStr = vbTab & "000000000" & vbCrLf & "ＭＳ ゴシック"
        Assert.True(DataStorage.SaveData("num")) : Assert.True(DataStorage.SaveData("str"))
        Assert.DoesNotContain("１２３", IO.File.ReadAllText(q_AppPth(True) & DataFolderName & z1FilNum))
        Assert.DoesNotContain("ゴシック", IO.File.ReadAllText(q_AppPth(True) & DataFolderName & z1FilStr))

        ' The globals are cleared so the asserts prove the values came back from the files.
        q1ClpNum = "" : q1ClpStr = ""
        Assert.True(DataStorage.LoadData("num")) : Assert.True(DataStorage.LoadData("str"))
        Assert.Equal("１２３" & vbCrLf & "-4", q1ClpNum)
        Assert.Equal(vbTab & "000000000" & vbCrLf & "ＭＳ ゴシック", q1ClpStr)
    End Sub

    <Fact> Public Sub LoadWithoutFileKeepsDefaults()
        ' Removes the dat folder so that LoadData finds no file, must still succeed, and leaves
        ' q1ClpNum at its default.
        If IO.Directory.Exists(q_AppPth(True) & "dat") Then IO.Directory.Delete(q_AppPth(True) & "dat", True)
        q1ClpNum = qZza_ClpNum()
        Assert.True(DataStorage.LoadData("num"))
        Assert.Equal(qZza_ClpNum(), q1ClpNum)
    End Sub

    <Fact> Public Sub FileErrorsAndForeignTextAreReported()
        Dim bChk As Boolean, nErr As Integer, qErr As String = "", q As String = ""
        ' "123" is not valid Base64. The second call passes valid Base64 of text that was never
        ' mixed, which must fail the prefix check.
        q_PwdDec(2, "123", bChk) : Assert.True(bChk)
        q_PwdDec(2, Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("123")), bChk) : Assert.True(bChk)
        Assert.False(b_FilDioI(q_AppPth(True) & "nothing.lcl", q, nErr, qErr))
        Assert.NotEqual(0, nErr) : Assert.NotEqual("", qErr)
    End Sub

    <Fact> Public Sub DelTmpEmptiesFolderAndPassesOverMissingOne()
        Dim qFld As String = q_AppPth(True) & "tmp" & IO.Path.DirectorySeparatorChar
        ' A subfolder and a file check that both kinds are removed. Deleting the folder and
        ' calling again then checks that a missing folder is passed over without error.
        IO.Directory.CreateDirectory(qFld & "sub") : IO.File.WriteAllText(qFld & "a.txt", "a")
        a_DelTmp(qFld)
        Assert.Empty(IO.Directory.GetFileSystemEntries(qFld))
        IO.Directory.Delete(qFld) : a_DelTmp(qFld)
    End Sub

    <Fact> Public Sub MainDialogShowsSettingsAndSavesEditedNumbers()
        q1ClpStr = qZza_ClpStr() : q1ClpNum = qZza_ClpNum()
        Dim oDlg As New MainDialog
        ' A wait cursor is set before Show, and DoEvents lets the Shown handler run, so the assert
        ' proves the handler reset the cursor.
        oDlg.Cursor = Cursors.WaitCursor : oDlg.Show() : Application.DoEvents()
        Assert.Equal(Cursors.Default, oDlg.Cursor)
        Assert.Equal(qZza_ClpNum(), oDlg.oTxtNum.Text)
        Assert.Equal(Color.Black.ToArgb, oDlg.oTxtNum.BackColor.ToArgb)
        Assert.Equal(Color.WhiteSmoke.ToArgb, oDlg.oTxtNum.ForeColor.ToArgb)
        Assert.Equal(32.0F, oDlg.oTxtNum.Font.Size)

        ' Closing runs FormClosed, which saves the edited box text. Clearing q1ClpNum afterwards
        ' makes the load prove that the file holds the edited text.
        oDlg.oTxtNum.Text = "5" & vbCrLf & "6" : oDlg.Close() : q1ClpNum = ""
        Assert.True(DataStorage.LoadData("num"))
        Assert.Equal("5" & vbCrLf & "6", q1ClpNum)
    End Sub

End Class
