' Holds the file names, module state and native-library declarations used to build a compressed
' submission from source data, and runs its initialization step. MFlngInitialize copies the batch
' count into module state, creates the procedure record table, reads the source data folder from
' the ini file with a default beside the application folder, then checks the numbered folder. It
' returns 0 on success, the folder check's own code when that check fails, or -1 when an error is
' raised. Every path ends with a success or failure log line.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Module basZipMake

    'ローカル定数
    Private Const mstrVc_sig_stat As String = "siglog.txt" '署名文字列カウント用ファイル
    Private Const mstrSinsei_stat As String = "siglog.txt" '過去申請統計用ファイル
    Private Const mstrWorkFolderName As String = "WKdata"
    Private Const mstrKouseiKanriFile As String = "kousei_01.xml" '構成管理ファイル
    Private Const mstrCrWorkFileName As String = "crWork.xml" '各種申請書
    Private Const mstrLinkFileName As String = "Xlink.txt" '躯体図明細
    Private Const mstrSyomeiTaisyouFileName As String = "signT.xml" '署名対象
    Private Const mstrSyoumeiDataFileName As String = "ssig.xml" '署名
    Private Const mstrDigFileName As String = "dig.txt" '明細書
    Private Const mstrSyoumeisyoFileName As String = "shou.txt" '証明書
    Private Const mstrSyomeichiFileName As String = "sigdt.txt" '署名値
    'ローカル変数
    Private mstrSendKouseiKanriFileName As String '構成管理ファイルパス
    Private mstrZipFileName As String '圧縮ファイル名
    Private mstrIniFileName As String 'iniファイル名
    Private mstrDataFolderName As String '元データの格納フォルダ
    Private mlngIkkatuMaxCount As Integer '一括処理用配列の数
    Private mIntSyoumeisyoCot As Short '署名済み証明書のカウント
    Private DataFileSet As basIkkatuRun.IkkatuFileSet '申請に必要な各データファイル群

    'DLL関連
    '選択ファイルから要求ファイルを作成する
    Private Declare Function flmake Lib "flmake.dll" () As Integer
    '元ファイルをワークファイルにコピーする
    Private Declare Function crcuts Lib "flmake.dll" (ByVal pstrFileName As String, ByVal pstrWorkFileName As String) As Integer
    '明細書用xmlファイルを作成する
    Private Declare Function diflmk Lib "diflmk.dll" () As Integer
    '証明書用xmlファイルを作成する
    Private Declare Function xmlmk Lib "xmlmk.dll" () As Integer
    '圧縮処理
    Private Declare Function Zip32s Lib "zip32s.dll" (ByVal pstrFileName As String, ByVal pstrZipName As String) As Integer

    '初期処理
    Private Function MFlngInitialize() As Integer

        '========================================================================================
        '   機能      : 初期処理
        '   返り値    : 復帰値
        '========================================================================================
        Dim lngRet As Integer

        On Error GoTo ErrHandler

        ' Preset to -1 so that an error raised before either assignment below reaches the handler
        ' still reports failure.
        MFlngInitialize = -1

        'ログ出力
        Call GSLogOut("○初期処理 開始")

        '一括数の取得
        mlngIkkatuMaxCount = intArrayNum '一括数の取得

        '一括数ログ出力
        Call GSLogOut("・初期処理 セット数：" & mlngIkkatuMaxCount)

        '手続記録テーブルの作成
        Call GFlngCreateTetuzukiTable()

        'データフォルダー(元データの格納)
        Call GFlngGetPrivateProfileString("System", "DataFolder", mstrDataFolderName, mstrIniFileName, My.Application.Info.DirectoryPath & "\..\元データ", 128)
        Call GSLogOut("・初期処理 元データフォルダ：" & mstrDataFolderName)
        ' The checked path is the configured folder followed by the folder number in parentheses;
        ' for example, C:\data and 2 give C:\data(2).
        lngRet = GFlngCheckFolder(mstrDataFolderName & "(" & intFolderNum & ")")
        If lngRet <> 0 Then
            Call GSLogOut("×初期処理 元データフォルダの確認エラー：" & mstrDataFolderName & "、復帰値＝" & lngRet)
            ' A nonzero result is returned unchanged, so the caller sees the check's own code
            ' rather than a generic failure.
            MFlngInitialize = lngRet
        Else
            MFlngInitialize = 0
        End If

Err_MFlngInitialize:
        ' Errors are ignored from here on, so logging the outcome cannot re-enter the handler.
        On Error Resume Next

        If MFlngInitialize = 0 Then
            '初期処理正常終了
            Call GSLogOut("○初期処理 正常終了")
        Else
            '初期処理異常終了
            Call GSLogOut("×初期処理 異常終了")
        End If
        Exit Function

ErrHandler:
        '==== エラー =================================================================
        Call GSLogOut("×初期処理 エラー " & Err.Number & "：" & Err.Description)
        ' Resume clears the error and jumps to the shared exit block, which logs failure because
        ' the return value is still -1.
        Resume Err_MFlngInitialize
    End Function

End Module
