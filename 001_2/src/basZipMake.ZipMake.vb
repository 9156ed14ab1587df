' Runs the external signing tools for one application and stores its results in module-level
' state. ZipMake saves its arguments to module variables (the ini path, the zip name and
' DataFileSet), then runs initialisation, the input check and the batch step in that order, and
' finally copies one folder name back into the caller's data. The helper functions write a
' three-line Xlink.txt into the work folder, or launch Vc_sig.exe or sinsei.exe from the
' application directory and wait for them to exit. They then use MFlngReadStat to read siglog.txt
' from the work folder, where a first line of "ok" means success. Every helper starts by setting
' its result to -1 and jumps to ExitFunc on any failure; ExitFunc releases resources and logs the
' outcome based on the result, and the error handler logs the error and resumes there.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Module basZipMake

    '--- ステータスタイプ
    Private Enum EnumStatusType

        OK = 0
        NG = 1
        Info = 2        ' "情報"
        Step_Renamed = 3 ' "ステップ更新"
        Guide = 4       ' "ガイダンス表示"
    End Enum

    '-- 一括申請情報
    Private Structure T_IkkatuInfo

        ''' <summary>
        ''' Indexed by the plngIndex argument of MFlngCreateLinkFile, which writes the selected
        ''' element as the first line of Xlink.txt, so the array must have an element at that index.
        ''' </summary>
        Dim strSyoumeisyo() As String       ' 署名場所ファイル情報（本符号）
        Dim strSyoumeisyo_2() As String     ' 署名場所ファイル情報（副符号）
        Dim strSyoumeisyo_3() As String
        Dim strSyoumeisyo_4() As String
        Dim strSyoumeisyo_5() As String
        Dim lngCount As Integer             ' 作成番号格納変数
        ''' <summary>
        ''' ZipMake reads typItem(intArrayNum).strFolderName2 after MFlngIkkatu succeeds, so the
        ''' batch step must have filled the array up to that index.
        ''' </summary>
        Dim typItem() As T_IkkatuInfoItem   ' 一括申請情報(1ユーザー分)
    End Structure

    '-- 一括申請情報(1ユーザー分)
    Private Structure T_IkkatuInfoItem
        ' 申請書_xml_sig　関連
        Dim strFileName As String           ' 申請書ファイル名
        Dim strKouseiInfoFileName As String '　構成情報ファイル名
        'folder名
        Dim strFolderName As String         ' フォルダー名　

        ' 一時ファイル格納変数（本符号）
        Dim strTmpFileName1 As String
        ''' <summary>
        ''' The temporary names come in pairs, a file name and a configuration-info file name, for
        ''' slots 1 through 32; the _2 group below repeats the same layout.
        ''' </summary>
        Dim strTmpKouseiInfoFileName1 As String
        Dim strTmpFileName2 As String
        Dim strTmpKouseiInfoFileName2 As String
        Dim strTmpFileName3 As String
        Dim strTmpKouseiInfoFileName3 As String
        Dim strTmpFileName4 As String
        Dim strTmpKouseiInfoFileName4 As String
        Dim strTmpFileName5 As String
        Dim strTmpKouseiInfoFileName5 As String
        Dim strTmpFileName6 As String
        Dim strTmpKouseiInfoFileName6 As String
        Dim strTmpFileName7 As String
        Dim strTmpKouseiInfoFileName7 As String
        Dim strTmpFileName8 As String
        Dim strTmpKouseiInfoFileName8 As String
        Dim strTmpFileName9 As String
        Dim strTmpKouseiInfoFileName9 As String
        Dim strTmpFileName10 As String
        Dim strTmpKouseiInfoFileName10 As String
        Dim strTmpFileName11 As String
        Dim strTmpKouseiInfoFileName11 As String
        Dim strTmpFileName12 As String
        Dim strTmpKouseiInfoFileName12 As String
        Dim strTmpFileName13 As String
        Dim strTmpKouseiInfoFileName13 As String
        Dim strTmpFileName14 As String
        Dim strTmpKouseiInfoFileName14 As String
        Dim strTmpFileName15 As String
        Dim strTmpKouseiInfoFileName15 As String
        Dim strTmpFileName16 As String
        Dim strTmpKouseiInfoFileName16 As String
        Dim strTmpFileName17 As String
        Dim strTmpKouseiInfoFileName17 As String
        Dim strTmpFileName18 As String
        Dim strTmpKouseiInfoFileName18 As String
        Dim strTmpFileName19 As String
        Dim strTmpKouseiInfoFileName19 As String
        Dim strTmpFileName20 As String
        Dim strTmpKouseiInfoFileName20 As String
        Dim strTmpFileName21 As String
        Dim strTmpKouseiInfoFileName21 As String
        Dim strTmpFileName22 As String
        Dim strTmpKouseiInfoFileName22 As String
        Dim strTmpFileName23 As String
        Dim strTmpKouseiInfoFileName23 As String
        Dim strTmpFileName24 As String
        Dim strTmpKouseiInfoFileName24 As String
        Dim strTmpFileName25 As String
        Dim strTmpKouseiInfoFileName25 As String
        Dim strTmpFileName26 As String
        Dim strTmpKouseiInfoFileName26 As String
        Dim strTmpFileName27 As String
        Dim strTmpKouseiInfoFileName27 As String
        Dim strTmpFileName28 As String
        Dim strTmpKouseiInfoFileName28 As String
        Dim strTmpFileName29 As String
        Dim strTmpKouseiInfoFileName29 As String
        Dim strTmpFileName30 As String
        Dim strTmpKouseiInfoFileName30 As String
        Dim strTmpFileName31 As String
        Dim strTmpKouseiInfoFileName31 As String
        Dim strTmpFileName32 As String
        Dim strTmpKouseiInfoFileName32 As String
        ' 保存先一時ファイル名
        Dim strSaveKouseiInfoFileName As String   ' 構成情報ファイル名
        Dim strSaveTmpFileName As String          ' 一時ファイル名


        ''' <summary>
        ''' MFlngCreateLinkFile writes this name as the last line of Xlink.txt, and also requires a
        ''' file with this name to exist in the application directory.
        ''' </summary>
        Dim strFileName2 As String           ' 申請書ファイル名（副符号）2
        Dim strKouseiInfoFileName2 As String '　構成情報ファイル名（副符号）2
        ''' <summary>
        ''' ZipMake copies this value back into the caller's IkkatuInData.strFolderName, which is
        ''' how the caller learns where the result was created.
        ''' </summary>
        Dim strFolderName2 As String         ' フォルダー名（副符号）2

        ' 一時ファイル格納変数（副符号）
        Dim strTmpFileName1_2 As String
        Dim strTmpKouseiInfoFileName1_2 As String
        Dim strTmpFileName2_2 As String
        Dim strTmpKouseiInfoFileName2_2 As String
        Dim strTmpFileName3_2 As String
        Dim strTmpKouseiInfoFileName3_2 As String
        Dim strTmpFileName4_2 As String
        Dim strTmpKouseiInfoFileName4_2 As String
        Dim strTmpFileName5_2 As String
        Dim strTmpKouseiInfoFileName5_2 As String
        Dim strTmpFileName6_2 As String
        Dim strTmpKouseiInfoFileName6_2 As String
        Dim strTmpFileName7_2 As String
        Dim strTmpKouseiInfoFileName7_2 As String
        Dim strTmpFileName8_2 As String
        Dim strTmpKouseiInfoFileName8_2 As String
        Dim strTmpFileName9_2 As String
        Dim strTmpKouseiInfoFileName9_2 As String
        Dim strTmpFileName10_2 As String
        Dim strTmpKouseiInfoFileName10_2 As String
        Dim strTmpFileName11_2 As String
        Dim strTmpKouseiInfoFileName11_2 As String
        Dim strTmpFileName12_2 As String
        Dim strTmpKouseiInfoFileName12_2 As String
        Dim strTmpFileName13_2 As String
        Dim strTmpKouseiInfoFileName13_2 As String
        Dim strTmpFileName14_2 As String
        Dim strTmpKouseiInfoFileName14_2 As String
        Dim strTmpFileName15_2 As String
        Dim strTmpKouseiInfoFileName15_2 As String
        Dim strTmpFileName16_2 As String
        Dim strTmpKouseiInfoFileName16_2 As String
        Dim strTmpFileName17_2 As String
        Dim strTmpKouseiInfoFileName17_2 As String
        Dim strTmpFileName18_2 As String
        Dim strTmpKouseiInfoFileName18_2 As String
        Dim strTmpFileName19_2 As String
        Dim strTmpKouseiInfoFileName19_2 As String
        Dim strTmpFileName20_2 As String
        Dim strTmpKouseiInfoFileName20_2 As String
        Dim strTmpFileName21_2 As String
        Dim strTmpKouseiInfoFileName21_2 As String
        Dim strTmpFileName22_2 As String
        Dim strTmpKouseiInfoFileName22_2 As String
        Dim strTmpFileName23_2 As String
        Dim strTmpKouseiInfoFileName23_2 As String
        Dim strTmpFileName24_2 As String
        Dim strTmpKouseiInfoFileName24_2 As String
        Dim strTmpFileName25_2 As String
        Dim strTmpKouseiInfoFileName25_2 As String
        Dim strTmpFileName26_2 As String
        Dim strTmpKouseiInfoFileName26_2 As String
        Dim strTmpFileName27_2 As String
        Dim strTmpKouseiInfoFileName27_2 As String
        Dim strTmpFileName28_2 As String
        Dim strTmpKouseiInfoFileName28_2 As String
        Dim strTmpFileName29_2 As String
        Dim strTmpKouseiInfoFileName29_2 As String
        Dim strTmpFileName30_2 As String
        Dim strTmpKouseiInfoFileName30_2 As String
        Dim strTmpFileName31_2 As String
        Dim strTmpKouseiInfoFileName31_2 As String
        Dim strTmpFileName32_2 As String
        Dim strTmpKouseiInfoFileName32_2 As String

        ''' <summary>
        ''' Dynamic arrays that hold every temporary name at once, for the main and the _2 groups
        ''' respectively.
        ''' </summary>
        Dim strTmpFileName99() As String          ' 一時ファイル名格納変数用（全項目）
        Dim strTmpKouseiInfoFileName99() As String
        Dim strTmpFileName99_2() As String        ' 一時ファイル名格納変数用（全項目）（副符号）
        Dim strTmpKouseiInfoFileName99_2() As String
    End Structure


    '-- ワーク変数


    '********************************************************************************
    '概要  リンケージファイル作成処理
    '
    'パラメータ
    '　　　　ptypIkkatuInfo - 一括申請情報
    '　　　　plngIndex - 一括申請情報.typItemのインデックス
    '　　　　ptypItem - 一括申請情報
    '　　　　pstrWorkFolderName - 作業フォルダ
    '
    '戻り値  0 ： 成功
    '         0以外：失敗
    '
    '備考　  なし
    '********************************************************************************
    Private Function MFlngCreateLinkFile(ByRef ptypIkkatuInfo As T_IkkatuInfo, ByVal plngIndex As Integer, _
        ByRef ptypItem As T_IkkatuInfoItem, _
        ByVal pstrWorkFolderName As String) As Integer

        '--- 変数定義 ---'
        Dim intFile As Short            ' ファイルのファイルハンドル番号
        Dim strLinkFileName As String   ' リンケージファイル名
        Dim strLinkText As String       ' リンケージファイル内容

        Dim strXMLPath As String        ' 申請書ファイルのファイル名

        '--- 初期処理 ---'
        MFlngCreateLinkFile = -1
        ' From here on, any runtime error goes to ErrFunc, which logs it and resumes at ExitFunc,
        ' so the file is still closed and the -1 result is kept.
        On Error GoTo ErrFunc

        '-- 開始ログ
        GSLogOut("○リンケージファイル作成処理 開始")

        ' The name is fixed, so every call overwrites the Xlink.txt written by the previous call
        ' in the same work folder.
        strLinkFileName = pstrWorkFolderName & "\" & "Xlink.txt"

        'リンケージファイル作成処理
        strLinkText = ptypIkkatuInfo.strSyoumeisyo(plngIndex) & vbCrLf           ' 証明書名称
        ' The text has three lines: the strSyoumeisyo entry, a 14-digit timestamp, and
        ' strFileName2 with no trailing CRLF. The timestamp is a four-digit year followed by two
        ' digits each for month, day, hour, minute ("nn" in VB6 format) and second.
        strLinkText = strLinkText & VB6.Format(Now, "yyyymmddhhnnss") & vbCrLf   ' 日時
        strLinkText = strLinkText & ptypItem.strFileName2  ' 申請書ファイル名
        GSLogOut("・リンケージファイル作成処理 リンケージファイル：" & strLinkFileName)
        '書き込み処理
        intFile = FreeFile()
        ' The old file is deleted before opening in Binary mode, because writing at position 1
        ' over a longer existing file would leave its extra bytes at the end.
        If Len(Dir(strLinkFileName)) > 0 Then Kill(strLinkFileName)
        FileOpen(intFile, strLinkFileName, OpenMode.Binary)
        FilePut(intFile, strLinkText, 1)
        ' The existence check runs after the link file has been written, so on this failure
        ' Xlink.txt is left on disk but the function still returns -1.
        strXMLPath = My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2
        If GFlngFopenCk(strXMLPath) <> RTN_OK Then
            GSLogOut("× 申請書ファイル有無異常 " & strXMLPath)
            GoTo ExitFunc
        End If

        MFlngCreateLinkFile = RTN_OK
        '--- 終了処理 ---'
ExitFunc:

        ' Errors during cleanup are ignored here, so that closing or logging cannot jump back into
        ' ErrFunc and loop.
        On Error Resume Next
        ' リンケージファイルクローズ
        If intFile <> 0 Then FileClose(intFile)

        If MFlngCreateLinkFile = RTN_OK Then
            ' 終了ログ
            GSLogOut("○リンケージファイル作成処理 正常終了")
        Else
            '異常終了の場合、
            GSLogOut("×リンケージファイル作成処理 異常終了")
        End If

        Exit Function
        '-- エラー処理
ErrFunc:

        ' ErrLogMake is called only for unexpected runtime errors; the missing-application-file
        ' path above only writes a log line.
        ErrLogMake(-64, intSinseiNum, Err.Description)

        ' エラーログ
        GSLogOut("×リンケージファイル作成処理 エラー " & Err.Number & "：" & Err.Description)

        Resume ExitFunc

    End Function

    '********************************************************************************
    '概要  証明データファイル作成処理
    '
    'パラメータ
    '　　　　ptypIkkatuInfo - 一括申請情報
    '　　　　plngIndex - 一括申請情報.typItemのインデックス
    '　　　　ptypItem - 一括申請情報
    '　　　　pstrWorkFolderName - 作業フォルダ
    '
    '戻り値  0 ： 成功
    '         0以外：失敗
    '
    '********************************************************************************
    Private Function MFlngVc_sig(ByRef ptypIkkatuInfo As T_IkkatuInfo, ByVal plngIndex As Integer, _
               ByRef ptypItem As T_IkkatuInfoItem, _
               ByVal pstrWorkFolderName As String) As Integer

        '--- 変数定義 ---'
        Dim lngpid As Integer                 ' シェル実行した時のプロセスＩＤ
        Dim lngret As Integer                 ' WaitForExitProcessの戻り

        Dim strBefDir As String               '元のカレントフォルダ
        Dim strStatFile As String             '処理の成否が書かれたファイル名、成功"ok"失敗"ng"
        Dim strStatus As String = Nothing     '処理の成否
        Dim strErrLog As String               '失敗した場合の理由
        Dim strErrInfo As String              'ダイアログに表示する時間と原因

        Dim strSignFile As String             '署名対象ファイル名

        '--- 初期処理 ---'
        MFlngVc_sig = -1
        ' The function result stays -1 unless the status file's first line reads "ok", so every
        ' early GoTo ExitFunc reports failure.
        On Error GoTo ErrFunc

        '-- 開始ログ
        GSLogOut("○証明データファイル作成処理 開始")

        ' The current folder is saved here and restored by ChangeDir at ExitFunc on both success
        ' and failure, so the tool cannot leave the caller in a different directory.
        strBefDir = CurDir()                  ' 元のカレントフォルダを記憶
        strStatFile = pstrWorkFolderName & "\" & "siglog.txt"    '処理の成否ファイル名をセット

        ' signT.xml must already exist in the application directory, otherwise Vc_sig.exe is never
        ' launched.
        strSignFile = My.Application.Info.DirectoryPath & "\" & "signT.xml"      ' 署名対象ファイル名
        ' 存在チェック
        If GFlngFopenCk(strSignFile) <> RTN_OK Then
            GSLogOut("× 署名対象ファイル有無異常（" & strSignFile & "）")
            GoTo ExitFunc
        End If

        GSLogOut("・証明データファイル作成処理 処理の成否ファイル削除")
        ' 古い処理の成否ファイルが存在していた場合削除する
        If Len(Dir(strStatFile)) > 0 Then
            ' A leftover siglog.txt is deleted before the launch so that an "ok" from an earlier
            ' run cannot be read as the result of this run.
            Kill(strStatFile)
            System.Windows.Forms.Application.DoEvents()
        End If

        ' Vc_sig.exeを実行する。
        GSLogOut("・証明データファイル作成処理 Vc_sig.exe 実行")

        ' Shell style 2 starts the tool minimized with focus and returns its process id; the wait
        ' below blocks this thread until that process exits or the limit passes.
        lngpid = Shell(My.Application.Info.DirectoryPath & "\Vc_sig.exe", 2)
        lngret = GFlngWaitForExitProcess(lngpid, 150000)

        ' Shellの終了監視タイムアウトの場合、もう1度監視する
        If lngret = -2 Then

            ' タイマ監視を再設定する。

            strSignFile = "監視時間が規定を超えました。" & vbCrLf & _
                          "証明書を確認してください"

            ' When the wait returns -2, the user is warned and the same process is waited on once
            ' more with the same limit. A second -2, or any other non-OK value, falls into the
            ' failure branch below.
            MsgBox(strSignFile, MsgBoxStyle.OkOnly, "警告")

            lngret = GFlngWaitForExitProcess(lngpid, 150000)

        End If

        ' リターンコードチェック
        If lngret <> RTN_OK Then     ' Vc_sig.exeが異常終了
            ' Any non-OK wait result counts as failure, and the status file is not read at all.
            ErrLogMake(-69, intSinseiNum, "")
            GSLogOut("×証明データファイル作成処理 証明データファイル（Xlink.txt）作成エラー")
            GoTo ExitFunc
        End If

        '処理の成否ファイルを読む
        GSLogOut("・証明データファイル作成処理 処理の成否ファイル（" & strStatFile & "） 読込み")
        ' The tool reporting success by exit is not enough: the status file must also exist and be
        ' readable.
        If GFlngFopenCk(strStatFile) <> RTN_OK Then
            GSLogOut("× 処理の成否ファイル有無異常（" & strStatFile & "）")
            GoTo ExitFunc
        End If
        ' 処理の成否ファイルオープン
        lngret = GFlngFileOpen(strStatFile)
        ' Only the first line of the status file is used; the return value of GFlngFileOpen just
        ' above is replaced by this call's result.
        lngret = MFlngReadStat(strStatFile, strStatus)
        If lngret <> RTN_OK Then
            ErrLogMake(-70, intSinseiNum, "")
            GoTo ExitFunc
        Else
            '成功してた場合、strStatusに"OK"が入る
            If LCase(strStatus) = "ok" Then
                ' LCase makes the check case-insensitive, so "OK" and "Ok" both pass. Any other
                ' text, including an empty first line, goes to the error branch.
                GSLogOut("・証明データファイル作成処理 Vc_sig.exe 正常終了 【" & strStatus & "】")
                MFlngVc_sig = RTN_OK
            Else
                ' 失敗した場合の理由が書かれたエラーログファイル名をセット
                strErrLog = pstrWorkFolderName & "\" & "Vc_sigErr.txt"
                ' 処理の成否ファイル変換処理
                lngret = TransFile(0, strStatFile & vbNullChar, strErrLog & vbNullChar)
                ' TransFile is given the status file and the error file as null-terminated strings
                ' and writes Vc_sigErr.txt into the work folder; the error text is read back from
                ' that file.
                If lngret <> RTN_OK Then
                    ErrLogMake(-71, intSinseiNum, "ファイル変換処理に失敗しました。")
                    GoTo ExitFunc
                Else
                    ' The first line of the converted file becomes the reason shown to the user
                    ' and passed to ErrLogMake; the file is deleted right after it is read.
                    strErrInfo = ReadFileLine(strErrLog)
                    System.Windows.Forms.Application.DoEvents()
                    Call Threading.Thread.Sleep(1)

                    Kill(strErrLog)
                    strSignFile = strErrInfo & vbCrLf & "証明書を確認後、再作成してください"
                    MsgBox(strSignFile, MsgBoxStyle.OkOnly, "エラー")
                    ' Both failure paths in this branch use the same code, -71: the conversion
                    ' failure and the tool-reported failure.
                    ErrLogMake(-71, intSinseiNum, strErrInfo)
                    GSLogOut("×証明データファイル作成処理 Vc_sig.exe 異常終了 " & strErrInfo)
                    GoTo ExitFunc
                End If

            End If

        End If
        '--- 終了処理 ---'
ExitFunc:

        On Error Resume Next
        Call ChangeDir(strBefDir)

        If MFlngVc_sig = RTN_OK Then
            ' 終了ログ
            GSLogOut("○証明データファイル作成処理 正常終了")
        Else
            '異常終了の場合、
            GSLogOut("×証明データファイル作成処理 異常終了")
        End If

        Exit Function
        '-- エラー処理
ErrFunc:

        GSLogOut("×証明データファイル作成処理 エラー " & Err.Number & "：" & Err.Description)

        Resume ExitFunc

    End Function

    '********************************************************************************
    '概要  署名値ファイル作成処理
    '
    'パラメータ
    '　　　　ptypIkkatuInfo - 一括申請情報
    '　　　　plngIndex - 一括申請情報.typItemのインデックス
    '　　　　ptypItem - 一括申請情報
    '　　　　pstrWorkFolderName - 作業フォルダ
    '
    '戻り値  0 ： 成功
    '         0以外：失敗
    '
    '********************************************************************************
    Private Function MFlngSinsei(ByRef ptypIkkatuInfo As T_IkkatuInfo, ByVal plngIndex As Integer, _
               ByRef ptypItem As T_IkkatuInfoItem, _
               ByVal pstrWorkFolderName As String) As Integer

        '--- 変数定義 ---'
        Dim lngpid As Integer                 ' シェル実行した時のプロセスID
        Dim lngret As Integer                 ' WaitForExitProcessの戻り

        Dim strBefDir As String               '元のカレントフォルダ
        Dim strStatFile As String             '処理の成否が書かれたファイル名、成功"ok"失敗"ng"
        Dim strStatus As String = Nothing     '処理の成否

        Dim strDigFile As String              'ダイジェストファイル名

        '--- 初期処理 ---'
        MFlngSinsei = -1
        ' Follows the same launch, wait and status-file pattern as MFlngVc_sig, but uses
        ' sinsei.exe and a different set of error codes.
        On Error GoTo ErrFunc

        '-- 開始ログ
        GSLogOut("○署名値ファイル作成処理 開始")

        strBefDir = CurDir()                  ' 元のカレントフォルダを記憶
        strStatFile = pstrWorkFolderName & "\" & "siglog.txt"    '処理の成否ファイル名をセット

        ' dig.txt must be in the work folder before sinsei.exe is started; that file is expected
        ' to be produced earlier in the flow.
        strDigFile = pstrWorkFolderName & "\" & "dig.txt"      ' ダイジェストファイル
        '存在チェック
        If GFlngFopenCk(strDigFile) <> RTN_OK Then
            GSLogOut("× ダイジェストファイル有無異常（" & strDigFile & "）")
            GoTo ExitFunc
        End If

        ' 古い処理の成否ファイルが存在していた場合削除する
        GSLogOut("・署名値ファイル作成処理 処理の成否ファイル削除")

        If Len(Dir(strStatFile)) > 0 Then
            Kill(strStatFile)
            System.Windows.Forms.Application.DoEvents()
        End If

        ' sinsei.exeを実行する。
        GSLogOut("・署名値ファイル作成処理 sinsei.exe 実行")

        ' The tool path is the application directory, while the status file is expected in the
        ' work folder, so the tool must write siglog.txt there.
        lngpid = Shell(My.Application.Info.DirectoryPath & "\" & "sinsei.exe", 2)
        lngret = GFlngWaitForExitProcess(lngpid, 150000)

        ' Shellの終了監視タイムアウトの場合、もう1度監視する
        If lngret = -2 Then

            ' タイマ監視を再設定する。
            strDigFile = "監視時間が規定を超えました。" & vbCrLf & _
                         "証明書を確認してください"

            MsgBox(strDigFile, MsgBoxStyle.OkOnly, "警告")

            ' The second wait uses the same limit; if it also times out, the -2 is handled as an
            ' ordinary failure below.
            lngret = GFlngWaitForExitProcess(lngpid, 150000)

        End If

        ' リターンコードチェック
        If lngret <> RTN_OK Then     ' sinsei.exeが異常終了

            ErrLogMake(-77, intSinseiNum, "")
            GSLogOut("×署名値ファイル作成処理 署名値ファイル（Xlink.txt）作成エラー")
            GoTo ExitFunc

        End If

        GSLogOut("・署名値ファイル作成処理 処理の成否ファイル（" & strStatFile & "） 読込み")
        ' 処理の成否ファイルを読む
        If GFlngFopenCk(strStatFile) <> RTN_OK Then
            GSLogOut("× 処理の成否ファイル有無異常（" & strStatFile & "）")
            GoTo ExitFunc
        End If
        ' 処理の成否ファイルオープン
        lngret = GFlngFileOpen(strStatFile)
        lngret = MFlngReadStat(strStatFile, strStatus)
        If lngret <> RTN_OK Then
            ErrLogMake(-78, intSinseiNum, "")
            GoTo ExitFunc
        Else
            If LCase(strStatus) = "ok" Then
                GSLogOut("・署名値ファイル作成処理 sinsei.exe 正常終了 【" & strStatus & "】")
                MFlngSinsei = RTN_OK
            Else
                ' Unlike MFlngVc_sig, a status other than "ok" is passed straight to the error log
                ' and the log line, with no conversion and no message box.
                ErrLogMake(-79, intSinseiNum, strStatus)
                GSLogOut("×署名値ファイル作成処理 sinsei.exe 異常終了 " & strStatus)
                GoTo ExitFunc
            End If

        End If
        '--- 終了処理 ---'
ExitFunc:

        On Error Resume Next
        Call ChangeDir(strBefDir)

        If MFlngSinsei = RTN_OK Then
            ' 終了ログ
            GSLogOut("○署名値ファイル作成処理 正常終了")
        Else
            '異常終了の場合、
            GSLogOut("×署名値ファイル作成処理 異常終了")
        End If

        Exit Function
        '-- エラー処理
ErrFunc:

        GSLogOut("×署名値ファイル作成処理 エラー " & Err.Number & "：" & Err.Description)

        Resume ExitFunc

    End Function

    '********************************************************************************
    '概要  処理の成否ファイル読込み処理
    '
    'パラメータ pstrFileName - ファイル名
    '           pstrStat - 処理の成否文字列
    '
    '戻り値  0 ： 成功
    '         0以外：失敗
    '
    '********************************************************************************
    Private Function MFlngReadStat(ByVal pstrFileName As String, ByRef pstrStat As String) As Integer

        '--- 変数定義 ---'
        Dim intFile As Short ' ファイルのファイルハンドル番号

        '--- 初期処理 ---'
        MFlngReadStat = -1
        ' A missing file, or a file with no lines at all, raises an error when opening or at
        ' LineInput, which ends in ErrFunc with the result still -1.
        On Error GoTo ErrFunc

        '-- 開始ログ
        GSLogOut("○処理の成否ファイル読込み処理 開始")

        '処理の成否ファイル読込み
        intFile = FreeFile()
        ' The file is opened for sequential input, and only the first line is read into pstrStat;
        ' any later lines are ignored.
        FileOpen(intFile, pstrFileName, OpenMode.Input)

        ' レコードを読み込む
        pstrStat = LineInput(intFile)

        ' 終了処理
        MFlngReadStat = RTN_OK

ExitFunc:

        '-- FUNCTION終了時の処理

        On Error Resume Next

        ' 処理の成否ファイルクローズ
        If intFile <> 0 Then FileClose(intFile)

        ' This function logs its own start and end, so each launcher's log contains a nested pair
        ' of lines for the status read.
        If MFlngReadStat = RTN_OK Then
            ' 終了ログ
            GSLogOut("○処理の成否ファイル読込み処理 正常終了")
        Else
            GSLogOut("×処理の成否ファイル読込み処理 異常終了")
        End If

        Exit Function

ErrFunc:
        '-- エラー処理

        GSLogOut("×処理の成否ファイル読込み処理 エラー " & Err.Number & "：" & Err.Description)

        ' Resume clears the error state before ExitFunc closes the handle, so the close is
        ' attempted even after a failed read.
        Resume ExitFunc

    End Function
    '********************************************************************************
    '概要  個別署名形式申請書ZIPファイル化処理_メイン関数
    'パラメータ 　　ZipFileName - ZIPファイル名
    '　　　　　　　　IkkatuInData - PC毎一括申請データファイル作成処理の結果
    '
    '戻り値  0 ： 成功
    '         0以外：失敗
    '
    '備考　  なし
    '********************************************************************************
    Public Function ZipMake(ByVal ZipFileName As String, ByRef IkkatuInData As basIkkatuRun.IkkatuFileSet) As Short

        '--- 変数定義 ---'
        Dim typIkkatuInfo As T_IkkatuInfo   ' 一括申請情報

        '--- 初期処理 ---'
        ZipMake = -1

        GSLogOut("◎個別署名形式申請書ZIPファイル化処理_メイン 開始")

        '--- ｉｎｉファイル読み込み ---'
        GSLogOut("●初期処理 開始")

        ' ｉｎｉファイル名を生成
        mstrIniFileName = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".ini"
        ' Sets the working folder to the application directory; the launcher functions save and
        ' restore whatever folder is current when they start.
        Call ChangeDir(My.Application.Info.DirectoryPath)

        ' 引数をメンバー変数にセット
        mstrZipFileName = ZipFileName
        ' These module-level values are set before MFlngInitialize, so initialisation and the
        ' later steps can read the zip name and the input data from them.
        DataFileSet = IkkatuInData

        ' 初期処理
        If MFlngInitialize() <> RTN_OK Then
            ' Each failed stage records its own code and stops, so MFlngCheckInput and MFlngIkkatu
            ' run only after every earlier stage has succeeded.
            ErrLogMake(-58, intSinseiNum, "")
            GSLogOut("×初期処理 異常終了")
            GoTo ExitFunc
        End If

        ' 初期処理 ログ出力
        GSLogOut("●初期処理 正常終了")
        ' 入力文字列チェック
        If MFlngCheckInput(typIkkatuInfo) <> RTN_OK Then
            ' データのチェックエラー
            ErrLogMake(-59, intSinseiNum, "")
            ' An input-check failure is recorded only through ErrLogMake and writes no log line of
            ' its own.
            GoTo ExitFunc
        End If

        ' ZIPファイル化処理
        If MFlngIkkatu(typIkkatuInfo) <> RTN_OK Then
            ' ZIPファイル化処理エラー
            ErrLogMake(-60, intSinseiNum, "")
            GSLogOut("×個別署名形式申請書ZIPファイル化処理_メイン ZIPファイル化処理エラー")
            GoTo ExitFunc
        End If
        '返す作成zipファイル
        IkkatuInData.strFolderName(intArrayNum) = typIkkatuInfo.typItem(intArrayNum).strFolderName2

        ' Reached only after strFolderName2 at index intArrayNum has been copied into the caller's
        ' IkkatuInData, which is passed ByRef. ZipMake has no error handler, so a runtime error in
        ' these steps goes up to the caller.
        GSLogOut("○個別署名形式申請書ZIPファイル化処理_メイン 正常終了")

        ' 終了処理
        ZipMake = RTN_OK

        '--- 終了処理 ---'
ExitFunc:

        ' This line comes after every step, so it only affects the final log call, which runs
        ' whether ZipMake returns -1 or RTN_OK.
        On Error Resume Next

        GSLogOut("●個別署名形式申請書ZIPファイル化処理_メイン 終了")

        Exit Function

    End Function


End Module
