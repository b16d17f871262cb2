' Starts the application only when the command line carries its id. It seeds the two shared values
' with built-in defaults, then lets the stored files overwrite them and shows the main dialog
' modally. The program ends when the dialog closes.
Option Explicit On

Module StartupModule
    '********************************************************************************
    '　smb2nct：メインモジュール
    '********************************************************************************

    ' パラメタ
    Public Const z1AppId As String = "smb2"
    Public Const z1AppNme As String = "『数値見張り番２』"
    Public Const z1AppVer As String = "2.0.0.00.a"
    Public Const LclExtension As String = ".lcl"
    Public Const DataFolderName As String = "dat\"
    Public Const z1FilStr As String = "smb2xs.lcl"
    Public Const z1FilNum As String = "smb2xn.lcl"

    ' 変数
    Public q1ClpStr As String '立ち上げたときのクリップボードストリング
    Public q1ClpNum As String '立ち上げたときのクリップボード数値

    Public Sub Main()
        '----------------------------------------
        ' 初期処理
        '----------------------------------------

        Dim bIni As Boolean = False
        ' Each argument is compared exactly with "smb2", including the executable path that
        ' GetCommandLineArgs returns first.
        For Each qRet As String In System.Environment.GetCommandLineArgs
            If qRet = z1AppId Then bIni = True
        Next
        ' Without a matching argument, every setup step is skipped, and the program goes straight
        ' to Application.Exit.
        If bIni = False Then GoTo EndSub

        Application.EnableVisualStyles()

        ' 共通の初期処理をする
        '-----------------------------------------------------------------------+
        a_DelTmp("C:\ProgramWaTmp\")
        ' The working directory is set to the application path, so relative paths resolve there.
        System.Environment.CurrentDirectory = q_AppPth(True)

        ' クリップボードを記録する
        q1ClpStr = qZza_ClpStr()
        ' The defaults are set before loading, so a missing data file leaves them in place.
        q1ClpNum = qZza_ClpNum()

        ' ファイルを読み込む
        b0Dmy = DataStorage.LoadData("str")
        b0Dmy = DataStorage.LoadData("num")

        ' 画面を開く
        Dim oNct1 As New MainDialog
        oNct1.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' ShowDialog blocks until the dialog closes, and only then is it disposed and the program
        ' ended.
        oNct1.ShowDialog()
        oNct1.Dispose()
EndSub:
        Application.Exit()
        End

    End Sub

    Public Function qZza_ClpNum() As String
        ' The default is six CRLF-separated lines.
        Return "123" & vbCrLf & "1" & vbCrLf & "1" & vbCrLf & "987" & vbCrLf & "-1" & vbCrLf & "1"
    End Function

    Public Function qZza_ClpStr() As String
        Dim nRGB(4) As Integer
        ' Adding 1000 and taking three characters from position 2 pads each component to three
        ' digits: 0 becomes "1000" and then "000", so Black gives "000000000" and WhiteSmoke
        ' (245,245,245) gives "245245245".
        Dim qBck As String : a_DivRGB(Color.Black, nRGB(1), nRGB(2), nRGB(3)) : qBck = q_Mid((nRGB(1) + 1000).ToString, 2, 3) & q_Mid((nRGB(2) + 1000).ToString, 2, 3) & q_Mid((nRGB(3) + 1000).ToString, 2, 3)
        Dim qWht As String : a_DivRGB(Color.WhiteSmoke, nRGB(1), nRGB(2), nRGB(3)) : qWht = q_Mid((nRGB(1) + 1000).ToString, 2, 3) & q_Mid((nRGB(2) + 1000).ToString, 2, 3) & q_Mid((nRGB(3) + 1000).ToString, 2, 3)

        qZza_ClpStr = vbTab & qBck & vbCrLf & vbTab & qWht & vbCrLf & "ＭＳ ゴシック" & vbCrLf & "32" & vbCrLf & "False" & vbCrLf & "False" & vbCrLf & "False"
    End Function

End Module
