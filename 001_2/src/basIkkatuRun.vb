' Path and file helpers for a batch run, plus entry points into a native library and shlwapi.
' GetPathOnly and GetFileName split a backslash path into its folder part and its last segment.
' AppointSetFolder uses GetPathOnly to turn an XML folder path into a numbered RootData folder,
' then moves one file there, logging failures through basErrLogMake and basIkkatu. AllxmlCut
' clears the .xml files from a working folder and copies Dssig.xml back into it. EditLineData
' splits one comma-separated line while keeping commas inside quoted fields; the Public counters
' and flags can be read and changed by other code between calls.
Option Strict Off
Option Explicit On

Partial Module basIkkatuRun

    'データファイル名
    Private Const strInputDataFileName As String = "ikkatsubase2.dat"

    '現在処理中のシリアルナンバー
    Private intSerialNum As Short
    '現在処理中の構成マスタのファイル名
    Private strSinKouseiName As String

    '明細部項目名の開始列
    Private Const intSubjectPos As Short = 31

    'エラーログ記録件数
    Public intErrLogCot As Short
    'ZipFolder作成フォルダー数
    Public intMakeZipCot As Short
    '申請書フォルダ数
    Public intFolderNum As Short
    '申請書出力ファイル数
    Public intArrayNum As Short

    '作成した申請書数
    Public intSinseiNum As Short

    '追加処理用フラグ
    Public intAddOtherFlag As Short

    Public lngWaitB As Long 'キー入力待機用カウンタ
    Public BubunHoseiFlg As Integer

    Public intDebugMode As Integer 'デバッグモード用 デバッグ時に1

    '一括申請データファイル入出力構造体配列
    Private strFileData() As T_FileData

    ''' <summary>
    ''' Integer is 32-bit in VB.NET, so these native calls receive 32-bit values, and Declare passes
    ''' the strings as ANSI by default.
    ''' </summary>
    Private Declare Function TagAdds Lib "TagAddsDLL.dll" (ByVal plngTempNum As Integer, ByVal pstrInFileName As String, ByVal pstrOutFileName As String, ByVal plngKouseiKey As Integer) As Integer

    Public Declare Function TempInfoSet Lib "TagAddsDLL.dll" (ByVal plngTempNum As Integer, ByVal pstrBookName As String, ByVal pstrTempFileName As String, ByVal pstrKoseiInfoFileName As String, ByVal pstrSetFileName As String) As Integer

    ''' <summary>
    ''' PathFileExistsA returns nonzero when the path exists and zero when it does not, so callers
    ''' should compare the result with 0 rather than with True.
    ''' </summary>
    Public Declare Function PathFileExists Lib "shlwapi" Alias "PathFileExistsA" (ByVal strDatFileName As String) As Integer

    Public Declare Function TransFile Lib "TagAddsDLL.dll" (ByVal plngTransKey As Integer, ByVal pstrInFileName As String, ByVal pstrOutFileName As String) As Integer

    '***********************************************
    '文字列からファイルパスのみを取り出す関数
    '※パスの区切りは"\"で指定すること
    '***********************************************
    Public Function GetPathOnly(ByVal strPathName As String) As String
        Dim strPathArray() As String

        Dim strOnlyPath As String

        Dim intMax As Short
        Dim intCount As Short

        ' The result starts as Nothing, so a path with no backslash (one segment, intMax 0) skips
        ' the loop and returns Nothing.
        strOnlyPath = Nothing

        '文字列の分解
        strPathArray = Split(strPathName, "\", -1, CompareMethod.Text)
        intMax = UBound(strPathArray)

        ' The loop stops before the last segment, which drops the file name, and the last kept
        ' segment gets no trailing backslash: "C:\w\XML\a.xml" splits into four parts and yields
        ' "C:\w\XML".
        For intCount = 0 To intMax - 1
            If intCount = intMax - 1 Then
                strOnlyPath = strOnlyPath & strPathArray(intCount)
            Else
                strOnlyPath = strOnlyPath & strPathArray(intCount) & "\"
            End If


        Next

        '関数名に戻り値をセット
        GetPathOnly = strOnlyPath

    End Function
    '**************************************************************************************
    '文字列からファイル名のみを取り出す関数
    '**************************************************************************************
    Public Function GetFileName(ByVal strPathName As String) As String
        Dim strPathArray() As String
        Dim intMax As Short

        '文字列の分解
        strPathArray = Split(strPathName, "\")

        intMax = UBound(strPathArray)
        ' With no backslash the whole input comes back, and a path ending in "\" returns an empty
        ' string.
        GetFileName = strPathArray(intMax)

    End Function
    '***************************************************************************************
    '***指定したフォルダにXmlファイルを移動
    '***引数		XmlPathName		:Xmlファイルのフルパスファイル名
    '				FolderNum		:出力先のフォルダ（RootData(n)のn）
    '				FileName		:出力するファイル名
    '***戻り値	0:正常終了   -1:異常終了
    '***************************************************************************************
    Public Function AppointSetFolder(ByRef XmlPathName As String, ByVal FolderNum As Short, ByVal FileName As String) As Short
        Dim strNewFolderPath As String      '出力先フォルダのパス
        Dim intRes As Integer
        Dim intRet As Short
        Dim strOrgFilePath As String

        ' The result is preset to -1 so that every early Exit Function reports failure; only the
        ' final step sets 0.
        AppointSetFolder = -1

        On Error Resume Next

        '申請書を移動するフォルダのパス名を作成
        strNewFolderPath = GetPathOnly(XmlPathName)
        ' Replace compares binary by default, so only an exact-case "\XML" matches, and every
        ' occurrence is replaced: "C:\w\XML" with FolderNum 2 becomes "C:\w\RootData(2)".
        strNewFolderPath = Replace(strNewFolderPath, "\XML", "\RootData(" & FolderNum & ")")

        '当該フォルダの存在チェックを行う
        intRet = basIkkatu.GFlngCheckFolder(strNewFolderPath)

        ' A nonzero folder check is logged against the current intSinseiNum: -2 maps to code -51,
        ' -3 to -52, and any other value to -53, then the function returns -1.
        If intRet <> 0 Then
            '構成情報シートに指定したフォルダの存在チェック不正なのでエラー
            If intRet = -2 Then
                'エラー内容：「Eｒｒｏｒ」フォルダ存在不正
                basErrLogMake.ErrLogMake(-51, intSinseiNum, "")
            ElseIf intRet = -3 Then
                'エラー内容：「Eｒｒｏｒ」フォルダ存在不正
                basErrLogMake.ErrLogMake(-52, intSinseiNum, "")
            Else
                'エラー内容：「Eｒｒｏｒ」フォルダ存在不正
                basErrLogMake.ErrLogMake(-53, intSinseiNum, "")

            End If
            Exit Function
        End If

        strOrgFilePath = XmlPathName

        ' The source file must pass the open check before its attributes are changed or it is
        ' moved; otherwise a run-log line is written and -1 is returned.
        If basIkkatu.GFlngFopenCk(strOrgFilePath) <> 0 Then
            Call basIkkatu.GSLogOut("× AppointSetFolder移動元ファイルの有無異常：" & strOrgFilePath)
            Exit Function
        End If


        '読込属性にしているファイルの属性変更
        intRes = basIkkatu.GFlngAttCh(XmlPathName)

        ' Xmlファイルを指定されたフォルダに移動
        Rename(XmlPathName, strNewFolderPath & "\" & FileName)

        'Fence監視アプリ対応
        System.Windows.Forms.Application.DoEvents()


        ' Under On Error Resume Next, a failed Rename (for example onto a file already there) does
        ' not stop at once: Err.Number is kept before GSLogOut clears it, logged, and a nonzero
        ' one returns the preset -1.
        intRes = Err.Number
        Call basIkkatu.GSLogOut("・ファイル作成 " & intRes & "：" & strNewFolderPath & "\" & FileName)
        If intRes <> 0 Then Exit Function

        '正常終了
        AppointSetFolder = 0

    End Function

    '***************************************************************************************
    '***申請のxmｌファイルをカットする
    '***概要

    '***引数		AppPathS		：工作用パスファイル
    '***戻り値	0:正常終了   -1:異常終了
    '***備考	ローカルフォルダ（AppPathS）直下のxmlファイルを削除してから
    '			XMLフォルダのDssig.xmlをAppPathS直下にコピーする
    '***************************************************************************************
    Private Function AllxmlCut(ByVal AppPathS As String) As Short
        Dim strDeleteName As String   '削除するファイル名
        Dim intRes As Integer
        Dim strDestName As String

        strDeleteName = AppPathS & "\" & "*.xml"

        ' Kill raises an error when no .xml file matches, and Resume Next lets the run continue.
        ' Deleting before copying keeps the wildcard from removing the freshly copied Dssig.xml.
        On Error Resume Next
        'ファイル削除
        Kill(strDeleteName)

        strDeleteName = AppPathS & "\" & "XML\" & "Dssig.xml"

        '読込属性にしているファイルの属性変更
        intRes = basIkkatu.GFlngAttCh(strDeleteName)

        strDestName = AppPathS & "\" & "Dssig.xml"

        ' Only the copy decides the result, so a failed delete or attribute change still returns 0
        ' when the copy succeeds.
        If basIkkatu.GFlngFCopy(strDeleteName, strDestName) <> 0 Then
            AllxmlCut = -1
            Exit Function
        End If

        AllxmlCut = 0

    End Function
    '***********************************************
    '***パラレル出力用：コンマ区切りデータを分解する
    '***概要		データをコンマで区切る(パラレル出力用）

    '***引数		LineData		:分解する文字列

    '***戻り値	区切ったデータを格納する文字列配列

    '***********************************************
    Private Function EditLineData(ByVal LineData As String) As String()
        Dim vntSplitWkData() As String  'LineDataを一時格納するための配列
        Dim vntSplitData() As String    '戻り値とする文字列配列
        Dim strWkHead As String         '全角文字列を結合するときに使用する一時変数
        Dim intColCount As Short     '戻り値とする文字列配列のカウンタ
        Dim intChrCount As Short     'LineData内のデータをチェックするカウンタ


        EditLineData = Nothing
        intColCount = 0

        ' A plain split comes first, so a quoted field containing commas arrives in several pieces
        ' that are rejoined below.
        vntSplitWkData = Split(LineData, ",", -1, CompareMethod.Text)

        '１行分のデータの処理
        '１行分のデータの終端までループ
        For intChrCount = 0 To UBound(vntSplitWkData)
            '区切られたデータの先頭文字が"であるか確認する
            '"で始まっている場合、前後のデータを結合して１つのデータに直す
            If Left(vntSplitWkData(intChrCount), 1) = """" Then

                ' Pieces are rejoined with the commas that Split removed until one ends in a
                ' single quote. A piece ending in two quotes is read as an escaped quote, so the
                ' field stays open.
                strWkHead = vntSplitWkData(intChrCount)

                '１セルのデータの終端にくるまで繰り返す
                '（２つの"で囲まれたデータが終るまでループ、但し""はエスケープ）
                Do Until (Right(vntSplitWkData(intChrCount), 1) = """" And Not Right(vntSplitWkData(intChrCount), 2) = """""")
                    ' Reaching the last piece while the field is still open means it is
                    ' unterminated. "InputDataError!" is appended to the columns built so far and
                    ' returned without the trailing empty entry.
                    If intChrCount = UBound(vntSplitWkData) Then
                        ReDim Preserve vntSplitData(intColCount)
                        vntSplitData(intColCount) = "InputDataError!"
                        Return vntSplitData
                    End If
                    strWkHead = strWkHead & "," & vntSplitWkData(intChrCount + 1)
                    ' Advancing the For counter here makes the outer loop skip the merged pieces,
                    ' and the merged text is stored in the last slot consumed.
                    intChrCount = intChrCount + 1
                Loop
                ' The closing quote is cut here and the opening one on the next line, then doubled
                ' quotes are unescaped: `a,"b,c",d` gives a, b,c, d, and `"x""y"` gives x"y.
                strWkHead = Left(strWkHead, Len(strWkHead) - 1)

                vntSplitWkData(intChrCount) = Right(strWkHead, Len(strWkHead) - 1)
                vntSplitWkData(intChrCount) = Replace(vntSplitWkData(intChrCount), """""", """")

            End If

            ReDim Preserve vntSplitData(intColCount)
            vntSplitData(intColCount) = vntSplitWkData(intChrCount)

            intColCount = intColCount + 1
        Next
        ' On success an empty string is always appended after the last field, so a line with n
        ' fields returns n+1 entries.
        ReDim Preserve vntSplitData(intColCount)
        vntSplitData(intColCount) = ""
        intColCount = intColCount + 1

        EditLineData = vntSplitData.Clone()
    End Function

End Module
