' Turns a numeric result code, a count and an optional detail string into one CSV row of code,
' message and context, and appends that row to IKKATSUERR2.CSV in the application's directory. The
' shared counter intErrLogCot controls the file's lifetime. While it is zero, any existing log is
' deleted before writing, and each successful write adds one to it. Code 1 also reads the shared
' intMakeZipCot to report partial success. Failures inside the routine do not reach the caller:
' error 55 retries the write, and any other error is reported through GSLogOut before the file is
' closed.
Option Strict Off
Option Explicit On
Module basErrLogMake

    '------------------------------------------------------------------------------------------------------
    '　機能：×ログ出力を行う
    '   入力：pintErrCode  : エラーコード
    '         pintSetNum   : 処理している件数
    '         pstrErrDitailInfo : エラー詳細情報
    '　出力：なし
    '　備考：なし
    '------------------------------------------------------------------------------------------------------
    Public Sub ErrLogMake(ByVal pintErrCode As Short, ByVal pintSetNum As Short, Optional ByVal pstrErrDitailInfo As String = "")

        ' Covers the delete, the code lookup and the open, so a failure in any of them lands in
        ' ErrorHandle instead of propagating to the caller.
        On Error GoTo ErrorHandle

        ' Despite its prefix this is a String: it receives the file name that Dir returns, which
        ' is empty when the log does not exist.
        Dim lngRtn As String
        ' Receives the finished CSV row, which is the code, message and context joined by commas
        ' at the assembly step below.
        Dim istrErrInfo As String        '　エラーコード + エラー内容
        Dim istrErrNaiyou As String      '　エラー内容
        ' Stays at its default 0 when pintErrCode matches none of the cases below, because the
        ' Select has no Case Else.
        Dim istrErrCode As Short         '　エラーコード
        Dim istrKanren As String         '　処理状況
        Dim wstrErrorCSV As String       '　対象のCSV
        Dim wintFileNo As Integer

        ' These blank defaults decide what an unlisted code writes: for example, code -5 leaves
        ' code 0 and both texts empty, so the row becomes "0,,".
        istrErrNaiyou = ""
        istrKanren = ""
        ' Zero marks that no file number has been taken yet, and the close step at ExitSub relies
        ' on this to skip FileClose.
        wintFileNo = 0

        'エラーログCSV設定
        wstrErrorCSV = My.Application.Info.DirectoryPath & "\IKKATSUERR2.CSV"

        'ログファイルが存在する場合は削除
        If intErrLogCot = 0 Then
            ' The old log is looked for only while no row has been written yet (counter zero), so
            ' later calls keep appending to the same file.
            lngRtn = Dir(wstrErrorCSV)
            ' Len of a non-empty name is non-zero and therefore counts as True, which means the
            ' file exists and is deleted.
            If Len(lngRtn) Then
                Kill(wstrErrorCSV)
                ' After the delete, pending window messages are processed and the thread pauses
                ' one millisecond before the file is recreated by the append further down.
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(1)
            End If
        End If

        ' Each case fills the code, the message and the context. Most contexts are "申請書 n 件目",
        ' giving the position of the application being processed, while a few cases use pintSetNum
        ' and pstrErrDitailInfo differently, as noted at those cases.
        Select Case pintErrCode
            ' Code 0 is the full-success summary, with pintSetNum read as the total number of
            ' applications made.
            Case 0
                istrErrCode = 0
                istrErrNaiyou = "全申請書のZIPファイルを作成しました。"
                istrKanren = "申請書 " & pintSetNum & " 件作成"
            ' Partial success: the failure count is derived as pintSetNum minus intMakeZipCot. For
            ' example, 10 and 7 give the message "7 件の申請書のZIPファイルを作成しました。" and the context "申請書 10
            ' 件中 7 件作成 3 件作成失敗".
            Case 1
                istrErrCode = 1
                istrErrNaiyou = intMakeZipCot & " 件の申請書のZIPファイルを作成しました。"
                istrKanren = "申請書 " & pintSetNum & " 件中 " & intMakeZipCot & " 件作成 " & CStr(pintSetNum - intMakeZipCot) & " 件作成失敗"
            Case -9
                istrErrCode = -9
                istrErrNaiyou = "構成管理情報ファイル作成 に失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -10
                istrErrCode = -10
                istrErrNaiyou = "申請書情報ファイル作成 に失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -11
                istrErrCode = -11
                istrErrNaiyou = "指定した添付ファイルがありません。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -12
                istrErrCode = -12
                istrErrNaiyou = "申請書情報の項目数が一致していません。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -13
                istrErrCode = -13
                istrErrNaiyou = "構成管理情報の項目数が一致していません。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            ' Codes -14 and -16 write an empty context, so their rows end in a trailing comma.
            ' Code -14 places the detail string inside the message as the missing file's name.
            Case -14
                istrErrCode = -14
                istrErrNaiyou = "ファイル " & pstrErrDitailInfo & " がありません。"
                istrKanren = ""
            ' Here pintSetNum is a row number and the detail string is an item position. For
            ' example, 4 and "2" give the context "行数 4 行目 / 項目 2 番目".
            Case -15
                istrErrCode = -15
                istrErrNaiyou = "入力データの編集に失敗しました。"
                istrKanren = "行数 " & pintSetNum & " 行目 / 項目 " & pstrErrDitailInfo & " 番目"
            Case -16
                istrErrCode = -16
                istrErrNaiyou = "ZIPファイルの格納先フォルダがありません。"
                istrKanren = ""
            Case -17
                istrErrCode = -17
                istrErrNaiyou = "添付ファイルが多すぎます。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -18
                istrErrCode = -18
                istrErrNaiyou = "申請書構成情報ファイル作成 に失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -19
                istrErrCode = -19
                istrErrNaiyou = "添付構成情報ファイル作成 に失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -20
                istrErrCode = -20
                istrErrNaiyou = "構成管理情報ファイル_添付タグ追加処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -21
                istrErrCode = -21
                istrErrNaiyou = "構成管理情報ファイル_申請書情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -22
                istrErrCode = -22
                istrErrNaiyou = "構成管理情報ファイル_添付情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -23
                istrErrCode = -23
                istrErrNaiyou = "構成管理情報ファイル_管理情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -24
                istrErrCode = -24
                istrErrNaiyou = "構成管理情報ファイル_申請者情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -25
                istrErrCode = -25
                istrErrNaiyou = "構成管理情報ファイル_連絡先情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -26
                istrErrCode = -26
                istrErrNaiyou = "構成管理情報ファイル_提出先情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -27
                istrErrCode = -27
                istrErrNaiyou = "構成管理情報ファイル_フォルダ名指定後格納処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -28
                istrErrCode = -28
                istrErrNaiyou = "構成管理情報ファイル_申請書属性情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -29
                istrErrCode = -29
                istrErrNaiyou = "申請書構成情報ファイル_管理情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -30
                istrErrCode = -30
                istrErrNaiyou = "申請書構成情報ファイル_申請書属性情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -31
                istrErrCode = -31
                istrErrNaiyou = "申請書構成情報ファイル_フォルダ名指定後格納処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -32
                istrErrCode = -32
                istrErrNaiyou = "添付構成情報ファイル_添付タグ追加処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -33
                istrErrCode = -33
                istrErrNaiyou = "添付構成情報ファイル_添付情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -34
                istrErrCode = -34
                istrErrNaiyou = "添付構成情報ファイル_管理情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -35
                istrErrCode = -35
                istrErrNaiyou = "添付構成情報ファイル_フォルダ名指定後格納処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -36
                istrErrCode = -36
                istrErrNaiyou = "添付ファイル情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -37
                istrErrCode = -37
                istrErrNaiyou = "標準形式_添付ファイル設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            ' Same message as -14, but this one is tied to an application position in the context.
            Case -38
                istrErrCode = -38
                istrErrNaiyou = "ファイル " & pstrErrDitailInfo & " がありません。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -39
                istrErrCode = -39
                istrErrNaiyou = "多重申請書属性情報設定_ファイル変換処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -40
                istrErrCode = -40
                istrErrNaiyou = "申請書情報設定 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -41
                istrErrCode = -41
                istrErrNaiyou = "申請書情報ファイル_フォルダ名指定後格納処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -42
                istrErrCode = -42
                istrErrNaiyou = "申請書情報ファイルの読み込み でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -43
                istrErrCode = -43
                istrErrNaiyou = "構成管理情報ファイルの読み込み でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -44
                istrErrCode = -44
                istrErrNaiyou = "申請書構成情報ファイルの読み込み でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -45
                istrErrCode = -45
                istrErrNaiyou = "添付構成情報ファイルの読み込み でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -46
                istrErrCode = -46
                istrErrNaiyou = "申請書情報ファイルの保存 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -47
                istrErrCode = -47
                istrErrNaiyou = "構成管理情報ファイルの保存 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -48
                istrErrCode = -48
                istrErrNaiyou = "申請書構成情報ファイルの保存 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -49
                istrErrCode = -49
                istrErrNaiyou = "添付構成情報ファイルの保存 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -50
                istrErrCode = -50
                istrErrNaiyou = "元データ格納先フォルダ作成 に失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -51
                istrErrCode = -51
                istrErrNaiyou = "格納先フォルダ がありません。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -52
                istrErrCode = -52
                istrErrNaiyou = "格納先フォルダ が不正です。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -53
                istrErrCode = -53
                istrErrNaiyou = "格納先フォルダチェック処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -54
                istrErrCode = -54
                istrErrNaiyou = "申請書情報ファイル_賃金支払状況等2設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -55
                istrErrCode = -55
                istrErrNaiyou = "申請書情報ファイル_１ページ目申請情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -56
                istrErrCode = -56
                istrErrNaiyou = "申請書情報ファイル_２ページ目申請情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -57
                istrErrCode = -57
                istrErrNaiyou = "申請書情報ファイル_賃金支払状況等2設定_ファイル変換処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -58
                istrErrCode = -58
                istrErrNaiyou = "ZIP化処理_初期処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -59
                istrErrCode = -59
                istrErrNaiyou = "ZIP化処理_入力データチェック処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -60
                istrErrCode = -60
                istrErrNaiyou = "ZIP化処理_ZIPファイル化処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            ' The detail string is embedded in the middle of the message, surrounded by spaces.
            Case -61
                istrErrCode = -61
                istrErrNaiyou = "ZIP化処理_申請書案件フォルダ " & pstrErrDitailInfo & "  の作成に失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -62
                istrErrCode = -62
                istrErrNaiyou = "ZIP化処理_構成管理情報ファイルキャリッジリターン削除処理 でファイルオープンエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -63
                istrErrCode = -63
                istrErrNaiyou = "ZIP化処理_構成管理情報ファイルキャリッジリターン削除処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            ' The detail string is appended after the fixed message, following a space. Codes -71,
            ' -79 and -997 build their messages the same way.
            Case -64
                istrErrCode = -64
                istrErrNaiyou = "ZIP化処理_リンケージファイル作成処理 でエラーが発生しました。 " & pstrErrDitailInfo
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -65
                istrErrCode = -65
                istrErrNaiyou = "ZIP化処理_署名対象ファイル作成処理 で入力ファイルオープンエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -66
                istrErrCode = -66
                istrErrNaiyou = "ZIP化処理_署名対象ファイル作成処理 で出力ファイルオープンエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -67
                istrErrCode = -67
                istrErrNaiyou = "ZIP化処理_署名対象ファイル作成処理 でエラーが発生しました。 入力ファイルが不正です。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -68
                istrErrCode = -68
                istrErrNaiyou = "ZIP化処理_署名対象ファイル作成処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            ' From this code on, several cases split one step's failure into sub-reasons by
            ' joining a fixed step message with a reason sentence.
            Case -69
                istrErrCode = -69
                istrErrNaiyou = "ZIP化処理_証明データファイル作成処理 でエラーが発生しました。" & " プロセス完了待ちに失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -70
                istrErrCode = -70
                istrErrNaiyou = "ZIP化処理_証明データファイル作成処理 でエラーが発生しました。" & " 処理の成否ファイル読込みに失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -71
                istrErrCode = -71
                istrErrNaiyou = "ZIP化処理_証明データファイル作成処理 でエラーが発生しました。 " & pstrErrDitailInfo
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -72
                istrErrCode = -72
                istrErrNaiyou = "ZIP化処理_ダイジェストファイル作成処理 でエラーが発生しました。" & " リンケージファイルが不正です。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -73
                istrErrCode = -73
                istrErrNaiyou = "ZIP化処理_ダイジェストファイル作成処理 で証明データファイルオープンエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -74
                istrErrCode = -74
                istrErrNaiyou = "ZIP化処理_ダイジェストファイル作成処理 でエラーが発生しました。" & " 証明データファイルが不正です。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -75
                istrErrCode = -75
                istrErrNaiyou = "ZIP化処理_ダイジェストファイル作成処理 でエラーが発生しました。" & " 添付ファイルのハッシュ計算ができませんでした。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -76
                istrErrCode = -76
                istrErrNaiyou = "ZIP化処理_ダイジェストファイル作成処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -77
                istrErrCode = -77
                istrErrNaiyou = "ZIP化処理_署名値ファイル作成処理 でエラーが発生しました。" & " プロセス完了待ちに失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -78
                istrErrCode = -78
                istrErrNaiyou = "ZIP化処理_署名値ファイル作成処理 でエラーが発生しました。" & " 処理の成否ファイル読込みに失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -79
                istrErrCode = -79
                istrErrNaiyou = "ZIP化処理_署名値ファイル作成処理 でエラーが発生しました。 " & pstrErrDitailInfo
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -80
                istrErrCode = -80
                istrErrNaiyou = "ZIP化処理_送信用構成管理情報ファイル作成処理 でリンケージファイルオープンエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -81
                istrErrCode = -81
                istrErrNaiyou = "ZIP化処理_送信用構成管理情報ファイル作成処理 でダイジェストファイルオープンエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -82
                istrErrCode = -82
                istrErrNaiyou = "ZIP化処理_送信用構成管理情報ファイル作成処理 で構成管理情報ファイルオープンエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -83
                istrErrCode = -83
                istrErrNaiyou = "ZIP化処理_送信用構成管理情報ファイル作成処理 で出力ファイルオープンエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -84
                istrErrCode = -84
                istrErrNaiyou = "ZIP化処理_送信用構成管理情報ファイル作成処理 でエラーが発生しました。" & " 構成管理情報ファイルが不正です。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -85
                istrErrCode = -85
                istrErrNaiyou = "ZIP化処理_送信用構成管理情報ファイル作成処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -86
                istrErrCode = -86
                istrErrNaiyou = "ZIP化処理_申請書案件フォルダ圧縮処理 でエラーが発生しました。" & " 圧縮DLLの呼び出しに失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -87
                istrErrCode = -87
                istrErrNaiyou = "ZIP化処理_申請書案件フォルダ圧縮処理 でエラーが発生しました。" & " ライブラリの初期化に失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -88
                istrErrCode = -88
                istrErrNaiyou = "ZIP化処理_申請書案件フォルダ圧縮処理 でエラーが発生しました。" & " 圧縮オプションの設定に失敗しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -89
                istrErrCode = -89
                istrErrNaiyou = "ZIP化処理_申請書案件フォルダ圧縮処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -90
                istrErrCode = -90
                istrErrNaiyou = "構成管理情報ファイル_その他情報設定処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -91
                istrErrCode = -91
                istrErrNaiyou = "構成情報ファイル_その他情報付与処理_ファイル変換処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -92
                istrErrCode = -92
                istrErrNaiyou = "構成情報ファイル_その他情報付与処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -93
                istrErrCode = -93
                istrErrNaiyou = "待機処理 でエラーが発生しました。"
                istrKanren = "申請書 " & pintSetNum & " 件目"

            ' Codes -997 to -999 sit apart from the -9 to -93 run. Code -997 is the generic case,
            ' and its only specific text comes from the detail string.
            Case -997
                istrErrCode = -997
                istrErrNaiyou = "エラーが発生しました。 " & pstrErrDitailInfo
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -998
                istrErrCode = -998
                istrErrNaiyou = "申請書データが作成できませんでした。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
            Case -999
                istrErrCode = -999
                istrErrNaiyou = "ZIPファイルが作成できませんでした。"
                istrKanren = "申請書 " & pintSetNum & " 件目"
        End Select

        ' Fields are joined with bare commas and no quoting, so a comma inside the detail string
        ' adds a column. Example: code -11 with count 3 gives "-11,指定した添付ファイルがありません。,申請書 3 件目".
        istrErrInfo = istrErrCode & "," & istrErrNaiyou & "," & istrKanren

        '----------------------------------------------------------------------------------------------------------
        '    ×ログ出力処理
        '----------------------------------------------------------------------------------------------------------

        'ログファイル出力
        wintFileNo = FreeFile()
        ' Append mode creates the file if it is absent (for example, after the delete above) and
        ' otherwise adds to its end.
        FileOpen(wintFileNo, wstrErrorCSV, OpenMode.Append)

        ' wintFileNoが使用中の場合は再度ここから
LogKiroku:
        ' From here a failure no longer goes to ErrorHandle but jumps straight to ExitSub. A
        ' failed write therefore skips the counter increment and is not reported through GSLogOut.
        On Error GoTo ExitSub

        ' PrintLine adds a line terminator, so each call contributes one CSV row.
        PrintLine(wintFileNo, istrErrInfo)

        ' Incremented only after a successful write. Once the counter is non-zero, later calls
        ' stop deleting the log.
        intErrLogCot = intErrLogCot + 1

        '----------------------------------------------------------------------------------------------------------
        '    後処理
        '----------------------------------------------------------------------------------------------------------
ExitSub:
        ' ログ用テキストファイルがオープンされていたら閉じる
        On Error Resume Next

        ' A file number of 0 means FreeFile was never reached, so there is nothing to close.
        If wintFileNo <> 0 Then
            FileClose(wintFileNo)
        End If

        ' Stops execution from falling through into the error handler below.
        Exit Sub

ErrorHandle:
        ' Error 55 is the Visual Basic runtime's "file already open" error. In that case control
        ' resumes at LogKiroku and attempts the write with the current wintFileNo.
        If Err.Number = 55 Then
            Resume LogKiroku
        End If

        ' Any other error number is passed to GSLogOut with a fixed prefix. Resume ExitSub then
        ' clears the error and closes the file, so the caller never sees the failure.
        Call GSLogOut("×ログ出力処理 異常終了 " & CStr(Err.Number))
        Resume ExitSub

    End Sub

End Module
