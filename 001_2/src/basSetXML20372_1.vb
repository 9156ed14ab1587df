' Fills one application XML from one line of input data. It copies a template file to a working
' file, loads that copy and writes cells 3 to 20 of the line into fixed child elements under the
' root node. It then saves the copy, moves it to a folder for the current set and records its file
' name in the unit. Each failing stage logs its own code and returns -1 at once; full success
' returns 0.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Module basSetXML20372_1
    
    '==============================================================================
    '   機能      :申請書エレメント設定関数
    '
    '   返り値    :0  - 設定成功
    '             :-1 - 設定失敗
    '
    '   機能説明  :引き渡された行データから申請書XMLのエレメントを設定する
    '
    '   備考      :変数名の前に付く略称は小文字で表すこと
    '==============================================================================
    Public Function SetXML20372_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
        ' i adds up the return codes of every XMLItemWrite call; rtn holds only the latest call's
        ' result.
        Dim i, rtn As Short
        Dim objDom As New MSXML2.DOMDocument60
        Dim objRoot As MSXML2.IXMLDOMNode
        Dim wkFileName As String
        Dim wkPath As String
        '------------------------------
        '---- 変数初期化
        '------------------------------
        i = 0
        'XML初期化
        objRoot = Nothing
        'XMLファイルコピー
        wkPath = My.Application.Info.DirectoryPath & "\XML\495000020372029905.xml"

        ' The template itself is never edited. Every later load, save and move uses this _01 copy.
        FileCopy(wkPath, My.Application.Info.DirectoryPath & "\XML\" & _
                                    "495000020372029905_01.xml")

        'XMLファイルロード(XMLルート設定)**DOMオブジェクト型は別にしとかないと動かない
        wkPath = My.Application.Info.DirectoryPath & "\XML\495000020372029905_01.xml"
        ' objDom and objRoot are passed in for XMLLoad to fill. Every element path written below
        ' is relative to the node at "DataRoot/A-250999-002_1", and a nonzero rtn means the load
        ' failed.
        rtn = XMLLoad(wkPath, "DataRoot/A-250999-002_1", objDom, objRoot)

        'XMLファイルロードに失敗した場合
        If rtn <> 0 Then

            'エラーログファイルへの書き込み
            ErrLogMake(-42, intSinseiNum, "")
            ' Nothing has been written yet, but the copied working file is left in the XML folder.
            Return -1

        End If
        'ここからデータ部分に入る

        '事業所番号/事業所番号4桁(01)
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then

            ' Each block follows one pattern. A cell that is empty or only spaces is skipped, so
            ' its element keeps the template's content. Trim is used only for that test, so the
            ' untrimmed value is what gets written.
            rtn = XMLItemWrite(strFileLineData.strFileCellData(3), _
                   "事業所番号/事業所番号4桁", objRoot)

            ' The loop does not stop on a failed write; every remaining cell is still tried. For
            ' example, two failed writes returning -1 each leave i = -2, which is still caught
            ' after the last cell.
            i = i + rtn

        End If

        '事業所番号/事業所番号6桁(02)
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(4), _
                   "事業所番号/事業所番号6桁", objRoot)

            i = i + rtn

        End If

        '事業所番号/事業所番号CD(03)
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(5), _
                   "事業所番号/事業所番号CD", objRoot)

            i = i + rtn

        End If


        '被保険者番号/被保険者番号4桁(04)
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(6), _
                   "被保険者番号/被保険者番号4桁", objRoot)

            i = i + rtn

        End If

        '被保険者番号/被保険者番号6桁(05)
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(7), _
                   "被保険者番号/被保険者番号6桁", objRoot)

            i = i + rtn

        End If

        '被保険者番号/被保険者番号CD(06)
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(8), _
                   "被保険者番号/被保険者番号CD", objRoot)

            i = i + rtn

        End If

        '離職者氏名(07)
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(9), _
                   "離職者氏名", objRoot)
            i = i + rtn

        End If


        '資格取得年月日/年号(08)
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then

            ' The acquisition date arrives split over cells 10 to 13 (era, year, month, day), and
            ' each part goes to its own element.
            rtn = XMLItemWrite(strFileLineData.strFileCellData(10), _
                   "資格取得年月日/年号", objRoot)
            i = i + rtn

        End If
        '資格取得年月日/年(09)
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(11), _
                   "資格取得年月日/年", objRoot)
            i = i + rtn

        End If

        '資格取得年月日/月(10)
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(12), _
                   "資格取得年月日/月", objRoot)
            i = i + rtn

        End If

        '資格取得年月日/日(11)
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(13), _
                   "資格取得年月日/日", objRoot)
            i = i + rtn

        End If

        '離職年月日/年号(12)
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then

            ' The separation date uses the same four-part split, in cells 14 to 17.
            rtn = XMLItemWrite(strFileLineData.strFileCellData(14), _
                   "離職年月日/年号", objRoot)
            i = i + rtn

        End If

        '離職年月日/年(13)
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(15), _
                   "離職年月日/年", objRoot)
            i = i + rtn

        End If

        '離職年月日/月(14)
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(16), _
                   "離職年月日/月", objRoot)
            i = i + rtn

        End If

        '離職年月日/日(15)
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(17), _
                   "離職年月日/日", objRoot)
            i = i + rtn

        End If

        '所定労働時間/時間(16)
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then

            ' Working time is split into hours (cell 18) and minutes (cell 19).
            rtn = XMLItemWrite(strFileLineData.strFileCellData(18), _
                   "所定労働時間/時間", objRoot)
            i = i + rtn

        End If

        '所定労働時間/分(17)
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then

            rtn = XMLItemWrite(strFileLineData.strFileCellData(19), _
                   "所定労働時間/分", objRoot)
            i = i + rtn

        End If

        '資格喪失届出チェック(18)
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then

            ' Cell 20 is the last cell read; cells 0 to 2 are never used here.
            rtn = XMLItemWrite(strFileLineData.strFileCellData(20), _
                   "資格喪失届出チェック", objRoot)
            i = i + rtn

        End If

        ' This check runs only after all cells are processed. The edits in memory are dropped
        ' without saving, and the working copy remains on disk unchanged.
        If i <> 0 Then
            'エラーログファイルへの書き込み
            ErrLogMake(-40, intSinseiNum, "")
            objRoot = Nothing
            objDom = Nothing
            Return -1
        End If

        'エクセル出力用XMLファイルセーブ
        rtn = XMLSave(wkPath, objDom)

        ' The document is saved over the working copy at wkPath, the same path it was loaded from.
        If rtn <> 0 Then
            'エラーログファイルへの書き込み
            ErrLogMake(-46, intSinseiNum, "")
            objRoot = Nothing
            objDom = Nothing
            Return -1
        End If

        'ファイル移動
        wkFileName = GetFileName(wkPath)

        ' The folder number is intSinSetNum + 1, matching the one-based set number in the log
        ' below. For example, intSinSetNum = 0 targets folder 1 and logs "1 セット目".
        rtn = AppointSetFolder(wkPath, intSinSetNum + 1, wkFileName)
        If rtn <> 0 Then
            'エラーログファイルへの書き込み
            ErrLogMake(-41, intSinseiNum, "")
            objRoot = Nothing
            objDom = Nothing
            Return -1
        End If

        'XMLファイル名を保存
        strSinseiUnit.strSinseiFileName = wkFileName

        '終了処理
        GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' Released on success the same way as on each failure path after the load.
        objRoot = Nothing
        objDom = Nothing

        Return 0

    End Function

End Module
