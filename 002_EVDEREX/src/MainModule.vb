''' <summary>
''' Runs a command-line tool that reads a numeric mode and its arguments, validates them, logs the
''' start of the chosen operation and passes the remaining arguments to the matching httpExec
''' method. Main clears the return-code file, presets a failure code and message, and then calls
''' ParaCheck, StartLog and one httpExec method in that order. RtnCode and RtnMessge are module-wide
''' state shared by Main and ParaCheck. RtnLog writes them to the return-code file at the end, so
''' the file holds one code,"message" record for the run.
''' </summary>
Module MainModule

    ''' <summary>
    ''' This relative path is joined to the application directory, so the result file sits next to
    ''' the executable whatever the current working directory is.
    ''' </summary>
    Private Const RTNLOG_FILENAME As String = "./eGovOut/RTN_CODE.csv"
    ''' <summary>
    ''' Public, so code outside this module can read or set it. Main presets RTN_NG and ParaCheck
    ''' sets -101 on bad arguments.
    ''' </summary>
    Public RtnCode As Integer
    Public RtnMessge As String

    Sub Main(ByVal args() As String)

        Dim Mode As Integer
        Dim Para() As String

        ' These are the mode numbers accepted on the command line. ParaCheck limits the mode to 1
        ' through 23, so every value that reaches the Select Case below matches exactly one of
        ' these constants.
        Const N1_User As Integer = 1
        Const N2_Login As Integer = 2
        Const N3_Apply As Integer = 3
        Const N4_Sendlist As Integer = 4
        Const N5_Applylist As Integer = 5
        Const N6_Reference As Integer = 6
        Const N7_Withdrawal As Integer = 7
        Const N8_Amend As Integer = 8
        Const N9_reamend As Integer = 9
        Const N10_partamend As Integer = 10
        Const N11_amendapply As Integer = 11
        Const N12_Notice As Integer = 12
        Const N13_OfficialDocument As Integer = 13
        Const N14_OfficialDocumentCompleted As Integer = 14
        Const N15_Verify As Integer = 15
        Const N16_Comment As Integer = 16
        Const N17_CommentCompleted As Integer = 17
        Const N18_Bank As Integer = 18
        Const N19_Payment As Integer = 19
        Const N20_Payment2 As Integer = 20
        Const N21_SignatureAppend As Integer = 21
        Const N22_SignatureUpdate As Integer = 22
        Const N23_SignatureDelete As Integer = 23


        ' The old return-code file is deleted first, so a file left from an earlier run cannot be
        ' read as this run's result.
        Try

            'リターンコードファイルの初期化
            Call RtnLog()
            'リターンコード
            RtnCode = ComCnst.RTN_NG
            ' Failure is the default, so any path that does not reach the success branch below
            ' reports a failure code, including an exception.
            RtnMessge = "異常が発生しました。"

            Dim ret As Integer
            'パラメータチェック
            ret = ParaCheck(args, Mode, Para)
            ' When ParaCheck fails, nothing is dispatched and ret keeps its failure value. The
            ' success branch is then skipped, so ParaCheck's code and message are the ones
            ' written.
            If ret = ComCnst.RTN_OK Then
                ' Each case writes a start line through StartLog and then passes the arguments
                ' after the mode to httpExec. For example, mode 3 gives the key "03 一括申請". There
                ' is no Case Else because the range check already excludes other modes.
                Select Case Mode
                    Case N1_User
                        'アサーション
                        StartLog(Mode.ToString("00") + " 利用者ID登録", Para)
                        ret = httpExec.N1_User(Para)
                    Case N2_Login
                        'アサーション
                        StartLog(Mode.ToString("00") + " 利用者認証", Para)
                        ret = httpExec.N2_Login(Para)
                    Case N3_Apply
                        'アサーション
                        StartLog(Mode.ToString("00") + " 一括申請", Para)
                        ret = httpExec.N3_Apply(Para)
                    Case N4_Sendlist
                        'アサーション
                        StartLog(Mode.ToString("00") + " 送信案件一覧情報取得", Para)
                        ret = httpExec.N4_Sendlist(Para)
                    Case N5_Applylist
                        'アサーション
                        StartLog(Mode.ToString("00") + " 申請案件一覧情報取得", Para)
                        ret = httpExec.N5_Applylist(Para)
                    Case N6_Reference
                        'アサーション
                        StartLog(Mode.ToString("00") + " 状況照会", Para)
                        ret = httpExec.N6_Reference(Para)
                    Case N7_Withdrawal
                        'アサーション
                        StartLog(Mode.ToString("00") + " 取下げ", Para)
                        ret = httpExec.N7_withdrawal(Para)
                    Case N8_Amend
                        'アサーション
                        StartLog(Mode.ToString("00") + " 補正通知一覧取得", Para)
                        ret = httpExec.N8_Amend(Para)
                    Case N9_reamend
                        'アサーション
                        StartLog(Mode.ToString("00") + " 補正（再提出）", Para)
                        ret = httpExec.N9_reamend(Para)
                    Case N10_partamend
                        'アサーション
                        StartLog(Mode.ToString("00") + " 補正（部分）", Para)
                        ret = httpExec.N10_partamend(Para)
                    Case N11_amendapply
                        'アサーション
                        StartLog(Mode.ToString("00") + " 補正（申請）", Para)
                        ret = httpExec.N11_amendapply(Para)
                    Case N12_Notice
                        'アサーション
                        StartLog(Mode.ToString("00") + " 公文書・コメント一覧取得", Para)
                        ret = httpExec.N12_Notice(Para)
                    Case N13_OfficialDocument
                        'アサーション
                        StartLog(Mode.ToString("00") + " 公文書取得", Para)
                        ret = httpExec.N13_OfficialDocument(Para)
                    Case N14_OfficialDocumentCompleted
                        'アサーション
                        StartLog(Mode.ToString("00") + " 公文書取得完了", Para)
                        ret = httpExec.N14_OfficialDocumentCompleted(Para)
                    Case N15_Verify
                        'アサーション
                        StartLog(Mode.ToString("00") + " 公文書署名検証", Para)
                        ret = httpExec.N15_Verify(Para)
                    Case N16_Comment
                        'アサーション
                        StartLog(Mode.ToString("00") + " コメント通知取得", Para)
                        ret = httpExec.N16_Comment(Para)
                    Case N17_CommentCompleted
                        'アサーション
                        StartLog(Mode.ToString("00") + " コメント通知取得完了", Para)
                        ret = httpExec.N17_CommentCompleted(Para)
                    Case N18_Bank
                        'アサーション
                        StartLog(Mode.ToString("00") + " 電子納付対応金融機関一覧取得", Para)
                        ret = httpExec.N18_Bank(Para)
                    Case N19_Payment
                        'アサーション
                        StartLog(Mode.ToString("00") + " 納付情報一覧取得", Para)
                        ret = httpExec.N19_Payment(Para)
                    Case N20_Payment2
                        'アサーション
                        StartLog(Mode.ToString("00") + " 電子納付金融機関サイト表示", Para)
                        ret = httpExec.N20_Payment2(Para)
                    Case N21_SignatureAppend
                        'アサーション
                        StartLog(Mode.ToString("00") + " 証明書識別情報追加", Para)
                        ret = httpExec.N21_SignatureAppend(Para)
                    Case N22_SignatureUpdate
                        'アサーション
                        StartLog(Mode.ToString("00") + " 証明書識別情報更新", Para)
                        ret = httpExec.N22_SignatureUpdate(Para)
                    Case N23_SignatureDelete
                        'アサーション
                        StartLog(Mode.ToString("00") + " 証明書識別情報削除", Para)
                        ret = httpExec.N23_SignatureDelete(Para)

                End Select
            End If

            ' Only an RTN_OK result from the dispatched method turns the preset failure into
            ' success. Any other value leaves RtnCode and RtnMessge as they were set before or
            ' during the call.
            If ret = ComCnst.RTN_OK Then
                RtnCode = ComCnst.RTN_OK
                RtnMessge = "正常終了"
            End If

        Catch ex As Exception
            ' RtnCode is not changed here, so an exception is reported with the last code set,
            ' normally RTN_NG, together with the exception's message.
            RtnMessge = ex.Message
        End Try

        ' This call sits outside the Try, so the result record is written on success, on failure
        ' and after a caught exception.
        Call RtnLog(RtnCode, RtnMessge)

    End Sub

    ''' <summary>
    ''' パラメータチェック
    ''' </summary>
    ''' <param name="args">パラメータ</param>
    ''' <param name="Mode">起動モード</param>
    ''' <param name="Para">パラメータ配列</param>
    ''' <returns>0:正常 0以外:異常終了</returns>
    Private Function ParaCheck(ByVal args() As String, ByRef Mode As Integer, ByRef Para() As String) As Integer

        Try

            ' The result starts as success. Each check below overwrites it with RTN_NG and sets
            ' RtnCode to -101 and a message before leaving.
            ParaCheck = ComCnst.RTN_OK

            ' The mode plus at least two further arguments are required. For example, "3 a b"
            ' passes but "3 a" fails.
            If args.Length < 3 Then
                RtnCode = -101
                RtnMessge = "パラメータエラー"
                ParaCheck = ComCnst.RTN_NG
                Exit Function
            End If

            If Not (IsNumeric(args(0))) Then
                RtnCode = -101
                RtnMessge = "起動モードは１以上２３以下です。"
                ParaCheck = ComCnst.RTN_NG
                Exit Function
            End If

            'モードチェック
            Mode = args(0)
            ' The assignment Mode = args(0) converts the string implicitly, so a fractional value
            ' is rounded first; for example, "0.6" becomes 1 and passes. A value too large for
            ' Integer throws, and the Catch reports it as RTN_ERR.
            If Mode < 1 Or 23 < Mode Then
                RtnCode = -101
                RtnMessge = "起動モードは１以上２３以下です。"
                ParaCheck = ComCnst.RTN_NG
                Exit Function
            End If

            ' ReDim takes the upper bound, so Para gets args.Length - 1 elements. For example,
            ' args {"3","a","b"} gives Para {"a","b"}. Because of the length check, Para always
            ' has at least two entries.
            ReDim Para(args.Length - 2)
            Dim i As Integer
            For i = 1 To args.Length - 1
                Para(i - 1) = args(i)
            Next

        Catch ex As Exception
            ' Unlike the checks above, this path leaves RtnCode untouched. Main therefore still
            ' holds its preset RTN_NG, while RtnMessge carries the exception text.
            ParaCheck = ComCnst.RTN_ERR
            RtnMessge = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' リターンコードファイル初期化
    ''' </summary>
    Private Sub RtnLog()
        ' CreateDirectory does nothing when the folder exists, and File.Delete does not throw for
        ' a missing file, so a first run with no earlier file still succeeds.
        System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath + "\" + ComCnst.OUT_BASE)
        System.IO.File.Delete(My.Application.Info.DirectoryPath + "\" + RTNLOG_FILENAME)
    End Sub

    ''' <summary>
    ''' リターンコードファイル書き込み
    ''' </summary>
    Private Sub RtnLog(ByVal RtnCd As Integer, ByVal RtnMsg As String)
        ' The record is the code, a comma and the message in double quotes, with no line ending;
        ' for example, -101,"パラメータエラー".
        Dim Strl As String = RtnCd.ToString() + ",""" + RtnMsg + """"

        ' The record is appended in Shift_JIS. Because the initializer deleted the file at
        ' startup, a run leaves just this one record.
        System.IO.File.AppendAllText(
                  My.Application.Info.DirectoryPath + "\" + RTNLOG_FILENAME, Strl, System.Text.Encoding.GetEncoding("shift_jis"))


    End Sub

    ''' <summary>
    ''' ログスタート記録
    ''' </summary>
    Private Sub StartLog(ByVal key As String, ByVal Para() As String)

        Dim hb = New TalroTia.HttpBase

        ' Any failure while building or writing the start line is swallowed, so a logging problem
        ' does not stop the operation that Main dispatches next.
        Try

            Dim wstr As String
            wstr = key + " START !!  "
            Dim i As Integer
            ' Each argument is wrapped in 【】. For example, key "03 一括申請" with {"a","b"} gives "03
            ' 一括申請 START !!  【a】【b】".
            For i = 0 To Para.Length - 1
                wstr += "【" + Para(i) + "】"
            Next
            ' LogDelete is called before LogOut, so the banner line is written after LogDelete has
            ' run, for every mode.
            Call hb.LogDelete()
            Call hb.LogOut("■■■■■ " + wstr + " ■■■■■")

        Catch ex As Exception

        End Try

    End Sub

End Module
