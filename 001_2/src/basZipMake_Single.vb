Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Builds one signed ZIP for one set of the batch. It stages files in the application folder and
''' WKdata, runs the signing tools once per certificate, builds kousei.xml, zips the case folder and
''' deletes the staged files. All state is module-level and the staged file names are fixed, so
''' calls must not overlap.
''' </summary>
Module basZipMake_Single

    '=================================================
    '　標準形式申請書（一括）用　ＺＩＰファイル作成
    '=================================================

    '============================
    '　＊＊＊　定数定義　＊＊＊
    '============================

    '証明書発行申請認否ファイル（ＡＰ）
    Private Const mstrVc_sig_stat As String = "siglog.txt"
    ''' <summary>
    ''' Both tools report through a file of this one name in the work folder. MFlngVc_sig and
    ''' MFlngSinsei each delete it before starting their tool, so the result of one run cannot be
    ''' read as the result of the other.
    ''' </summary>
    Private Const mstrSinsei_stat As String = "siglog.txt"

    '構成管理ファイルワークフォルダ名
    Private Const mstrWorkFolderName As String = "WKdata"

    '複数証明書発行申請実行用テンポラリ構成管理ファイル
    Private Const mstrKouseiKanriFile As String = "kousei_01.xml"

    '複数証明書発行申請実行用リンケージファイル
    Private Const mstrLinkFileName As String = "Xlink.txt"

    '署名対象ファイル
    Private Const mstrSyomeiTaisyouFileName As String = "signT.xml"
    '証明データファイル
    Private Const mstrSyoumeiDataFileName As String = "ssig.xml"
    'ダイジェストファイル
    Private Const mstrDigFileName As String = "dig.txt"
    '証明書ファイル
    Private Const mstrSyoumeisyoFileName As String = "shou.txt"
    '署名値ファイル
    Private Const mstrSyomeichiFileName As String = "sigdt.txt"

    '送信用構成管理ファイル
    Private Const mstrSendKouseiKanriFileName As String = "kousei.xml"

    '　ＤＬＬプロトタイプ宣言
    Private Declare Function flmake Lib "flmake.dll" Alias "flmake" () As Integer
    ''' <summary>
    ''' diflmk_s and xmlmk_s take no arguments, like flmake. In MFlngIkkatuSub each call is preceded
    ''' by the copies and existence checks of the files named in its log line. Moving a call means
    ''' moving those steps with it.
    ''' </summary>
    Private Declare Function diflmk_s Lib "diflmk_s.dll" Alias "diflmk_s" () As Integer
    ''' <summary>
    ''' Called once per set after the signing loop, and only when CheckTorikeshi returns 0 for the
    ''' set. Return values 1 to 5 map to ErrLogMake codes -80 to -84, and any other nonzero value
    ''' maps to -85.
    ''' </summary>
    Private Declare Function xmlmk_s Lib "xmlmk_s.dll" Alias "xmlmk_s" () As Integer
    ''' <summary>
    ''' Declared without a character set, so the folder and archive names are passed as ANSI
    ''' strings.
    ''' </summary>
    Private Declare Function Zip32s Lib "zip32s.dll" (ByVal pstrFileName As String, ByVal pstrZipName As String) As Integer

    '======================
    '　＊＊＊　変数　＊＊＊
    '======================

    'ＺＩＰファイル名
    Private mstrZipFileName As String

    'パラメタファイル名
    Private mstrIniFileName As String

    '申請書データフォルダ名
    Private mstrDataFolderName As String

    '一括処理最大件数
    Private mlngIkkatuMaxCount As Integer

    ''' <summary>
    ''' Number of filled certificate slots 2 to 5 for the current set, so 0 to 4; the first
    ''' certificate is not counted. It is reset in MFlngCheckInput because the module keeps it
    ''' between calls.
    ''' </summary>
    Private mIntSyoumeisyoCot As Short

    '住所一括の場合データファイル読込用ワーク
    Private DataFileSet As basIkkatuRun.IkkatuFileSet

    '======================
    '　＊＊＊　型定義　＊＊＊
    '======================

    Private Enum EnumStatusType As Integer
        OK = 0
        NG = 1
        Info = 2
        Step_Renamed = 3
        Guide = 4
    End Enum

    ''' <summary>
    ''' Per-set input, indexed by set number. strSyoumeisyo holds the active certificate and is
    ''' overwritten during signing; _2 to _5 hold the extra certificates. lngCount counts sets that
    ''' passed the input check.
    ''' </summary>
    Private Structure T_IkkatuInfo
        ''' <summary>
        ''' Only the entry at intArrayNum is filled. Pass 0 of the signing loop in MFlngIkkatuSub
        ''' reads this slot as is. Later passes overwrite it with an extra certificate, and it is
        ''' put back after a complete loop.
        ''' </summary>
        Public strSyoumeisyo() As String
        ''' <summary>
        ''' Slots 2 to 5 that were empty in the input stay Nothing after the ReDim in
        ''' MFlngCheckInput. Len treats Nothing as 0, so MFstrGetExtraSyoumeisyo skips such a slot
        ''' like an empty string.
        ''' </summary>
        Public strSyoumeisyo_2() As String
        Public strSyoumeisyo_3() As String
        Public strSyoumeisyo_4() As String
        Public strSyoumeisyo_5() As String
        ''' <summary>
        ''' Reset to 0 at the start of MFlngCheckInput and raised by one when the folder lookup
        ''' succeeds. For a single set it ends at 0 or 1.
        ''' </summary>
        Public lngCount As Integer
        ''' <summary>
        ''' Sized by MFlngCheckInput to 0..mlngIkkatuMaxCount. MFlngIkkatu passes the element at
        ''' intArrayNum ByRef to MFlngIkkatuSub, which sees it as ptypItem.
        ''' </summary>
        Public typItem() As T_IkkatuInfoItem
    End Structure

    ''' <summary>
    ''' File names for one set. The plain fields hold the trimmed input; the _2 fields hold the
    ''' names used on disk and in the link file. Attachments 1 to 32 have fixed fields;
    ''' strTmpFileName99 holds up to 257 more.
    ''' </summary>
    Private Structure T_IkkatuInfoItem
        ''' <summary>
        ''' The trimmed application file name from the input. It serves only as a non-empty test and
        ''' as the input to GFlngGetSinFolderName; files on disk use strFileName2.
        ''' </summary>
        Public strFileName As String
        ''' <summary>
        ''' Filled ByRef by GFlngGetSinFolderName in MFlngCheckInput, and used only when that call
        ''' returns a positive value.
        ''' </summary>
        Public strFolderName As String
        ''' <summary>
        ''' Attachment 1 is the only slot with extra handling. Its staged copy is checked for
        ''' existence before deletion. When BubunHoseiFlg is set, it takes the application file's
        ''' place on the third line of the link file.
        ''' </summary>
        Public strTmpFileName1 As String
        ''' <summary>
        ''' Slots 2 to 32 follow one pattern throughout. The copy, link, case-folder and delete
        ''' steps test the plain field for emptiness, then act on the _2 field of the same number.
        ''' </summary>
        Public strTmpFileName2 As String
        Public strTmpFileName3 As String
        Public strTmpFileName4 As String
        Public strTmpFileName5 As String
        Public strTmpFileName6 As String
        Public strTmpFileName7 As String
        Public strTmpFileName8 As String
        Public strTmpFileName9 As String
        Public strTmpFileName10 As String
        Public strTmpFileName11 As String
        Public strTmpFileName12 As String
        Public strTmpFileName13 As String
        Public strTmpFileName14 As String
        Public strTmpFileName15 As String
        Public strTmpFileName16 As String
        Public strTmpFileName17 As String
        Public strTmpFileName18 As String
        Public strTmpFileName19 As String
        Public strTmpFileName20 As String
        Public strTmpFileName21 As String
        Public strTmpFileName22 As String
        Public strTmpFileName23 As String
        Public strTmpFileName24 As String
        Public strTmpFileName25 As String
        Public strTmpFileName26 As String
        Public strTmpFileName27 As String
        Public strTmpFileName28 As String
        Public strTmpFileName29 As String
        Public strTmpFileName30 As String
        Public strTmpFileName31 As String
        Public strTmpFileName32 As String
        ''' <summary>
        ''' The name after normalization to the "_01.xml" form, except for the two names kept as
        ''' given. The data folder, the application folder, the case folder and the link file all
        ''' use this name.
        ''' </summary>
        Public strFileName2 As String
        ''' <summary>
        ''' The folder name with the one-based set number appended, such as "ABC(1)". It names the
        ''' case folder under the application folder and is the folder handed to Zip32s.
        ''' </summary>
        Public strFolderName2 As String
        ''' <summary>
        ''' Copied verbatim from strTmpFileName1 in MFlngCheckInput. The link file builder tests
        ''' this _2 field for emptiness, unlike the copy and delete steps.
        ''' </summary>
        Public strTmpFileName1_2 As String
        Public strTmpFileName2_2 As String
        Public strTmpFileName3_2 As String
        Public strTmpFileName4_2 As String
        Public strTmpFileName5_2 As String
        Public strTmpFileName6_2 As String
        Public strTmpFileName7_2 As String
        Public strTmpFileName8_2 As String
        Public strTmpFileName9_2 As String
        Public strTmpFileName10_2 As String
        Public strTmpFileName11_2 As String
        Public strTmpFileName12_2 As String
        Public strTmpFileName13_2 As String
        Public strTmpFileName14_2 As String
        Public strTmpFileName15_2 As String
        Public strTmpFileName16_2 As String
        Public strTmpFileName17_2 As String
        Public strTmpFileName18_2 As String
        Public strTmpFileName19_2 As String
        Public strTmpFileName20_2 As String
        Public strTmpFileName21_2 As String
        Public strTmpFileName22_2 As String
        Public strTmpFileName23_2 As String
        Public strTmpFileName24_2 As String
        Public strTmpFileName25_2 As String
        Public strTmpFileName26_2 As String
        Public strTmpFileName27_2 As String
        Public strTmpFileName28_2 As String
        Public strTmpFileName29_2 As String
        Public strTmpFileName30_2 As String
        Public strTmpFileName31_2 As String
        Public strTmpFileName32_2 As String
        ''' <summary>
        ''' Sized to 257 entries by MFlngCheckInput before any use. A structure that skipped that
        ''' ReDim would fail on the first indexed access, because the array would be Nothing.
        ''' </summary>
        Public strTmpFileName99() As String
        ''' <summary>
        ''' Filled entry by entry from strTmpFileName99 once the folder lookup succeeds. It stays
        ''' all Nothing when the set fails earlier.
        ''' </summary>
        Public strTmpFileName99_2() As String
    End Structure

    '====================================================
    '　メイン関数　ZipMakeSingle
    '　説明　申請書ＺＩＰファイルを作成
    '　　　　一括申請処理実行部から呼び出される
    '　作成日　平成15年9月11日
    '====================================================
    Public Function ZipMakeSingle(ByVal ZipFileName As String, ByRef IkkatuInData As basIkkatuRun.IkkatuFileSet) As Short

        ' Entry for one set: initialize, check input, build. Returns 0 on success and -1
        ' otherwise; each failed stage logs its own ErrLogMake code.
        Dim typIkkatuInfo As T_IkkatuInfo
        ' Holds the value returned to the caller.
        Dim intRet As Short

        ' Starts at failure. Every GoTo ZipEXIT above the success branch therefore reports -1
        ' without setting it again.
        intRet = -1

        ' Each run is bracketed by this start line and the end line at ZipEXIT, so the log shows
        ' where one set begins and ends.
        Call GSLogOut("◎標準形式申請書ZIPファイル化処理_メイン 開始")

        ' The settings file is named after the assembly and sits beside it; for example, App.exe
        ' reads App.ini from the same folder.
        mstrIniFileName = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".ini"
        ' Many later paths are relative, including WKdata\..., kousei_01.xml and the folder passed
        ' to Zip32s. The current directory must therefore be the application folder from here on.
        Call ChangeDir(My.Application.Info.DirectoryPath)
        ' Kept in the module for MFlngIkkatuSub, which logs it and passes it to Zip32s as the
        ' archive name. It is stored before initialization, so even a failed run leaves the module
        ' holding this set's name.
        mstrZipFileName = ZipFileName

        ' Kept in the module so MFlngCheckInput and MFlngIkkatuSub can read the input set without
        ' it being passed along.
        DataFileSet = IkkatuInData

        '初期処理
        If MFlngInitialize() <> 0 Then
            ' Each stage has its own code, -58, -59 or -60, so the error log shows which of the
            ' three stages stopped the set. intSinseiNum identifies the application in those
            ' entries.
            Call ErrLogMake(-58, intSinseiNum, "")
            ' Initialization logs its own failure detail. This line only marks the stage result at
            ' the main level.
            Call GSLogOut("×初期処理 異常終了")
            GoTo ZipEXIT
        End If
        ' Reached only when MFlngInitialize returned 0, meaning the settings were read and the
        ' numbered data folder exists.
        Call GSLogOut("●初期処理 正常終了")

        '入力データチェック
        If MFlngCheckInput(typIkkatuInfo) <> 0 Then
            ' No main-level log line follows, because MFlngCheckInput already logs which input was
            ' missing.
            Call ErrLogMake(-59, intSinseiNum, "")
            ' typIkkatuInfo may be partly filled at this point, but it is local and is discarded
            ' on return.
            GoTo ZipEXIT
        End If

        'メイン処理
        If MFlngIkkatu(typIkkatuInfo) <> 0 Then
            ' MFlngIkkatu returns nonzero when the work folder cannot be prepared or when
            ' MFlngIkkatuSub fails. Both cases get the same code here, with the detail left in the
            ' log.
            Call ErrLogMake(-60, intSinseiNum, "")
            ' The case folder and any partial files may remain, depending on how far
            ' MFlngIkkatuSub got and on the DeleteFile setting.
            Call GSLogOut("×標準形式申請書ZIPファイル化処理_メイン ZIPファイル化処理エラー")
            GoTo ZipEXIT
        Else
            '申請書案件フォルダ名セット
            IkkatuInData.strFolderName(intArrayNum) = typIkkatuInfo.typItem(intArrayNum).strFolderName2
            ' Success is logged only after the numbered folder name has been written back into the
            ' caller's IkkatuInData.
            Call GSLogOut("○標準形式申請書ZIPファイル化処理_メイン 正常終了")
            ' The only place that sets success.
            intRet = 0
        End If

' All three stages and the success branch meet here. Only the closing log line and the return
' value follow.
ZipEXIT:
        ' Errors from the closing log call are ignored so the return value is always set.
        On Error Resume Next

        ' Written on success and failure alike, so every start line in the log gets an end line.
        Call GSLogOut("●標準形式申請書ZIPファイル化処理_メイン 終了")

        ' Short result of 0 or -1. The stage-specific reason is in the error log, not in this
        ' value.
        ZipMakeSingle = intRet

    End Function

    '========================================
    '
    '　関数名　MFlngInitialize
    '
    '　機能　　初期処理
    '　　　　　　メイン処理を実行するのに必要な前処理を行います。
    '　戻り値　正常：0
    '　　　　　異常：0以外
    '　作成日　平成15年05月12日
    '
    '========================================
    Private Function MFlngInitialize() As Integer

        ' Reads settings and checks the numbered data folder. Returns 0 on success, the folder
        ' check result when that fails, and -1 on an error.
        Const mstrkaisyaName As String = "System"      '会社名（セクション名）
        ' Receives the folder check result so it can be both logged and returned.
        Dim intRet As Integer

        ' Any runtime error in reading settings or checking the folder goes to the handler, which
        ' logs it and resumes at the exit label with -1.
        On Error GoTo MFlngInitialize_err

        ' Preset to failure. The only assignment of 0 is after the folder check passes.
        MFlngInitialize = -1

        ' Paired with the success or failure line at the exit label.
        Call GSLogOut("○初期処理 開始")

        ' Only the set at intArrayNum is processed, so its index also serves as the upper bound of
        ' every per-set array.
        mlngIkkatuMaxCount = intArrayNum

        ' The logged value is the index of the set, not a count. For example, a third set with
        ' intArrayNum 2 logs 2.
        Call GSLogOut("・初期処理 セット数：" & CStr(mlngIkkatuMaxCount))

        ' Its return value is not checked, so initialization continues whatever it returns.
        Call GFlngCreateTetuzukiTable()

        ' Reads DataFolder from section System, falling back to the 元データ folder beside the
        ' application folder. 128 is the buffer length passed for the value.
        Call GFlngGetPrivateProfileString(mstrkaisyaName, "DataFolder", mstrDataFolderName, mstrIniFileName, My.Application.Info.DirectoryPath & "\..\元データ", 128)

        ' The path logged has no "(n)" suffix. The folders actually checked and read carry one.
        Call GSLogOut("・初期処理 元データフォルダ：" & mstrDataFolderName)

        ' This check uses the suffix from intFolderNum, while MFlngIkkatuSub copies from the
        ' folder suffixed with plngIndex + 1. Both are paths such as "<DataFolder>(1)".
        intRet = GFlngCheckFolder(mstrDataFolderName & "(" & CStr(intFolderNum) & ")")
        ' Any nonzero code from GFlngCheckFolder is treated as a missing or unusable folder.
        If intRet <> 0 Then
            Call GSLogOut("×初期処理 元データフォルダの確認エラー：" & mstrDataFolderName & "、復帰値＝" & CStr(intRet))
            ' The check's own code is returned instead of -1, so ZipMakeSingle can distinguish it
            ' in principle. ZipMakeSingle only tests it for nonzero.
            MFlngInitialize = intRet
            GoTo MFlngInitialize_exit
        End If

        ' Reached only after the settings read and the folder check both completed without error.
        MFlngInitialize = 0

' Both the normal path and the error handler end here, so exactly one result line is logged.
MFlngInitialize_exit:
        ' Logging problems in the closing lines do not change the result already set.
        On Error Resume Next

        If MFlngInitialize = 0 Then
            Call GSLogOut("○初期処理 正常終了")
        Else
            Call GSLogOut("×初期処理 異常終了")
        End If

        ' Keeps control from falling into the error handler below.
        Exit Function

' Entered only through On Error; it never changes the return value, which stays -1.
MFlngInitialize_err:
        Call GSLogOut("×初期処理 エラー " & Err.Number & "：" & Err.Description)
        ' Resume clears the error state before the exit label runs.
        Resume MFlngInitialize_exit

    End Function

    '========================================
    '
    '　関数名　MFlngCheckInput
    '
    '　機能　　入力データチェック
    '　　　　　　入力されたデータのチェックを行います。
    '　戻り値　正常：0
    '　　　　　異常：0以外
    '　備考　　呼び出し元：メイン関数「ZipMakeSingle」
    '
    '========================================
    Private Function MFlngCheckInput(ByRef ptypIkkatuInfo As T_IkkatuInfo) As Integer

        ' Copies the current set from DataFileSet into ptypIkkatuInfo, trimmed, and derives the
        ' numbered folder name and the normalized file name. Returns 0 only when the first
        ' certificate, the application file name and the folder lookup are all present.
        Dim intRet As Integer
        ' Holds the result of GFlngGetSinFolderName: negative, zero or positive.
        Dim lngRet As Integer
        Dim lngIndex As Integer
        Dim i As Integer
        Dim j As Integer

        ' A runtime error anywhere in the copying, such as an index past the bounds of a
        ' DataFileSet array, lands in the handler with intRet still -1.
        On Error GoTo MFlngCheckInput_err

        ' Stays -1 unless every check passes, so the function fails by default.
        intRet = -1

        ' Paired with the result line at the exit label.
        Call GSLogOut("○入力データチェック処理 開始")

        ' Reset on each call because the structure and the module counter outlive a single run.
        ptypIkkatuInfo.lngCount = 0

        '構成情報数、署名対象情報数を初期化
        ReDim ptypIkkatuInfo.strSyoumeisyo(mlngIkkatuMaxCount)
        ' Every per-set array is sized 0..mlngIkkatuMaxCount, which equals intArrayNum. For
        ' example, intArrayNum 3 gives four entries, 0 to 3, and only entry 3 is written.
        ReDim ptypIkkatuInfo.strSyoumeisyo_2(mlngIkkatuMaxCount)
        ReDim ptypIkkatuInfo.strSyoumeisyo_3(mlngIkkatuMaxCount)
        ReDim ptypIkkatuInfo.strSyoumeisyo_4(mlngIkkatuMaxCount)
        ReDim ptypIkkatuInfo.strSyoumeisyo_5(mlngIkkatuMaxCount)
        ' ReDim without Preserve creates fresh structures each call. No name from an earlier set
        ' can leak into this one through typItem.
        ReDim ptypIkkatuInfo.typItem(mlngIkkatuMaxCount)
        'ワークエリア用インデックスを初期化
        For i = 0 To mlngIkkatuMaxCount
            ' 257 entries, 0 to 256, matching every 0 To 256 loop over the extra attachment names.
            ' Changing this bound means changing all those loops.
            ReDim ptypIkkatuInfo.typItem(i).strTmpFileName99(256)
            ' The _2 array has the same 257 entries, so the index-by-index copy below never runs
            ' past its end.
            ReDim ptypIkkatuInfo.typItem(i).strTmpFileName99_2(256)
        Next

        ' Counted up below only for slots whose trimmed value is non-empty. Pass count in
        ' MFlngIkkatuSub is this value plus one.
        mIntSyoumeisyoCot = 0

        With ptypIkkatuInfo
            '申請書の処理が必要
            '証明書
            .strSyoumeisyo(intArrayNum) = Trim(DataFileSet.strSyoumeisyo(intArrayNum))
            ' A missing first certificate ends the check here. The extra certificates and file
            ' names are then not read, and intRet stays -1.
            If Len(.strSyoumeisyo(intArrayNum)) = 0 Then
                ' Only this log line is written; intRet stays -1, so the exit label logs the
                ' failure and ZipMakeSingle stops with code -59.
                Call GSLogOut("×入力データチェック処理 証明書発行情報未入力エラー")
            Else
                ' The first certificate is logged as read, after trimming.
                Call GSLogOut("証明書：" & .strSyoumeisyo(intArrayNum))
                '証明書２
                If Len(Trim(DataFileSet.strSyoumeisyo_2(intArrayNum))) = 0 Then
                Else
                    ' The slot keeps the trimmed value. Positions are kept: a filled slot 4 with
                    ' empty slots 2 and 3 sits in strSyoumeisyo_4, not moved forward.
                    .strSyoumeisyo_2(intArrayNum) = Trim(DataFileSet.strSyoumeisyo_2(intArrayNum))
                    ' For example, slots 2 and 4 filled and slots 3 and 5 empty give 2, so
                    ' MFlngIkkatuSub makes three signing passes.
                    mIntSyoumeisyoCot = mIntSyoumeisyoCot + 1
                    Call GSLogOut("証明書２：" & .strSyoumeisyo_2(intArrayNum))
                End If
                '証明書３
                If Len(Trim(DataFileSet.strSyoumeisyo_3(intArrayNum))) = 0 Then
                Else
                    ' Slot 3 follows the same rule as slot 2: kept only when non-empty after
                    ' trimming.
                    .strSyoumeisyo_3(intArrayNum) = Trim(DataFileSet.strSyoumeisyo_3(intArrayNum))
                    mIntSyoumeisyoCot = mIntSyoumeisyoCot + 1
                    Call GSLogOut("証明書３：" & .strSyoumeisyo_3(intArrayNum))
                End If
                '証明書４
                If Len(Trim(DataFileSet.strSyoumeisyo_4(intArrayNum))) = 0 Then
                Else
                    ' Slot 4 follows the same rule.
                    .strSyoumeisyo_4(intArrayNum) = Trim(DataFileSet.strSyoumeisyo_4(intArrayNum))
                    mIntSyoumeisyoCot = mIntSyoumeisyoCot + 1
                    Call GSLogOut("証明書４：" & .strSyoumeisyo_4(intArrayNum))
                End If
                '証明書５
                If Len(Trim(DataFileSet.strSyoumeisyo_5(intArrayNum))) = 0 Then
                Else
                    ' Slot 5 follows the same rule and is the last certificate slot.
                    ' MFlngIkkatuSub therefore numbers its per-pass copies from 1 to 5.
                    .strSyoumeisyo_5(intArrayNum) = Trim(DataFileSet.strSyoumeisyo_5(intArrayNum))
                    mIntSyoumeisyoCot = mIntSyoumeisyoCot + 1
                    Call GSLogOut("証明書５：" & .strSyoumeisyo_5(intArrayNum))
                End If
                '申請書ファイル（クライアント転送後）
                .typItem(intArrayNum).strFileName = Trim(DataFileSet.strSinseiFileName(intArrayNum))
                '　追加添付ファイル１
                .typItem(intArrayNum).strTmpFileName1 = Trim(DataFileSet.strTempFileName_1(intArrayNum))
                '　追加添付ファイル２
                .typItem(intArrayNum).strTmpFileName2 = Trim(DataFileSet.strTempFileName_2(intArrayNum))
                '　追加添付ファイル３
                .typItem(intArrayNum).strTmpFileName3 = Trim(DataFileSet.strTempFileName_3(intArrayNum))
                '　追加添付ファイル４
                .typItem(intArrayNum).strTmpFileName4 = Trim(DataFileSet.strTempFileName_4(intArrayNum))
                '　追加添付ファイル５
                .typItem(intArrayNum).strTmpFileName5 = Trim(DataFileSet.strTempFileName_5(intArrayNum))
                '　追加添付ファイル６
                .typItem(intArrayNum).strTmpFileName6 = Trim(DataFileSet.strTempFileName_6(intArrayNum))
                '　追加添付ファイル７
                .typItem(intArrayNum).strTmpFileName7 = Trim(DataFileSet.strTempFileName_7(intArrayNum))
                '　追加添付ファイル８
                .typItem(intArrayNum).strTmpFileName8 = Trim(DataFileSet.strTempFileName_8(intArrayNum))
                '　追加添付ファイル９
                .typItem(intArrayNum).strTmpFileName9 = Trim(DataFileSet.strTempFileName_9(intArrayNum))
                '　追加添付ファイル１０
                .typItem(intArrayNum).strTmpFileName10 = Trim(DataFileSet.strTempFileName_10(intArrayNum))
                '　追加添付ファイル１１
                .typItem(intArrayNum).strTmpFileName11 = Trim(DataFileSet.strTempFileName_11(intArrayNum))
                '　追加添付ファイル１２
                .typItem(intArrayNum).strTmpFileName12 = Trim(DataFileSet.strTempFileName_12(intArrayNum))
                '　追加添付ファイル１３
                .typItem(intArrayNum).strTmpFileName13 = Trim(DataFileSet.strTempFileName_13(intArrayNum))
                '　追加添付ファイル１４
                .typItem(intArrayNum).strTmpFileName14 = Trim(DataFileSet.strTempFileName_14(intArrayNum))
                '　追加添付ファイル１５
                .typItem(intArrayNum).strTmpFileName15 = Trim(DataFileSet.strTempFileName_15(intArrayNum))
                '　追加添付ファイル１６
                .typItem(intArrayNum).strTmpFileName16 = Trim(DataFileSet.strTempFileName_16(intArrayNum))
                '　追加添付ファイル１７
                .typItem(intArrayNum).strTmpFileName17 = Trim(DataFileSet.strTempFileName_17(intArrayNum))
                '　追加添付ファイル１８
                .typItem(intArrayNum).strTmpFileName18 = Trim(DataFileSet.strTempFileName_18(intArrayNum))
                '　追加添付ファイル１９
                .typItem(intArrayNum).strTmpFileName19 = Trim(DataFileSet.strTempFileName_19(intArrayNum))
                '　追加添付ファイル２０
                .typItem(intArrayNum).strTmpFileName20 = Trim(DataFileSet.strTempFileName_20(intArrayNum))
                '　追加添付ファイル２１
                .typItem(intArrayNum).strTmpFileName21 = Trim(DataFileSet.strTempFileName_21(intArrayNum))
                '　追加添付ファイル２２
                .typItem(intArrayNum).strTmpFileName22 = Trim(DataFileSet.strTempFileName_22(intArrayNum))
                '　追加添付ファイル２３
                .typItem(intArrayNum).strTmpFileName23 = Trim(DataFileSet.strTempFileName_23(intArrayNum))
                '　追加添付ファイル２４
                .typItem(intArrayNum).strTmpFileName24 = Trim(DataFileSet.strTempFileName_24(intArrayNum))
                '　追加添付ファイル２５
                .typItem(intArrayNum).strTmpFileName25 = Trim(DataFileSet.strTempFileName_25(intArrayNum))
                '　追加添付ファイル２６
                .typItem(intArrayNum).strTmpFileName26 = Trim(DataFileSet.strTempFileName_26(intArrayNum))
                '　追加添付ファイル２７
                .typItem(intArrayNum).strTmpFileName27 = Trim(DataFileSet.strTempFileName_27(intArrayNum))
                '　追加添付ファイル２８
                .typItem(intArrayNum).strTmpFileName28 = Trim(DataFileSet.strTempFileName_28(intArrayNum))
                '　追加添付ファイル２９
                .typItem(intArrayNum).strTmpFileName29 = Trim(DataFileSet.strTempFileName_29(intArrayNum))
                '　追加添付ファイル３０
                .typItem(intArrayNum).strTmpFileName30 = Trim(DataFileSet.strTempFileName_30(intArrayNum))
                '　追加添付ファイル３１
                .typItem(intArrayNum).strTmpFileName31 = Trim(DataFileSet.strTempFileName_31(intArrayNum))
                '　追加添付ファイル３２
                .typItem(intArrayNum).strTmpFileName32 = Trim(DataFileSet.strTempFileName_32(intArrayNum))
                '　追加添付ファイル９９
                For i = 0 To 256
                    ' The first index is the attachment slot and the second is the set. The source
                    ' must have at least 257 slot arrays, each long enough to reach intArrayNum.
                    .typItem(intArrayNum).strTmpFileName99(i) = Trim(DataFileSet.strTempFileName_99(i)(intArrayNum))
                Next

                ' An empty application file name skips the folder lookup and every name
                ' normalization below, so the _2 fields stay empty.
                If Len(.typItem(intArrayNum).strFileName) > 0 Then
                    ' The folder name is derived from the trimmed application file name, before
                    ' the "_01.xml" normalization.
                    lngRet = GFlngGetSinFolderName(.typItem(intArrayNum).strFileName, .typItem(intArrayNum).strFolderName)

                    ' Negative means an error and 0 means no folder name was found. Only a
                    ' positive result means strFolderName was filled in.
                    Select Case lngRet
                        ' The lookup's own error detail is not logged here. Only the general
                        ' failure is.
                        Case Is < 0
                            Call GSLogOut("×入力データチェック処理 異常終了")
                        ' A zero result leaves strFolderName unusable, so no numbered name is
                        ' built and the set fails.
                        Case 0
                            Call GSLogOut("×入力データチェック処理 フォルダ名を決定できませんでした。")
                        ' Only a positive result reaches the naming, copying and counting steps.
                        Case Else
                            'フォルダ名の重複を避ける為、申請書案件フォルダ名(n)でセット
                            With ptypIkkatuInfo.typItem(intArrayNum)
                                ' Example: folder "ABC" for the set at index 0 becomes "ABC(1)".
                                ' ZipMakeSingle hands this numbered name back to the caller.
                                .strFolderName2 = .strFolderName & "(" & CStr(intArrayNum + 1) & ")"
                                ' strFileName keeps the trimmed input and is only tested for
                                ' emptiness. The copies, the link file, the case folder and the
                                ' cleanup all use strFileName2.
                                .strFileName2 = .strFileName

                                ' The two named files are used exactly as given; every other name
                                ' is forced to end in "_01.xml". The test for those two names and
                                ' the "_01" test are case sensitive, but the "_01.xml" test is
                                ' not.
                                If .strFileName2 <> "torisageirai.xml" And .strFileName2 <> "torisageshinsei.xml" Then
                                    '_01.xml がない場合に追加
                                    If Right(.strFileName2, 3) = "_01" Then
                                        ' For example, "abc_01" becomes "abc_01.xml", which the
                                        ' next test then leaves alone.
                                        .strFileName2 = .strFileName2 & ".xml"
                                    End If
                                    ' The test compares the last seven characters in lower case.
                                    ' So "ABC_01.XML" is kept as is, while "abc.xml" fails the
                                    ' test and becomes "abc.xml_01.xml".
                                    If LCase(Right(.strFileName2, 7)) <> "_01.xml" Then
                                        ' The name gains the suffix even when it already has a
                                        ' different extension, as the "abc.xml" example shows.
                                        .strFileName2 = .strFileName2 & "_01.xml"
                                    End If
                                End If

                                ' The copy, link and delete steps use the _2 names, while most
                                ' emptiness tests read the plain fields. Both must hold the same
                                ' text for those steps to agree on which files exist.
                                .strTmpFileName1_2 = .strTmpFileName1
                                .strTmpFileName2_2 = .strTmpFileName2
                                .strTmpFileName3_2 = .strTmpFileName3
                                .strTmpFileName4_2 = .strTmpFileName4
                                .strTmpFileName5_2 = .strTmpFileName5
                                .strTmpFileName6_2 = .strTmpFileName6
                                .strTmpFileName7_2 = .strTmpFileName7
                                .strTmpFileName8_2 = .strTmpFileName8
                                .strTmpFileName9_2 = .strTmpFileName9
                                .strTmpFileName10_2 = .strTmpFileName10
                                .strTmpFileName11_2 = .strTmpFileName11
                                .strTmpFileName12_2 = .strTmpFileName12
                                .strTmpFileName13_2 = .strTmpFileName13
                                .strTmpFileName14_2 = .strTmpFileName14
                                .strTmpFileName15_2 = .strTmpFileName15
                                .strTmpFileName16_2 = .strTmpFileName16
                                .strTmpFileName17_2 = .strTmpFileName17
                                .strTmpFileName18_2 = .strTmpFileName18
                                .strTmpFileName19_2 = .strTmpFileName19
                                .strTmpFileName20_2 = .strTmpFileName20
                                .strTmpFileName21_2 = .strTmpFileName21
                                .strTmpFileName22_2 = .strTmpFileName22
                                .strTmpFileName23_2 = .strTmpFileName23
                                .strTmpFileName24_2 = .strTmpFileName24
                                .strTmpFileName25_2 = .strTmpFileName25
                                .strTmpFileName26_2 = .strTmpFileName26
                                .strTmpFileName27_2 = .strTmpFileName27
                                .strTmpFileName28_2 = .strTmpFileName28
                                .strTmpFileName29_2 = .strTmpFileName29
                                .strTmpFileName30_2 = .strTmpFileName30
                                .strTmpFileName31_2 = .strTmpFileName31
                                .strTmpFileName32_2 = .strTmpFileName32

                                For i = 0 To 256
                                    ' Copies all 257 entries, empty ones included, so both arrays
                                    ' have the same empty and filled positions.
                                    .strTmpFileName99_2(i) = .strTmpFileName99(i)
                                Next

                                '有効件数インクリメント
                                ptypIkkatuInfo.lngCount = ptypIkkatuInfo.lngCount + 1
                                '有効件数が０件の場合エラー
                                If ptypIkkatuInfo.lngCount = 0 Then
                                    Call GSLogOut("×入力データチェック処理 処理対象なし。異常終了")
                                Else
                                    ' Only this branch sets 0. An empty first certificate, an
                                    ' empty application file name or a failed folder lookup leaves
                                    ' intRet at -1, so ZipMakeSingle stops.
                                    intRet = 0
                                End If
                            End With
                    End Select

                    '復帰値＝０：正常終了、-1：異常終了
                Else
                    '入力データ数が０件の場合

                    Call GSLogOut("×入力データチェック処理 データなし エラー")

                End If
            End If
        End With

' Reached by falling out of the With block or by Resume from the handler.
MFlngCheckInput_exit:
        ' The result lines and the assignment below run even if logging raises an error.
        On Error Resume Next

        ' Reports the outcome from intRet, not from the function value, which is set only on the
        ' next line.
        If intRet = 0 Then
            Call GSLogOut("○入力データチェック処理 正常終了")
        Else
            Call GSLogOut("×入力データチェック処理 異常終了")
        End If
        ' The caller sees 0 or -1. GFlngGetSinFolderName's own code is not passed on.
        MFlngCheckInput = intRet

        Exit Function

' Entered only through On Error.
MFlngCheckInput_err:
        Call GSLogOut("×入力データチェック処理 エラー " & Err.Number & "：" & Err.Description)
        ' ptypIkkatuInfo may be left half filled; the caller stops on the -1 and does not use it.
        Resume MFlngCheckInput_exit

    End Function

    '========================================
    '　関数名　MFlngIkkatu
    '　機能　　一括申請処理（メイン）
    '　戻り値　正常：0
    '　　　　　異常：0以外
    '　備考　　再申請では、申請書パス名に(n)が不要
    '　作成日　平成15年09月11日：一括申請処理_標準.basから流用
    '========================================
    Private Function MFlngIkkatu(ByRef ptypIkkatuInfo As T_IkkatuInfo) As Integer

        ' Clears and recreates WKdata, runs MFlngIkkatuSub for the current set, then clears WKdata
        ' again if the DeleteFile setting allows. An empty application file name skips the build
        ' and still returns 0.
        Dim strWorkFolderName As String
        Dim strStopErrMsg As String
        Dim intRet As Integer

        ' A runtime error in the work folder handling or in MFlngIkkatuSub's return path goes to
        ' the handler and then to the exit label with -1.
        On Error GoTo MFlngIkkatu_err

        ' Preset to failure. Only the end of the Else block sets 0.
        MFlngIkkatu = -1

        ' Paired with the result line at the exit label, except on the early Exit Function below.
        Call GSLogOut("○一括申請処理（メイン） 開始")

        '　ワークフォルダ名　構成
        strWorkFolderName = My.Application.Info.DirectoryPath & "\" & mstrWorkFolderName

        'ワークフォルダ内のファイル削除
        intRet = GFlngDeleteFiles(strWorkFolderName)
        ' A negative result skips the whole Else block and falls through to the exit label with
        ' -1.
        If intRet < 0 Then
            ' The work folder is left as is and MFlngIkkatuSub never runs.
            Call GSLogOut("×一括申請処理（メイン） ワークフォルダ内のファイル削除エラー：" & strWorkFolderName & "、復帰値＝" & CStr(intRet))
        Else
            'ワークフォルダ作成
            Call GFlngCreateFolder(strWorkFolderName)
            'ワークフォルダの存在を確認する
            intRet = GFlngCheckFolder(strWorkFolderName)
            ' GFlngCreateFolder's result is not checked. This existence check alone decides
            ' whether to continue.
            If intRet <> 0 Then
                ' The check's code is logged and returned as the function value.
                Call GSLogOut("×一括申請処理（メイン） ワークフォルダの確認エラー：" & strWorkFolderName & "、復帰値＝" & CStr(intRet))
                MFlngIkkatu = intRet
                ' Exit Function here skips the exit label, so neither the DeleteFile cleanup nor
                ' the closing log runs on this path.
                Exit Function
            End If

            ' Works on the item for the current set only, the same index MFlngCheckInput filled.
            With ptypIkkatuInfo.typItem(intArrayNum)
                ' ZipMakeSingle calls this function only after MFlngCheckInput succeeded, and that
                ' requires a non-empty file name, so this test passes on that path.
                If Len(.strFileName) > 0 Then
                    '申請書案件フォルダの申請書コピー作成
                    intRet = MFlngIkkatuSub(ptypIkkatuInfo, intArrayNum, ptypIkkatuInfo.typItem(intArrayNum), strWorkFolderName)
                    ' MFlngIkkatuSub logs its own detail. This line only marks the failure at this
                    ' level before the cleanup at the exit label.
                    If intRet <> 0 Then
                        Call GSLogOut("×一括申請処理（メイン） 一括申請処理（標準）エラー")
                        ' Skips the setting of 0 below; the exit label still clears WKdata when
                        ' DeleteFile allows.
                        GoTo MFlngIkkatu_exit
                    End If
                    ' DeleteFile defaults to 1, so WKdata is cleared unless the setting is 0.
                    If GetPrivateProfileInt("System", "DeleteFile", 1, mstrIniFileName) Then
                        'ワークフォルダ内のファイル削除
                        intRet = GFlngDeleteFiles(strWorkFolderName)
                    End If
                End If
            End With

            ' The work folder has been cleared (DeleteFile on) or left in place (DeleteFile 0).
            ' The ZIP was written by MFlngIkkatuSub.
            MFlngIkkatu = 0

        End If

' Reached after success, after a failing MFlngIkkatuSub and after a runtime error. The early Exit
' Function above is the one path that bypasses it.
MFlngIkkatu_exit:
        ' The cleanup and result lines below run even if they raise errors themselves.
        On Error Resume Next

        'INIファイル設定が１なら対応ファイルを確実に削除
        If GetPrivateProfileInt("System", "DeleteFile", 1, mstrIniFileName) Then
            'ワークフォルダ内のファイル削除
            intRet = GFlngDeleteFiles(strWorkFolderName)
        End If

        ' The result line reflects the function value set above, 0 or the failure value.
        If MFlngIkkatu = 0 Then
            Call GSLogOut("○一括申請処理（メイン） 正常終了")
        Else
            Call GSLogOut("×一括申請処理（メイン） 異常終了")
        End If

        ' Keeps control from falling into the error handler.
        Exit Function

' Entered only through On Error, with the function value still -1.
MFlngIkkatu_err:
        Call GSLogOut("×一括申請処理（メイン） エラー " & Err.Number & "：" & Err.Description)
        ' Resuming at the exit label means the DeleteFile cleanup still runs after an error.
        Resume MFlngIkkatu_exit

    End Function


    '========================================
    '　関数名　MFlngIkkatuSub
    '　機能　　一括申請処理（メイン）
    '　戻り値　正常：0
    '　　　　　異常：0以外
    '　作成日　平成15年09月11日：一括申請処理_標準.basから流用
    '========================================
    Private Function MFlngIkkatuSub(ByRef ptypIkkatuInfo As T_IkkatuInfo, ByVal plngIndex As Integer, ByRef ptypItem As T_IkkatuInfoItem, ByVal pstrWorkFolderName As String) As Integer

        ' Builds one set. It copies the inputs from the numbered data folder into the application
        ' folder and signs once per certificate. It then builds kousei.xml, fills the case folder,
        ' zips it and deletes the staged files. Any failing step jumps to the exit label with -1
        ' or the failing return value.
        Dim strLinkFileName As String
        Dim strToriName As String
        Dim strStopErrMsg As String
        Dim intRet As Integer
        ' The current directory at entry. ZipMakeSingle set it to the application folder, so this
        ' is normally that folder.
        Dim strSaveDir As String
        Dim strWork As String
        Dim strSinseiFolderName As String
        Dim strToriSinseiFolderName As String
        Dim intCtr As Integer
        ' Used only for FileExists checks. Each Kill of an optional file below is guarded by one,
        ' since Kill raises an error when the file is missing.
        Dim fso As New Scripting.FileSystemObject
        Dim i As Integer
        Dim iCount As Integer
        ' Passed to GFlngWaitTime, first as 20 between flmake attempts and later as lngWaitB
        ' before deletions.
        Dim lngWait As Long

        On Error GoTo MFlngIkkatuSub_err

        ' Pass number of the signing loop, from 0 up to mIntSyoumeisyoCot. It also picks the
        ' shou_n and sigdt_n copy names.
        Dim intStatus As Short

        ' Preset to failure. Every GoTo to the exit label without its own value returns -1.
        MFlngIkkatuSub = -1
        ' Holds the first certificate from pass 0 until the loop ends.
        strWork = ""
        ' Carries the error text of the DLL steps into their log lines.
        strStopErrMsg = vbNullString

        Call GSLogOut("○一括申請処理（標準） 開始")
        ' Sets are numbered from 1 in the log, so index 0 logs as the first set.
        Call GSLogOut("・一括申請処理（標準） " & CStr(plngIndex + 1) & "セット目　処理開始")
        ' Saved so the exit path can restore the caller's current directory.
        strSaveDir = CurDir()
        '申請書コピー格納フォルダ名作成
        strSinseiFolderName = My.Application.Info.DirectoryPath & "\" & ptypItem.strFolderName2
        Call GSLogOut("・一括申請処理（標準） 申請書案件フォルダ名：" & strSinseiFolderName)

        '申請書コピー格納フォルダ作成
        Call GSLogOut("・一括申請処理（標準） (1) 申請書案件フォルダ作成および元データを実行フォルダに転送")
        '  確認
        intRet = GFlngCreateFolder(strSinseiFolderName)
        ' The create result is overwritten; only this check decides whether the case folder can be
        ' used.
        intRet = GFlngCheckFolder(strSinseiFolderName)
        If intRet <> 0 Then
            ' -61 records only the folder's own name, without its path.
            Call ErrLogMake(-61, intSinseiNum, GetFileName(strSinseiFolderName))
            Call GSLogOut("×一括申請処理（標準） フォルダの確認エラー：" & strSinseiFolderName & "、復帰値＝" & CStr(intRet))
            ' The folder check's code is returned as is.
            MFlngIkkatuSub = intRet
            GoTo MFlngIkkatuSub_exit
        End If

        '元データのフォルダから構成管理ファイルを実行フォルダにコピー
        Call GSLogOut("・一括申請処理（標準） 構成管理ファイルを実行フォルダに転送：" & mstrDataFolderName & "\" & "kousei_01.xml → " & My.Application.Info.DirectoryPath & "\" & "kousei_01.xml")
        ' Sources come from the data folder numbered plngIndex + 1; for example, index 0 reads
        ' "<DataFolder>(1)\kousei_01.xml". The later existence checks look for the copies in the
        ' application folder.
        intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & "kousei_01.xml", My.Application.Info.DirectoryPath & "\" & "kousei_01.xml")
        ' A failed copy leaves the function value at -1 and writes no ErrLogMake entry here.
        ' Anything already copied is handled by the exit-label cleanup.
        If intRet <> 0 Then
            GoTo MFlngIkkatuSub_exit
        End If

        '元データのフォルダから申請書ファイルを実行フォルダにコピー
        Call GSLogOut("・一括申請処理（標準） 申請書ファイルを実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strFileName2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2)
        ' Uses the normalized name, so the data folder must hold the file under the "_01.xml" form
        ' built in MFlngCheckInput.
        intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2)
        ' Stops before any attachment is staged, so only kousei_01.xml needs cleanup.
        If intRet <> 0 Then
            GoTo MFlngIkkatuSub_exit
        End If

        '元データのフォルダから添付ファイルを実行フォルダにコピー
        If Len(ptypItem.strTmpFileName1) > 0 Then
            ' The _2 name is used for both source and destination, so the staged copy keeps the
            ' name it has in the data folder.
            Call GSLogOut("・一括申請処理（標準） 添付ファイル１を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName1_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName1_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        ' Slot 2 follows the same copy rule as slot 1.
        If Len(ptypItem.strTmpFileName2) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル２を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName2_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName2_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName3) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル３を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName3_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName3_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName4) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル４を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName4_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName4_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName5) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル５を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName5_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName5_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName6) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル６を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName6_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName6_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName7) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル７を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName7_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName7_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName8) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル８を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName8_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName8_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName9) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル９を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName9_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName9_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName10) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル１０を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName10_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName10_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName11) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル１１を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName11_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName11_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName12) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル１２を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName12_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName12_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName13) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル１３を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName13_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName13_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName14) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル１４を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName14_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName14_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName15) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル１５を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName15_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName15_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName16) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル１６を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName16_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName16_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName17) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル１７を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName17_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName17_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName18) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル１８を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName18_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName18_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName19) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル１９を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName19_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName19_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName20) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル２０を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName20_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName20_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName21) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル２１を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName21_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName21_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName22) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル２２を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName22_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName22_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName23) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル２３を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName23_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName23_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName24) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル２４を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName24_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName24_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName25) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル２５を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName25_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName25_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName26) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル２６を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName26_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName26_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName27) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル２７を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName27_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName27_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName28) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル２８を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName28_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName28_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName29) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル２９を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName29_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName29_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName30) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル３０を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName30_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName30_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        If Len(ptypItem.strTmpFileName31) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル３１を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName31_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName31_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        ' Slot 32 is the last fixed attachment slot. The extra slots follow in the loop below.
        If Len(ptypItem.strTmpFileName32) > 0 Then
            Call GSLogOut("・一括申請処理（標準） 添付ファイル３２を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName32_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2)
            intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName32_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2)
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If
        ' Extra attachments 0 to 256 are copied with empty entries skipped, so gaps between them
        ' are allowed.
        For intCtr = 0 To 256
            ' The emptiness test reads strTmpFileName99 and the copy uses strTmpFileName99_2.
            ' MFlngCheckInput made both identical.
            If Len(ptypItem.strTmpFileName99(intCtr)) > 0 Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル９９―" & CStr(intCtr) & "を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName99_2(intCtr) & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(intCtr))
                intRet = GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")" & "\" & ptypItem.strTmpFileName99_2(intCtr), My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(intCtr))
                If intRet <> 0 Then
                    GoTo MFlngIkkatuSub_exit
                End If
            End If
        Next

        'lngCount = 構成管理情報数　ここまで(必要部分だけコピー)
        For intStatus = 0 To mIntSyoumeisyoCot
            ' Pass n puts the nth filled extra certificate into the first slot, because
            ' MFlngCreateLinkFile writes only strSyoumeisyo(plngIndex) as the first link line.
            ' Empty slots among 2 to 5 are skipped, since mIntSyoumeisyoCot counts how many
            ' slots are filled but not which ones.
            Select Case intStatus
                ' Pass 0 keeps the first certificate in the slot and saves it for restoring after
                ' the loop.
                Case 0
                    '証明書情報をバックアップ
                    strWork = ptypIkkatuInfo.strSyoumeisyo(plngIndex)
                Case Else
                    ' For example, with slots 3 and 5 filled, pass 1 signs with slot 3 and pass 2
                    ' with slot 5. A pass beyond the filled count would receive "".
                    ptypIkkatuInfo.strSyoumeisyo(plngIndex) = MFstrGetExtraSyoumeisyo(ptypIkkatuInfo, plngIndex, intStatus)
            End Select

            'リンケージファイル作成
            intRet = MFlngCreateLinkFile(ptypIkkatuInfo, plngIndex, ptypItem, pstrWorkFolderName)
            ' MFlngCreateLinkFile also fails when the staged application file is missing from the
            ' application folder.
            If intRet <> 0 Then
                Call GSLogOut("×一括申請処理（標準） " & CStr(plngIndex + 1) & "セット目：リンケージファイル（" & "Xlink.txt）作成エラー")
                GoTo MFlngIkkatuSub_exit
            End If

            'リンケージファイル有無確認
            strLinkFileName = My.Application.Info.DirectoryPath & "\" & "WKdata\Xlink.txt"
            ' The link file and kousei_01.xml must both exist before flmake runs; if either is
            ' missing, the set aborts without calling it.
            If GFlngFopenCk(strLinkFileName) <> 0 Then
                Call GSLogOut("×一括申請処理（標準） リンケージファイル（" & strLinkFileName & "）有無異常")
                GoTo MFlngIkkatuSub_exit
            End If

            '構成管理ファイル有無確認
            strLinkFileName = My.Application.Info.DirectoryPath & "\kousei_01.xml"
            If GFlngFopenCk(strLinkFileName) <> 0 Then
                Call GSLogOut("×一括申請処理（標準） 構成ファイル（" & strLinkFileName & "）有無異常")
                GoTo MFlngIkkatuSub_exit
            End If

            Call GSLogOut("・一括申請処理（標準） (3) flmake() にて構成管理ファイルより、署名対象ファイル（" & "signT.xml）を作成")
            ' Reset on each pass, so each certificate gets its own three attempts.
            iCount = 0
            ' Retries flmake only while it returns 1; any other value, including 0, ends the loop
            ' at once. iCount passes 2 on the third return of 1, so flmake runs at most three
            ' times with two waits in between. If a wait itself reports failure, the loop also
            ' ends and intRet keeps the 1.
            Do
                ' flmake takes no arguments, so it works on the files in the current directory and
                ' WKdata staged above.
                intRet = flmake()
                ' Only 1 triggers a retry. 1 is also the value mapped to "fopen error kousei_01"
                ' below, so a lasting failure of that kind ends with -65.
                If intRet = 1 Then
                    iCount = iCount + 1
                    ' With iCount 3 the loop ends without waiting again. intRet then still holds
                    ' 1.
                    If iCount > 2 Then
                        Exit Do
                    Else
                        ' The value 20 is passed to GFlngWaitTime before the next attempt.
                        lngWait = 20
                        ' If the wait itself fails, the loop ends with intRet still 1.
                        If (GFlngWaitTime(lngWait) <> 0) Then
                            Exit Do
                        End If
                    End If
                Else
                    ' Reached on 0 and on every other return value, with no retry.
                    Exit Do
                End If
            Loop

            ' The error texts tie return 1 to opening kousei_01 and return 2 to signT.xml. Each
            ' return value gets its own ErrLogMake code, and any nonzero value stops the set
            ' before Vc_sig.exe runs.
            Select Case intRet
                ' Success falls through with no error text set.
                Case 0
                ' Codes -65 to -68 are written once per failing pass; the set stops right after.
                Case 1
                    strStopErrMsg = "fopen error kousei_01"
                    Call ErrLogMake(-65, intSinseiNum, "")
                Case 2
                    '署名対象ファイル（xsltファイルにより変換）
                    strStopErrMsg = "fopen error signT.xml"
                    Call ErrLogMake(-66, intSinseiNum, "")
                ' A return of 3 is logged with -67.
                Case 3
                    '申請書ファイル
                    strStopErrMsg = "<構成情報> なし：コピー元ファイル不正"
                    Call ErrLogMake(-67, intSinseiNum, "")
                ' Every other nonzero return shares -68, with the number kept in the log text.
                Case Else
                    strStopErrMsg = "その他のエラー（詳細不明）No = " & CStr(intRet)
                    Call ErrLogMake(-68, intSinseiNum, "")
            End Select

            ' Any nonzero flmake result ends the set here, before kousei_01.xml is copied to
            ' WKdata.
            If intRet <> 0 Then
                Call GSLogOut("×一括申請処理（標準） " & CStr(plngIndex + 1) & "セット目：flmake() エラー。:" & strStopErrMsg)
                GoTo MFlngIkkatuSub_exit
            Else

                ' The log names the data folder as source, while the copy below reads the staged
                ' kousei_01.xml from the current directory.
                Call GSLogOut("・一括申請処理（標準） 構成管理ファイルをワークフォルダに転送：" & mstrDataFolderName & "\kousei_01.xml" & " → " & "WKdata\kousei_01.xml")
                ' Both paths are relative, so they resolve against the current directory, which
                ' ZipMakeSingle set to the application folder. They point to the same WKdata files
                ' as the absolute paths elsewhere only while that holds. The copy is made again on
                ' every pass after flmake succeeds.
                intRet = GFlngFCopy(mstrKouseiKanriFile, "WKdata\kousei_01.xml")
                ' A failed copy ends the set with -1 and no ErrLogMake entry.
                If intRet <> 0 Then
                    GoTo MFlngIkkatuSub_exit
                End If
            End If
            ' Cleared so a later failure message does not carry flmake's text.
            strStopErrMsg = vbNullString

            Call GSLogOut("・一括申請処理（標準） (4) Vc_sig.exe にて署名対象ファイル（signT.xml）・申請書ファイル・証明書より、")
            Call GSLogOut("・一括申請処理（標準）     証明データファイル（ssig.xml）を作成")
            ' MFlngVc_sig runs Vc_sig.exe and checks siglog.txt. A certificate problem can stop
            ' the batch at a message box inside it.
            intRet = MFlngVc_sig(ptypIkkatuInfo, plngIndex, ptypItem, pstrWorkFolderName)
            If intRet <> 0 Then
                Call GSLogOut("×一括申請処理（標準） " & CStr(plngIndex + 1) & "セット目：証明データファイル（" & "ssig.xml）作成エラー")
                GoTo MFlngIkkatuSub_exit
            Else
                Call GSLogOut("・一括申請処理（標準） (5) 申請書ファイル、添付ファイルを申請書案件フォルダに転送")
                Call GSLogOut("・一括申請処理（標準）     証明データファイルをワークフォルダに転送")
                '申請書コピー
                If intStatus = mIntSyoumeisyoCot Then
                    Call GSLogOut("・一括申請処理（標準） 申請書ファイル　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2 & " → " & strSinseiFolderName & "\" & ptypItem.strFileName2)
                    ' Copied from the staged copy in the application folder, not from the data
                    ' folder.
                    intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, strSinseiFolderName & "\" & ptypItem.strFileName2)
                    If intRet <> 0 Then
                        GoTo MFlngIkkatuSub_exit
                    End If

                    ' Attachment 1 follows the same pattern as the application file: staged copy
                    ' to case folder under the _2 name.
                    If Len(ptypItem.strTmpFileName1) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル１　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName1_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName1_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName2) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル２　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName2_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName2_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName3) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル３　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName3_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName3_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName4) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル４　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName4_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName4_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName5) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル５　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName5_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName5_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName6) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル６　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName6_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName6_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName7) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル７　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName7_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName7_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName8) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル８　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName8_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName8_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName9) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル９　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName9_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName9_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName10) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル１０　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName10_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName10_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName11) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル１１　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName11_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName11_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName12) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル１２　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName12_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName12_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName13) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル１３　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName13_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName13_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName14) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル１４　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName14_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName14_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName15) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル１５　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName15_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName15_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName16) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル１６　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName16_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName16_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName17) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル１７　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName17_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName17_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName18) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル１８　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName18_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName18_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName19) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル１９　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName19_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName19_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName20) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル２０　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName20_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName20_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName21) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル２１　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName21_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName21_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName22) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル２２　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName22_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName22_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName23) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル２３　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName23_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName23_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName24) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル２４　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName24_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName24_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName25) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル２５　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName25_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName25_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName26) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル２６　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName26_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName26_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName27) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル２７　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName27_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName27_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName28) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル２８　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName28_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName28_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName29) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル２９　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName29_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName29_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName30) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル３０　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName30_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName30_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName31) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル３１　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName31_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName31_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    If Len(ptypItem.strTmpFileName32) > 0 Then
                        Call GSLogOut("・一括申請処理（標準） 添付ファイル３２　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2 & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName32_2)
                        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2, strSinseiFolderName & "\" & ptypItem.strTmpFileName32_2)
                        If intRet <> 0 Then
                            GoTo MFlngIkkatuSub_exit
                        End If
                    End If

                    ' The extra attachments go into the case folder under the same names they were
                    ' staged with.
                    For intCtr = 0 To 256
                        If Len(ptypItem.strTmpFileName99(intCtr)) > 0 Then
                            Call GSLogOut("・一括申請処理（標準） 添付ファイル９９(" & CStr(intCtr) & ")　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(intCtr) & " → " & strSinseiFolderName & "\" & ptypItem.strTmpFileName99_2(intCtr))
                            intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(intCtr), strSinseiFolderName & "\" & ptypItem.strTmpFileName99_2(intCtr))
                            If intRet <> 0 Then
                                GoTo MFlngIkkatuSub_exit
                            End If
                        End If
                    Next

                End If
                ' ssig.xml is copied into WKdata on every pass, replacing the previous pass's
                ' copy.
                Call GSLogOut("・一括申請処理（標準） 証明データファイル　コピー：" & My.Application.Info.DirectoryPath & "\" & "ssig.xml" & " → " & "WKdata\ssig.xml")
                ' Copied only after MFlngVc_sig returned 0, so WKdata\ssig.xml always comes from a
                ' successful run on this pass.
                intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & "ssig.xml", "WKdata\ssig.xml")
                If intRet <> 0 Then
                    GoTo MFlngIkkatuSub_exit
                End If


                Call GSLogOut("・一括申請処理（標準） (6) diflmk_s() にて証明データファイルより、ダイジェストファイル（dig.txt））、証明書ファイル（shou.txt）を作成")
                ' Return values 1 to 4 each get their own ErrLogMake code. Any nonzero value stops
                ' the set before sinsei.exe runs and before shou.txt is copied.
                intRet = diflmk_s()
                ' The function value stays -1 on this path; the DLL's code appears only in the log
                ' text and the ErrLogMake code.
                If intRet <> 0 Then
                    strStopErrMsg = "復帰値＝" & CStr(intRet)
                    Select Case intRet
                        Case 1
                            'オープンエラー
                            Call ErrLogMake(-72, intSinseiNum, "")
                        Case 2
                            '読込みエラー
                            Call ErrLogMake(-73, intSinseiNum, "")
                        Case 3
                            '複数選択エラー
                            Call ErrLogMake(-74, intSinseiNum, "")
                        Case 4
                            '処理結果登録エラー
                            Call ErrLogMake(-75, intSinseiNum, "")
                        ' Any value other than 1 to 4 falls to -76.
                        Case Else
                            'その他のエラー
                            Call ErrLogMake(-76, intSinseiNum, "")
                    End Select
                    Call GSLogOut("×一括申請処理（標準） " & CStr(plngIndex + 1) & "セット目：diflmk_s() エラー。" & strStopErrMsg)
                    ' The current pass's shou.txt is not copied to its numbered name on this path.
                    GoTo MFlngIkkatuSub_exit
                End If
                ' diflmk_s writes shou.txt under the same name on every pass, so it is copied to
                ' shou_<pass + 1>.txt before the next pass overwrites it. Example: the third
                ' certificate (intStatus 2) ends up in shou_3.txt. The cleanup deletes shou_1 to
                ' shou_5, matching the five certificate slots.
                intRet = GFlngFCopy("WKdata\shou.txt", "WKdata\shou_" & CStr(intStatus + 1) & ".txt")
                ' A failed copy stops the set before sinsei.exe runs for this pass.
                If intRet <> 0 Then
                    GoTo MFlngIkkatuSub_exit
                End If


                Call GSLogOut("・一括申請処理（標準） (7) sinsei.exe にて、ダイジェストファイルより、署名値を作成し、署名値ファイル（sigdt.txt）を作成")
                ' MFlngSinsei needs WKdata\dig.txt from diflmk_s and reports through the same
                ' siglog.txt name as Vc_sig.exe.
                intRet = MFlngSinsei(ptypIkkatuInfo, plngIndex, ptypItem, pstrWorkFolderName)
                If intRet <> 0 Then
                    Call GSLogOut("×一括申請処理（標準） " & CStr(plngIndex + 1) & "セット目：署名値ファイル（" & "sigdt.txt）作成エラー")
                    GoTo MFlngIkkatuSub_exit
                End If
                ' The same rule applies to the signature value. sigdt.txt from each sinsei.exe run
                ' is kept as sigdt_<pass + 1>.txt, for example sigdt_1.txt for the first
                ' certificate.
                intRet = GFlngFCopy("WKdata\sigdt.txt", "WKdata\sigdt_" & CStr(intStatus + 1) & ".txt")
                ' The loop moves on to the next certificate only after both numbered copies for
                ' this pass exist.
                If intRet <> 0 Then
                    GoTo MFlngIkkatuSub_exit
                End If
            End If
        Next

        ' Puts the first certificate back into its slot after the loop overwrote it with the extra
        ' ones. Only a loop that finishes every pass reaches this line; the GoTo exits inside the
        ' loop pass it by, and the slot then keeps the certificate of the pass that stopped.
        ptypIkkatuInfo.strSyoumeisyo(plngIndex) = strWork

        ' The log line is written before the CheckTorikeshi test, so it also appears when xmlmk_s
        ' is skipped.
        Call GSLogOut("・一括申請処理（標準） (8) xmlmk_s() にて構成ファイル、ダイジェストファイル、証明書ファイル、署名値ファイルより、送信用構成管理ファイル（" & "kousei.xml）を作成")
        '取信フラグチェック
        If CheckTorikeshi(DataFileSet.strProceId(intArrayNum), DataFileSet.strSinseiNo(intArrayNum)) = 0 Then
            ' Reached only when CheckTorikeshi returns 0 for this set's process ID and application
            ' number. Any other value takes the copy branch below.
            intRet = xmlmk_s()
            ' Any nonzero return ends the set before kousei.xml is copied to the case folder.
            If intRet <> 0 Then
                strStopErrMsg = "復帰値＝" & CStr(intRet)
                Select Case intRet
                    Case 1
                        '　構成ファイルエラー　fopenエラー
                        Call ErrLogMake(-80, intSinseiNum, "")
                    Case 2
                        '　ダイジェストファイルエラー　fopenエラー
                        Call ErrLogMake(-81, intSinseiNum, "")
                    Case 3
                        '　証明書ファイルエラー　fopenエラー
                        Call ErrLogMake(-82, intSinseiNum, "")
                    Case 4
                        '　署名結果ファイルエラー　fopenエラー
                        Call ErrLogMake(-83, intSinseiNum, "")
                    Case 5
                        '　送信用構成ファイルエラー　fopenエラー
                        Call ErrLogMake(-84, intSinseiNum, "")
                    ' Values other than 1 to 5 share -85.
                    Case Else
                        '　その他のエラー
                        Call ErrLogMake(-85, intSinseiNum, "")
                End Select
                Call GSLogOut("×一括申請処理（標準） " & CStr(plngIndex + 1) & "セット目：xmlmk_s() エラー。" & strStopErrMsg)
                GoTo MFlngIkkatuSub_exit
            End If
        Else
            ' This path copies WKdata\kousei_01.xml, placed there after flmake, to
            ' WKdata\kousei.xml as is. The numbered shou and sigdt copies are not used on this
            ' path.
            Call GSLogOut("・一括申請処理（標準） (8) xmlmk_s() SKIP !!")
            ' Both paths here are absolute, unlike the relative copy that put kousei_01.xml into
            ' WKdata.
            intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & "WKdata\kousei_01.xml" _
                , My.Application.Info.DirectoryPath & "\" & "WKdata\kousei.xml")
            If intRet <> 0 Then
                GoTo MFlngIkkatuSub_exit
            End If
        End If

        Call GSLogOut("・一括申請処理（標準） (9) 送信用構成管理ファイル（" & "kousei.xml）を申請書案件フォルダに転送")
        Call GSLogOut("・一括申請処理（標準） 送信用構成管理ファイル　コピー：" & My.Application.Info.DirectoryPath & "\" & "WKdata\" & "kousei.xml" & " → " & strSinseiFolderName & "\" & "kousei.xml")
        ' kousei.xml joins the application file and attachments copied on the last pass, so the
        ' case folder holds everything the archive needs before the deletions below.
        intRet = GFlngFCopy(My.Application.Info.DirectoryPath & "\" & "WKdata\" & "kousei.xml", strSinseiFolderName & "\" & "kousei.xml")
        ' A failed copy leaves the case folder without kousei.xml, and the set fails before any
        ' ZIP is made.
        If intRet <> 0 Then
            GoTo MFlngIkkatuSub_exit
        End If

        ' 実行フォルダ内リンケージファイル、各申請書を削除(ファイル操作の同期を取る)
        Call GSLogOut("・一括申請処理（標準） 実行ホルダ内添付ファイル  削除")
        ' lngWaitB is a shared wait value used before both the deletions here and those at the
        ' exit label.
        lngWait = lngWaitB
        ' The wait's own result is not checked; the deletions go ahead regardless.
        Call GFlngWaitTime(lngWait)

        ' Only attachment 1 is checked before deletion. Kill raises an error for a missing file,
        ' and that error jumps to the handler. So any staged attachment that has vanished fails
        ' the set before the ZIP is made.
        If Len(ptypItem.strTmpFileName1) > 0 Then
            ' The path built here is the staged copy in the application folder, not the one in the
            ' case folder.
            strLinkFileName = My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2
            If GFlngFopenCk(strLinkFileName) <> 0 Then
                ' The check failing leaves the function value at -1, so the set fails without
                ' zipping.
                Call GSLogOut("× 添付１ファイルの有無異常：" & strLinkFileName)
                GoTo MFlngIkkatuSub_exit
            End If
            ' Removes the staged copy only; the case folder keeps its own copy for the ZIP.
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2)
        End If
        If Len(ptypItem.strTmpFileName2) > 0 Then
            ' Attachments 2 to 32 are deleted without a prior check; a missing one raises an error
            ' and the handler ends the set.
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2)
        End If
        If Len(ptypItem.strTmpFileName3) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2)
        End If
        If Len(ptypItem.strTmpFileName4) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2)
        End If
        If Len(ptypItem.strTmpFileName5) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2)
        End If
        If Len(ptypItem.strTmpFileName6) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2)
        End If
        If Len(ptypItem.strTmpFileName7) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2)
        End If
        If Len(ptypItem.strTmpFileName8) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2)
        End If
        If Len(ptypItem.strTmpFileName9) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2)
        End If
        If Len(ptypItem.strTmpFileName10) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2)
        End If
        If Len(ptypItem.strTmpFileName11) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2)
        End If
        If Len(ptypItem.strTmpFileName12) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2)
        End If
        If Len(ptypItem.strTmpFileName13) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2)
        End If
        If Len(ptypItem.strTmpFileName14) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2)
        End If
        If Len(ptypItem.strTmpFileName15) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2)
        End If
        If Len(ptypItem.strTmpFileName16) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2)
        End If
        If Len(ptypItem.strTmpFileName17) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2)
        End If
        If Len(ptypItem.strTmpFileName18) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2)
        End If
        If Len(ptypItem.strTmpFileName19) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2)
        End If
        If Len(ptypItem.strTmpFileName20) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2)
        End If
        If Len(ptypItem.strTmpFileName21) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2)
        End If
        If Len(ptypItem.strTmpFileName22) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2)
        End If
        If Len(ptypItem.strTmpFileName23) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2)
        End If
        If Len(ptypItem.strTmpFileName24) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2)
        End If
        If Len(ptypItem.strTmpFileName25) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2)
        End If
        If Len(ptypItem.strTmpFileName26) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2)
        End If
        If Len(ptypItem.strTmpFileName27) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2)
        End If
        If Len(ptypItem.strTmpFileName28) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2)
        End If
        If Len(ptypItem.strTmpFileName29) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2)
        End If
        If Len(ptypItem.strTmpFileName30) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2)
        End If
        If Len(ptypItem.strTmpFileName31) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2)
        End If
        If Len(ptypItem.strTmpFileName32) > 0 Then
            Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2)
        End If
        ' The extra attachments are removed from the application folder in the same way, by their
        ' _2 names.
        For intCtr = 0 To 256
            If Len(ptypItem.strTmpFileName99(intCtr)) > 0 Then
                ' No existence check precedes this Kill either, so a missing staged extra
                ' attachment also fails the set.
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(intCtr))
            End If
        Next

        '申請書案件フォルダをＺＩＰファイルにする
        Call GSLogOut("・一括申請処理（標準） (10) 申請書案件フォルダ圧縮（" & mstrZipFileName & " 作成）")
        ' The archive name is logged before BubunHoseiFlg may remove the application file from the
        ' case folder.
        Call GSLogOut("・一括申請処理（標準）      申請書案件フォルダ＝【" & ptypItem.strFolderName2 & "】")
        Call GSLogOut("・一括申請処理（標準）      Zipファイル名＝【" & mstrZipFileName & "】")

        ' The link file also leaves out the application file when this flag is set (see
        ' MFlngCreateLinkFile).
        If 1 = BubunHoseiFlg Then '部分訂正申請の場合は、依頼書（申請書ファイル）は除外する
            ' Checked first because Kill raises an error on a missing file.
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strFolderName2 & "\" & ptypItem.strFileName2) Then
                ' Deleted from the case folder, not from the application folder, so the ZIP below
                ' holds only kousei.xml and the attachments.
                Call GSLogOut("・一括申請処理（標準） 申請書ファイルを削除        ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strFolderName2 & "\" & ptypItem.strFileName2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strFolderName2 & "\" & ptypItem.strFileName2)
            End If
        End If


        ' The folder name is passed without a path, so Zip32s finds it relative to the current
        ' directory. That is the application folder, where strSinseiFolderName created the case
        ' folder. Every nonzero return fails the set; -1, -2 and -3 get their own ErrLogMake
        ' codes.
        intRet = Zip32s(ptypItem.strFolderName2, mstrZipFileName)
        ' Any nonzero return ends the set before the success value is set.
        If intRet <> 0 Then
            strStopErrMsg = "復帰値＝" & CStr(intRet)
            Select Case intRet
                ' -1 is logged with -86.
                Case -1
                    'メモリブロック破壊
                    Call ErrLogMake(-86, intSinseiNum, "")
                Case -2
                    '入力パラメータ異常
                    Call ErrLogMake(-87, intSinseiNum, "")
                Case -3
                    'ZIPファイルオープンエラー　不許可
                    Call ErrLogMake(-88, intSinseiNum, "")
                ' Every other nonzero return shares -89.
                Case Else
                    'その他のエラー
                    Call ErrLogMake(-89, intSinseiNum, "")
            End Select
            Call GSLogOut("×一括申請処理（標準） " & CStr(plngIndex + 1) & "セット目：zip32s() エラー。" & strStopErrMsg)
            ' The case folder keeps its contents; only the staged files are removed at the exit
            ' label.
            GoTo MFlngIkkatuSub_exit
        End If

        ' Set only after Zip32s returned 0, which is the last step before cleanup.
        MFlngIkkatuSub = 0

' Reached after success, after every failed step and after a runtime error, so the cleanup below
' covers all of them.
MFlngIkkatuSub_exit:
        ' From here errors are ignored, so every delete is attempted even when an earlier one
        ' fails.
        On Error Resume Next
        '完全削除
        If GetPrivateProfileInt("System", "DeleteFile", 1, mstrIniFileName) Then
            '指定期間経過後、ファイル操作が終わっていることを期待してファイル削除を行なっている
            lngWait = lngWaitB
            ' The wait's result is ignored; deletion proceeds after it.
            Call GFlngWaitTime(lngWait)

            '操作用証明書プロパティファイル削除
            If fso.FileExists(My.Application.Info.DirectoryPath & "\ssig.xml") Then
                Call GSLogOut("・一括申請処理（標準） 証明データファイルを削除    ：" & My.Application.Info.DirectoryPath & "\ssig.xml")
                Kill(My.Application.Info.DirectoryPath & "\ssig.xml")
            End If
            ' signT.xml is the file flmake produced for Vc_sig.exe. The copy from the last pass
            ' remains until here.
            If fso.FileExists(My.Application.Info.DirectoryPath & "\signT.xml") Then
                Call GSLogOut("・一括申請処理（標準） 署名対象ファイルを削除      ：" & My.Application.Info.DirectoryPath & "\signT.xml")
                Kill(My.Application.Info.DirectoryPath & "\signT.xml")
            End If
            ' The staged kousei_01.xml copied from the data folder at the start of this function.
            If fso.FileExists(My.Application.Info.DirectoryPath & "\kousei_01.xml") Then
                Call GSLogOut("・一括申請処理（標準） 構成管理ファイルを削除      ：" & My.Application.Info.DirectoryPath & "\kousei_01.xml")
                Kill(My.Application.Info.DirectoryPath & "\kousei_01.xml")
            End If
            ' Relative to the current directory, unlike the absolute paths around it. It refers to
            ' the same file only while the current directory is the application folder.
            If fso.FileExists("WKdata\kousei_01.xml") Then
                Call GSLogOut("・一括申請処理（標準） 構成管理ファイルを削除(2)   ：WKdata\kousei_01.xml")
                Kill("WKdata\kousei_01.xml")
            End If
            ' The staged application file is removed only here. After a successful run the staged
            ' attachments are already gone, so FileExists skips them.
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2) Then
                Call GSLogOut("・一括申請処理（標準） 申請書ファイルを削除        ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2)
            End If
            ' An empty _2 name gives the application folder path itself, which FileExists reports
            ' as false, so empty fixed slots are skipped too.
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル１を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル２を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル３を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル４を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル５を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル６を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル７を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル８を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル９を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル１０を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル１１を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル１２を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル１３を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル１４を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル１５を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル１６を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル１７を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル１８を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル１９を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル２０を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル２１を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル２２を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル２３を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル２４を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル２５を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル２６を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル２７を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル２８を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル２９を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル３０を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル３１を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2)
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2) Then
                Call GSLogOut("・一括申請処理（標準） 添付ファイル３２を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2)
            End If
            For intCtr = 0 To 256
                ' An empty slot yields the application folder path itself, which FileExists
                ' reports as false, so empty slots are skipped.
                If fso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(intCtr)) Then
                    Call GSLogOut("・一括申請処理（標準） 添付ファイル９９(" & intCtr & ")を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(intCtr))
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(intCtr))
                End If
            Next

            ' dig.txt is written by diflmk_s and read by sinsei.exe. Only the last pass's version
            ' remains.
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\dig.txt") Then
                Call GSLogOut("・一括申請処理（標準） ダイジェストファイルを削除  ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\dig.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\dig.txt")
            End If
            ' The unnumbered shou.txt from the last pass. Numbered copies follow.
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\shou.txt") Then
                Call GSLogOut("・一括申請処理（標準） 証明書ファイルを削除        ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\shou.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\shou.txt")
            End If
            ' Five numbered copies, matching the five certificate slots.
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\shou_1.txt") Then
                Call GSLogOut("・一括申請処理（標準） 証明書ファイル１を削除        ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\shou_1.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\shou_1.txt")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\shou_2.txt") Then
                Call GSLogOut("・一括申請処理（標準） 証明書ファイル２を削除        ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\shou_2.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\shou_2.txt")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\shou_3.txt") Then
                Call GSLogOut("・一括申請処理（標準） 証明書ファイル３を削除        ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\shou_3.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\shou_3.txt")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\shou_4.txt") Then
                Call GSLogOut("・一括申請処理（標準） 証明書ファイル４を削除        ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\shou_4.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\shou_4.txt")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\shou_5.txt") Then
                Call GSLogOut("・一括申請処理（標準） 証明書ファイル５を削除        ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\shou_5.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\shou_5.txt")
            End If
            ' The unnumbered sigdt.txt from the last pass. Numbered copies follow.
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt.txt") Then
                Call GSLogOut("・一括申請処理（標準） 署名値ファイルを削除        ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt.txt")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_1.txt") Then
                Call GSLogOut("・一括申請処理（標準） 署名値ファイル１を削除        ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_1.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_1.txt")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_2.txt") Then
                Call GSLogOut("・一括申請処理（標準） 署名値ファイル２を削除        ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_2.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_2.txt")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_3.txt") Then
                Call GSLogOut("・一括申請処理（標準） 署名値ファイル３を削除        ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_3.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_3.txt")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_4.txt") Then
                Call GSLogOut("・一括申請処理（標準） 署名値ファイル４を削除        ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_4.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_4.txt")
            End If
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_5.txt") Then
                Call GSLogOut("・一括申請処理（標準） 署名値ファイル５を削除        ：" & My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_5.txt")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\sigdt_5.txt")
            End If
            ' The case folder, the ZIP, WKdata\Xlink.txt, WKdata\ssig.xml and siglog.txt are not
            ' deleted here. The WKdata files are left to GFlngDeleteFiles in MFlngIkkatu.
            If fso.FileExists(My.Application.Info.DirectoryPath & "\" & "WKdata\kousei.xml") Then
                Call GSLogOut("・一括申請処理（標準） 送信用構成管理ファイルを削除：" & My.Application.Info.DirectoryPath & "\" & "WKdata\kousei.xml")
                Kill(My.Application.Info.DirectoryPath & "\" & "WKdata\kousei.xml")
            End If
        End If

        '呼び出し元に戻る
        ChangeDir(strSaveDir)

        ' MFlngIkkatuSub is 0 only if the ZIP step succeeded; every other path keeps the failure
        ' value set before the jump.
        If MFlngIkkatuSub = 0 Then
            Call GSLogOut("○一括申請処理（標準） 正常終了")
        Else
            Call GSLogOut("×一括申請処理（標準） 異常終了")
        End If

        ' Keeps control from falling into the error handler.
        Exit Function

' Entered when any step, including an unchecked Kill, raises an error. The function value keeps
' whatever failure value it had.
MFlngIkkatuSub_err:
        Call GSLogOut("×一括申請処理（標準） エラー " & Err.Number & "：" & Err.Description)
        ' Resuming at the exit label means the DeleteFile cleanup and the directory restore also
        ' run after an error.
        Resume MFlngIkkatuSub_exit

    End Function

    '========================================
    '
    '　関数名　MFlngCreateLinkFile
    '
    '　機能　　リンケージファイル作成
    '　　　　　一括申請書の作成用に、リンケージファイルを作成します。
    '　戻り値　正常：0
    '　　　　　異常：0以外
    '　備考　　呼び出し元：MFlngIkkatuSub()関数
    '
    '========================================
    Private Function MFlngCreateLinkFile(ByRef ptypIkkatuInfo As T_IkkatuInfo, ByVal plngIndex As Integer, ByRef ptypItem As T_IkkatuInfoItem, ByVal pstrWorkFolderName As String) As Integer

        '  リンケージファイル名
        Dim strLinkFileName As String
        '  ファイル番号
        Dim intFileNo As Short
        '  文字列
        Dim strStr As String

        ' Reused only for the existence check of the staged application file.
        Dim strSinseiFileName As String
        Dim i As Integer

        ' An error in building or writing the file is logged with ErrLogMake -64 in the handler.
        On Error GoTo MFlngCreateLinkFile_err

        ' Preset to failure. Only the line after the existence check sets 0.
        MFlngCreateLinkFile = -1

        Call GSLogOut("○リンケージファイル作成処理 開始")

        ' pstrWorkFolderName is the absolute WKdata path built in MFlngIkkatu. That makes this the
        ' same file MFlngIkkatuSub checks after the call.
        strLinkFileName = pstrWorkFolderName & "\" & "Xlink.txt"

        '処理結果
        strStr = ptypIkkatuInfo.strSyoumeisyo(plngIndex) & vbCrLf
        '処理日付
        strStr = strStr & VB6.Format(Now, "yyyymmddhhnnss") & vbCrLf


        '２行目, ３行目
        If BubunHoseiFlg = 0 Then
            ' With BubunHoseiFlg 0, the layout is: certificate, 14-digit timestamp in year, month,
            ' day, 24-hour hour, minute, second order, the application file, then one attachment
            ' per line. No line break follows the last name.
            strStr = strStr & ptypItem.strFileName2

            ' Each attachment is added with a leading line break, so no empty lines appear between
            ' the filled slots.
            If Len(ptypItem.strTmpFileName1_2) > 0 Then
                strStr = strStr & vbCrLf & ptypItem.strTmpFileName1_2
            End If
        Else
            If Len(ptypItem.strTmpFileName1_2) > 0 Then
                ' Attachment 1 takes the third line without a leading break. If attachment 1 is
                ' empty, the next attachment adds its own break and the third line stays empty.
                strStr = strStr & ptypItem.strTmpFileName1_2
            End If
        End If
        ' Slot 2 and the later slots are added the same way in both modes.
        If Len(ptypItem.strTmpFileName2_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName2_2
        End If
        If Len(ptypItem.strTmpFileName3_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName3_2
        End If
        If Len(ptypItem.strTmpFileName4_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName4_2
        End If
        If Len(ptypItem.strTmpFileName5_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName5_2
        End If
        If Len(ptypItem.strTmpFileName6_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName6_2
        End If
        If Len(ptypItem.strTmpFileName7_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName7_2
        End If
        If Len(ptypItem.strTmpFileName8_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName8_2
        End If
        If Len(ptypItem.strTmpFileName9_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName9_2
        End If
        If Len(ptypItem.strTmpFileName10_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName10_2
        End If
        If Len(ptypItem.strTmpFileName11_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName11_2
        End If
        If Len(ptypItem.strTmpFileName12_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName12_2
        End If
        If Len(ptypItem.strTmpFileName13_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName13_2
        End If
        If Len(ptypItem.strTmpFileName14_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName14_2
        End If
        If Len(ptypItem.strTmpFileName15_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName15_2
        End If
        If Len(ptypItem.strTmpFileName16_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName16_2
        End If
        If Len(ptypItem.strTmpFileName17_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName17_2
        End If
        If Len(ptypItem.strTmpFileName18_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName18_2
        End If
        If Len(ptypItem.strTmpFileName19_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName19_2
        End If
        If Len(ptypItem.strTmpFileName20_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName20_2
        End If
        If Len(ptypItem.strTmpFileName21_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName21_2
        End If
        If Len(ptypItem.strTmpFileName22_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName22_2
        End If
        If Len(ptypItem.strTmpFileName23_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName23_2
        End If
        If Len(ptypItem.strTmpFileName24_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName24_2
        End If
        If Len(ptypItem.strTmpFileName25_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName25_2
        End If
        If Len(ptypItem.strTmpFileName26_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName26_2
        End If
        If Len(ptypItem.strTmpFileName27_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName27_2
        End If
        If Len(ptypItem.strTmpFileName28_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName28_2
        End If
        If Len(ptypItem.strTmpFileName29_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName29_2
        End If
        If Len(ptypItem.strTmpFileName30_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName30_2
        End If
        If Len(ptypItem.strTmpFileName31_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName31_2
        End If
        If Len(ptypItem.strTmpFileName32_2) > 0 Then
            strStr = strStr & vbCrLf & ptypItem.strTmpFileName32_2
        End If

        ' Extra attachments follow in slot order, with empty slots skipped.
        For i = 0 To 256
            ' Uses the _2 array for both the test and the text, unlike the copy loops, which test
            ' the plain array.
            If Len(ptypItem.strTmpFileName99_2(i)) > 0 Then
                strStr = strStr & vbCrLf & ptypItem.strTmpFileName99_2(i)
            End If
        Next

        ' The path is logged before any file is touched.
        Call GSLogOut("・リンケージファイル作成処理 リンケージファイル：" & strLinkFileName)

        '前回のリンケージファイルを削除
        If Len(Dir(strLinkFileName, FileAttribute.Normal)) > 0 Then
            ' Opening in Binary mode does not truncate an existing file. Deleting first keeps
            ' leftover bytes of a longer earlier link file from trailing the new content.
            Kill(strLinkFileName)
        End If

        ' FreeFile picks an unused file number, so this open does not collide with other open
        ' files.
        intFileNo = FreeFile()
        ' Binary mode creates the file, since it was just deleted or did not exist.
        FileOpen(intFileNo, strLinkFileName, OpenMode.Binary)

        ' Written from byte 1 of the freshly created file.
        FilePut(intFileNo, strStr, 1)

        ' 確認
        strSinseiFileName = My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2
        ' The application file must already be in the application folder. When this check fails,
        ' the link file has still been written, but the function returns -1.
        If GFlngFopenCk(strSinseiFileName) <> 0 Then
            ' Failure here leaves the link file in WKdata. The next pass or the work folder
            ' cleanup replaces or removes it.
            Call GSLogOut("×リンケージファイル作成処理 申請書ファイル：" & strSinseiFileName & " 有無異常")
            GoTo MFlngCreateLinkFile_exit
        End If

        ' The link file is written and the application file is present.
        MFlngCreateLinkFile = 0

' Reached on success, on the failed check and after the error handler.
MFlngCreateLinkFile_exit:
        On Error Resume Next
        ' intFileNo is still 0 when the error came before FreeFile, so nothing is closed in that
        ' case.
        If intFileNo Then FileClose(intFileNo)

        ' Logs the result that MFlngIkkatuSub then tests.
        If MFlngCreateLinkFile = 0 Then
            Call GSLogOut("○リンケージファイル作成処理 正常終了")
        Else
            Call GSLogOut("×リンケージファイル作成処理 異常終了")
        End If

        Exit Function

MFlngCreateLinkFile_err:
        ' Records the runtime error's description as the detail of code -64.
        Call ErrLogMake(-64, intSinseiNum, Err.Description)
        Call GSLogOut("×リンケージファイル作成処理 エラー " & Err.Number & "：" & Err.Description)
        ' The file is closed at the exit label even after an error.
        Resume MFlngCreateLinkFile_exit

    End Function

    '========================================
    '
    '　関数名　MFlngVc_sig
    '
    '　機能　　Vc_sig.exe　実行
    '　　　　　署名対象ファイルに対しＶｃ＿ｓｉｇ．ｅｘｅを実行する
    '　　　　　　 　・証明データファイル（ＸＭＬ）の作成
    '　戻り値　正常：0
    '　　　　　異常：0以外
    '
    '========================================
    Private Function MFlngVc_sig(ByRef ptypIkkatuInfo As T_IkkatuInfo, ByVal plngIndex As Integer, ByRef ptypItem As T_IkkatuInfoItem, ByVal pstrWorkFolderName As String) As Integer

        ' Runs Vc_sig.exe on signT.xml and reads the first line of siglog.txt in the work folder.
        ' Returns 0 only when that line is "ok" in any letter case; on other text it shows the
        ' tool's message to the user.
        Dim strSinseiFileName As String
        Dim strZumenFileName As String
        Dim strSaveDir As String
        Dim strStatusFileName As String
        Dim strStr As String
        Dim strCallMsg As String
        Dim lngPID As Integer
        Dim lngWait As Integer
        Dim intRet As Integer
        Dim strSinseiKanriNo As String
        Dim strLocationNo As String
        Dim strUserName As String
        Dim strDefaultIP As String
        Dim strTBMIP As String

        ' Any runtime error, including a failed Kill of the converted file, goes to the handler
        ' and returns -1.
        On Error GoTo MFlngVc_sig_err

        Dim strWork As String

        ' Preset to failure. Only the "ok" branch sets 0.
        MFlngVc_sig = -1

        Call GSLogOut("○証明データファイル作成処理 開始")

        ' Saved so the exit label can restore it.
        strSaveDir = CurDir()

        ' pstrWorkFolderName is the absolute WKdata path, so the status file is WKdata\siglog.txt.
        strStatusFileName = pstrWorkFolderName & "\" & mstrVc_sig_stat

        ' 確認
        strSinseiFileName = My.Application.Info.DirectoryPath & "\" & mstrSyomeiTaisyouFileName
        ' signT.xml is produced by the flmake step; without it the tool is not started.
        If GFlngFopenCk(strSinseiFileName) <> 0 Then
            ' The tool is never started on this path, so siglog.txt from an earlier run is not
            ' touched either.
            Call GSLogOut("× 署名対象ファイル有無異常（" & strSinseiFileName & "）")
            GoTo MFlngVc_sig_exit
        End If

        Call GSLogOut("・証明データファイル作成処理 処理の成否ファイル削除")
        'siglog.txt を削除する。
        If Len(Dir(strStatusFileName, 0)) > 0 Then
            ' Removing the old file before the run means the check after the tool finishes sees
            ' only a file this run wrote.
            Kill(strStatusFileName)
            ' Lets pending window messages be processed before the tool is started.
            System.Windows.Forms.Application.DoEvents()
        End If

        Call GSLogOut("・証明データファイル作成処理 Vc_sig.exe 実行")
        'Vc_sig.exe の実行

        lngPID = Shell(My.Application.Info.DirectoryPath & "\Vc_sig.exe", 2)

        ' Shell returns at once with the process ID (style 2 starts the window minimized with
        ' focus), so the wait for completion happens here. The code treats -2 as the wait running
        ' out: it warns the user and waits once more on the same process with the same limit. Any
        ' other nonzero result, or a second -2, fails.
        lngWait = GFlngWaitForExitProcess(lngPID, 150000)
        ' The message text reuses strSinseiFileName as a scratch variable.
        If lngWait = -2 Then
            strSinseiFileName = "監視時間が規定を超えました。" & vbNewLine & "証明書を確認してください"
            ' MsgBox blocks until the user dismisses it, so the second wait starts only
            ' afterwards.
            MsgBox(strSinseiFileName, MsgBoxStyle.OkOnly, "警告")
            ' The second wait uses the same process ID and limit as the first.
            lngWait = GFlngWaitForExitProcess(lngPID, 150000)
        End If

        If lngWait <> 0 Then
            ' -69 covers a wait that failed twice and any other nonzero wait result.
            Call ErrLogMake(-69, intSinseiNum, "")
            Call GSLogOut("×証明データファイル作成処理 証明データファイル（" & "Xlink.txt）作成エラー")
            GoTo MFlngVc_sig_exit
        End If

        ' 処理の成否ファイルの読込み。
        Call GSLogOut("・証明データファイル作成処理 処理の成否ファイル（" & strStatusFileName & "） 読込み")
        ' Tests that the tool wrote the status file before it is read.
        strSinseiFileName = strStatusFileName
        ' A missing status file fails without an ErrLogMake entry, unlike the read failure below.
        If GFlngFopenCk(strSinseiFileName) <> 0 Then
            Call GSLogOut("× 処理の成否ファイル有無異常（" & strSinseiFileName & "）")
            GoTo MFlngVc_sig_exit
        End If
        ' ファイルオープン
        strSinseiFileName = strStatusFileName
        ' The result of this call is overwritten before it is read.
        lngWait = GFlngFileOpen(strSinseiFileName)

        ' MFlngReadStat puts the first line of siglog.txt into strCallMsg. A read error is logged
        ' with -70.
        If MFlngReadStat(strStatusFileName, strCallMsg) <> 0 Then
            Call ErrLogMake(-70, intSinseiNum, "")
            GoTo MFlngVc_sig_exit
        End If

        'Vc_sig.exeの実行が成功していれば、証明データファイルが作成されているはず。
        '　Start　Vc_sig
        If LCase(strCallMsg) = "ok" Then
            ' The exact text read is logged between brackets.
            Call GSLogOut("・証明データファイル作成処理 Vc_sig.exe 正常終了 【" & strCallMsg & "】")
            ' The only place that sets success.
            MFlngVc_sig = 0
            GoTo MFlngVc_sig_exit
        End If

        '　Vc_sig 失敗
        strZumenFileName = pstrWorkFolderName & "\" & "Vc_sigErr.txt"
        ' A null character is appended to both names before they go to TransFile. A nonzero result
        ' ends the failure path before anything is shown to the user.
        strSinseiFileName = strStatusFileName & vbNullChar
        ' Both names end in a null character when they reach TransFile.
        strStr = strZumenFileName & vbNullChar
        ' TransFile turns the status file into Vc_sigErr.txt in the work folder. The 0 is passed
        ' as the first argument unchanged.
        lngWait = TransFile(0, strSinseiFileName, strStr)
        ' Any nonzero result counts as failure and is logged with -71 and a fixed text.
        If lngWait Then
            Call ErrLogMake(-71, intSinseiNum, "ファイル変換処理に失敗しました。")
            GoTo MFlngVc_sig_exit
        End If
        ' Only the first line of the converted text is shown and logged.
        strCallMsg = ReadFileLine(strZumenFileName)

        ' Lets the UI process messages before the file is deleted.
        System.Windows.Forms.Application.DoEvents()
        ' Yields the thread for one millisecond.
        System.Threading.Thread.Sleep(1)

        ' Deleted after reading. An error here jumps to the handler with the function still at -1.
        Kill(strZumenFileName)

        ' The tool's first line is shown first, then the request to check the certificate.
        strSinseiFileName = strCallMsg & vbCrLf & "証明書を確認後、再作成してください"
        ' The batch waits here until the user dismisses the message.
        MsgBox(strSinseiFileName, MsgBoxStyle.OkOnly, "エラー")

        ' The same -71 code as a failed conversion, but with the tool's message as detail, so the
        ' log tells the two apart.
        Call ErrLogMake(-71, intSinseiNum, strCallMsg)
        ' The function value is still -1 here and falls into the exit label.
        Call GSLogOut("×証明データファイル作成処理 Vc_sig.exe 異常終了 " & strCallMsg)

' Reached on success, on every failure and after the error handler.
MFlngVc_sig_exit:
        On Error Resume Next
        ' Restores the current directory saved at entry. The relative paths in MFlngIkkatuSub rely
        ' on it.
        ChangeDir(strSaveDir)

        ' MFlngIkkatuSub tests the returned value, not this log line.
        If MFlngVc_sig = 0 Then
            Call GSLogOut("○証明データファイル作成処理 正常終了")
        Else
            Call GSLogOut("×証明データファイル作成処理 異常終了")
        End If

        Exit Function

MFlngVc_sig_err:
        Call GSLogOut("×証明データファイル作成処理 エラー " & Err.Number & "：" & Err.Description)
        ' The function value stays -1 after an error.
        Resume MFlngVc_sig_exit

    End Function

    '========================================
    '
    '　関数名　MFlngSinsei
    '
    '　機能　　署名値作成処理
    '　戻り値　正常：0
    '　　　　　異常：0以外
    '
    '========================================
    Private Function MFlngSinsei(ByRef ptypIkkatuInfo As T_IkkatuInfo, ByVal plngIndex As Integer, ByRef ptypItem As T_IkkatuInfoItem, ByVal pstrWorkFolderName As String) As Integer

        ' Same pattern as MFlngVc_sig, but for sinsei.exe and starting from WKdata\dig.txt. A
        ' status other than "ok" is logged but not shown to the user.
        Dim strStatusFileName As String
        ' Reused for the status file path and as the text of the timeout warning.
        Dim strSinseiFileName As String
        Dim strZumenFileName As String
        Dim strSaveDir As String
        Dim strStr As String
        Dim strCallMsg As String
        Dim lngPID As Integer
        Dim intRet As Integer
        Dim lngWait As Integer
        Dim strLinkFileName As String

        ' A runtime error goes to the handler and returns -1.
        On Error GoTo MFlngSinsei_err

        ' Preset to failure. Only the "ok" branch sets 0.
        MFlngSinsei = -1

        Call GSLogOut("○署名値ファイル作成処理 開始")

        ' Saved so the exit label can restore it.
        strSaveDir = CurDir()

        ' Resolves to WKdata\siglog.txt, the same file MFlngVc_sig used. The delete below clears
        ' what Vc_sig.exe left there.
        strStatusFileName = pstrWorkFolderName & "\" & mstrSinsei_stat

        ' 確認
        strLinkFileName = pstrWorkFolderName & "\" & mstrDigFileName
        ' dig.txt is produced by the diflmk_s step; without it sinsei.exe is not started.
        If GFlngFopenCk(strLinkFileName) <> 0 Then
            ' sinsei.exe is not started, and the ErrLogMake entry comes only from the caller's log
            ' line.
            Call GSLogOut("× ダイジェストファイル有無異常（" & strLinkFileName & "）")
            GoTo MFlngSinsei_exit
        End If

        Call GSLogOut("・署名値ファイル作成処理 処理の成否ファイル削除")
        'siglog.txt を削除する。
        If Len(Dir(strStatusFileName, 0)) > 0 Then
            ' Deleting first ensures the check after the run sees only a file written by
            ' sinsei.exe.
            Kill(strStatusFileName)
            System.Windows.Forms.Application.DoEvents()
        End If

        Call GSLogOut("・署名値ファイル作成処理 sinsei.exe 実行")
        'sinsei.exe の実行

        lngPID = Shell(My.Application.Info.DirectoryPath & "\" & "sinsei.exe", 2)

        ' Same wait rule as for Vc_sig.exe: -2 warns and waits once more, and any remaining
        ' nonzero result fails.
        lngWait = GFlngWaitForExitProcess(lngPID, 150000)
        ' The same warning and second wait as for Vc_sig.exe.
        If lngWait = -2 Then
            strSinseiFileName = "監視時間が規定を超えました。" & vbNewLine & "証明書を確認してください"
            MsgBox(strSinseiFileName, MsgBoxStyle.OkOnly, "警告")
            ' Uses the same process ID and limit as the first wait.
            lngWait = GFlngWaitForExitProcess(lngPID, 150000)
        End If

        If lngWait <> 0 Then
            ' -77 covers any wait that still ends nonzero.
            Call ErrLogMake(-77, intSinseiNum, "")
            Call GSLogOut("×署名値ファイル作成処理 署名値ファイル（" & "Xlink.txt）作成エラー")
            GoTo MFlngSinsei_exit
        End If

        ' 処理の成否ファイルの読込み。
        Call GSLogOut("・署名値ファイル作成処理 処理の成否ファイル（" & strStatusFileName & "） 読込み")
        strSinseiFileName = strStatusFileName
        ' A missing status file fails without an ErrLogMake entry.
        If GFlngFopenCk(strSinseiFileName) <> 0 Then
            Call GSLogOut("× 処理の成否ファイル有無異常（" & strSinseiFileName & "）")
            GoTo MFlngSinsei_exit
        End If
        ' ファイルオープン
        strSinseiFileName = strStatusFileName
        ' The result of this call is overwritten before it is read.
        lngWait = GFlngFileOpen(strSinseiFileName)

        If MFlngReadStat(strStatusFileName, strCallMsg) <> 0 Then
            ' A read failure of the status file is logged with -78.
            Call ErrLogMake(-78, intSinseiNum, "")
            GoTo MFlngSinsei_exit
        End If

        'sinsei.exeの実行が成功していれば、署名値ファイルが作成されているはず。
        '　Start　Sinsei
        If LCase(strCallMsg) = "ok" Then
            ' Success is logged with the text read.
            Call GSLogOut("・署名値ファイル作成処理 sinsei.exe 正常終了 【" & strCallMsg & "】")
            ' The only place that sets success.
            MFlngSinsei = 0
            GoTo MFlngSinsei_exit
        Else
            ' Any status other than "ok" is logged with -79 and the tool's text. No message is
            ' shown and no conversion is done.
            Call ErrLogMake(-79, intSinseiNum, strCallMsg)
            Call GSLogOut("×署名値ファイル作成処理 sinsei.exe 異常終了 " & strCallMsg)

        End If

' Reached on success, on every failure and after the error handler.
MFlngSinsei_exit:
        On Error Resume Next

        ' Restores the directory saved at entry.
        ChangeDir(strSaveDir)

        ' MFlngIkkatuSub tests the returned value, not this log line.
        If MFlngSinsei = 0 Then
            Call GSLogOut("○署名値ファイル作成処理 正常終了")
        Else
            Call GSLogOut("×署名値ファイル作成処理 異常終了")
        End If

        Exit Function

MFlngSinsei_err:
        Call GSLogOut("×署名値ファイル作成処理 エラー " & Err.Number & "：" & Err.Description)
        ' The function value stays -1 after an error.
        Resume MFlngSinsei_exit

    End Function

    '========================================
    '　関数名　MFlngReadStat
    '　機能　　処理の成否ファイル読込み処理
    '　戻り値　正常：0
    '　　　　　異常：0以外
    '　作成日　平成14年09月27日：flmake_sub.basから流用
    '========================================
    Private Function MFlngReadStat(ByVal pstrFileName As String, ByRef pstrStat As String) As Integer

        ' Reads the first line of the file into pstrStat. A missing or empty file raises an error
        ' at FileOpen or LineInput. The handler turns that into a nonzero return and leaves
        ' pstrStat unchanged.
        Dim intFileNo As Short

        ' A runtime error in opening or reading goes to the handler, which returns -1.
        On Error GoTo MFlngReadStat_err

        Dim strtmp As String

        ' Preset to failure. Only a completed read sets 0.
        MFlngReadStat = -1

        Call GSLogOut("○処理の成否ファイル読込み処理 開始")


        ' FreeFile picks an unused number so this file does not collide with any other open file.
        intFileNo = FreeFile()
        ' Input mode requires the file to exist. The callers check that with GFlngFopenCk just
        ' before.
        FileOpen(intFileNo, pstrFileName, OpenMode.Input)
        ' LineInput returns text up to the first line break, without it. For example, a file
        ' starting "ok" then a line break gives "ok".
        pstrStat = LineInput(intFileNo)

        ' Reached only when both the open and the read succeeded.
        MFlngReadStat = 0

MFlngReadStat_exit:
        On Error Resume Next
        ' intFileNo is still 0 when FreeFile was never reached, so nothing is closed then.
        If intFileNo Then FileClose(intFileNo)
        ' The result line reflects the function value.
        If MFlngReadStat = 0 Then
            Call GSLogOut("○処理の成否ファイル読込み処理 正常終了")
        Else
            Call GSLogOut("×処理の成否ファイル読込み処理 異常終了")
        End If
        Exit Function

MFlngReadStat_err:
        ' pstrStat keeps whatever the caller passed in, since the assignment never ran.
        Call GSLogOut("×処理の成否ファイル読込み処理 エラー " & Err.Number & "：" & Err.Description)
        Resume MFlngReadStat_exit

    End Function

    ' Returns the pintNo-th filled certificate among slots 2 to 5, or "" if there is none.
    Private Function MFstrGetExtraSyoumeisyo(ByRef ptypIkkatuInfo As T_IkkatuInfo, ByVal plngIndex As Integer, ByVal pintNo As Short) As String
        ' The four extra slots in order, so index k holds certificate slot k + 2.
        Dim strList() As String
        Dim intFound As Short
        Dim k As Integer

        ' Stays "" when fewer than pintNo slots are filled.
        MFstrGetExtraSyoumeisyo = ""
        ' Reads the slots at plngIndex only; other sets' entries are not consulted.
        strList = New String() {ptypIkkatuInfo.strSyoumeisyo_2(plngIndex), ptypIkkatuInfo.strSyoumeisyo_3(plngIndex), ptypIkkatuInfo.strSyoumeisyo_4(plngIndex), ptypIkkatuInfo.strSyoumeisyo_5(plngIndex)}
        ' Counts the filled slots seen so far.
        intFound = 0
        For k = 0 To 3
            ' Nothing and "" both have length 0, so slots never set and slots set empty are
            ' skipped alike.
            If Len(strList(k)) > 0 Then
                intFound = intFound + 1
                ' For example, slots 2 and 5 filled: pintNo 1 returns slot 2, and pintNo 2 returns
                ' slot 5 after skipping 3 and 4.
                If intFound = pintNo Then
                    ' Exits at the first match, so later slots are not scanned.
                    MFstrGetExtraSyoumeisyo = strList(k)
                    Exit Function
                End If
            End If
        Next
    End Function

End Module
