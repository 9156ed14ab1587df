' Fills one XML application form from a single input row: it copies a template file, loads the
' copy, writes one trimmed input cell into each item path, saves the file and copies it into the
' folder for the current output set. SetXML20727 runs these steps in that fixed order. Each step
' after the template copy stops the run on a nonzero status, logs its own code through ErrLogMake
' and returns -1. On success the produced file name is stored in the caller's unit record and 0 is
' returned.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports MSXML2
Module basSetXML20727
    ''' <summary>
    ''' Names both the template and its working copy: the template is read from the XML folder under
    ''' the application directory as this value plus ".xml", and the copy is written beside it with
    ''' "_01.xml" appended.
    ''' </summary>
    Private Const FileID As String = "495000020727030523"
    
    ''' <summary>
    ''' Returns -1 for any failure and 0 only after the file has been saved, placed and recorded.
    ''' strSinseiUnit is ByRef, so the file name assigned near the end reaches the caller.
    ''' strFileLineData must hold cells up to index 38, the highest index read here.
    ''' </summary>
    Public Function SetXML20727(ByRef strFileLineData As T_FileData, _
                                ByVal intSinSetNum As Short, _
                                ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        'Purpose : XML作成処理メイン(申請書出力処理) CALLメイン
        'Argument: strFileLineData(入力項目)
        '          intSinSetNum   (出力するXMLのセット回数)
        'Return  : 0=OK,other=NG
        'Date    : H22.12.01

        Dim xmlDoc As DOMDocument60         'DOMDocument60オブジェクト
        Dim xmlRoot As IXMLDOMNode          'IXMLDOMNodeオブジェクト
        Dim strNewFilePath As String        '新しいファイル名
        Dim strOldFile As String            '生成したXMLファイル(DRIVEより)
        Dim strNewFileName As String        'コピーされるファイル名
        Dim sError As Short                 'リターンコード

        'ローカル変数を初期化
        xmlDoc = New DOMDocument60
        xmlRoot = Nothing
        ' The result starts as the failure value, so every GoTo to the exit label returns -1
        ' without setting it again.
        SetXML20727 = -1

        'ひな形XMLのコピーを作成
        strOldFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The template itself is never edited and all writes go to this copy, so the template
        ' stays reusable for the next set; the working copy always has the same fixed name.
        FileCopy(strOldFile, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        'コピーされたひな形XMLを開く
        strNewFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
        ' xmlRoot starts as Nothing and is then handed to every item write below, so this call,
        ' given the copy's path and "DataRoot", is where the document and the node the writes
        ' start from must be set up.
        sError = XMLLoad(strNewFilePath, "DataRoot", xmlDoc, xmlRoot)

        ' A load failure is logged with -42 and leaves the result at -1; none of the item writes
        ' run.
        If sError <> 0 Then
            'エラーログ出力&処理中断
            Call ErrLogMake(-42, intSinseiNum, "")
            GoTo SetXML20727_Exit
        End If
        '値をXMLへセット
        Dim TagHead As String = "A-330394-001_1/"

        'A-330394-001_1/識別情報/提出元ID
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), TagHead + "識別情報x提出元ID", xmlRoot)
        'A-330394-001_1/識別情報/通番
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), TagHead + "識別情報x通番", xmlRoot)
        'A-330394-001_1/作成年月日/年
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), TagHead + "作成年月日/年", xmlRoot)
        'A-330394-001_1/作成年月日/月
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), TagHead + "作成年月日/月", xmlRoot)
        'A-330394-001_1/作成年月日/日
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), TagHead + "作成年月日/日", xmlRoot)
        'A-330394-001_1/事業所整理記号/都道府県コード
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), TagHead + "事業所整理記号x都道府県コード", xmlRoot)
        'A-330394-001_1/事業所整理記号/郡市区記号
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), TagHead + "事業所整理記号x郡市区記号", xmlRoot)
        'A-330394-001_1/事業所整理記号/事業所記号
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), TagHead + "事業所整理記号x事業所記号", xmlRoot)
        'A-330394-001_1/事業所番号
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), TagHead + "事業所番号", xmlRoot)
        '11. 届書総件数/資格取得届/70歳以上被用者該当届
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), TagHead + "届書総件数x資格取得届70歳以上被用者該当届", xmlRoot)
        '48	届書数/被扶養者異動（国年3号被保険者関係）届
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), TagHead + "届書数x被扶養者異動国年3号被保険者関係届", xmlRoot)
        'A-330394-001_1/届書数/資格喪失届/70歳以上被用者不該当届
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), TagHead + "届書数x資格喪失届70歳以上被用者不該当届", xmlRoot)
        'A-330394-001_1/届書数/月額変更届/70歳以上被用者月額変更届
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), TagHead + "届書数x月額変更届70歳以上被用者月額変更届", xmlRoot)
        'A-330394-001_1/届書数/算定基礎届/70歳以上被用者算定基礎届
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), TagHead + "届書数x算定基礎届70歳以上被用者算定基礎届", xmlRoot)
        '(2)-1	届書数/賞与支払届/70歳以上被用者賞与支払届
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), TagHead + "届書数x賞与支払届70歳以上被用者賞与支払届", xmlRoot)
        '(1-2)-4-47	届書総件数/届書合計
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), TagHead + "届書総件数x届書合計", xmlRoot)
        '12	届書総件数/国年/国民年金第3号被保険者関係届
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), TagHead + "届書総件数x国年x国民年金第3号被保険者関係届", xmlRoot)
        '13	届書総件数/国年/届書合計
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), TagHead + "届書総件数x国年x届書合計", xmlRoot)
        'A-330394-001_1/備考
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), TagHead + "備考", xmlRoot)
        'A-330394-001_1/事業所所在地/郵便番号/親番号
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), TagHead + "事業所所在地x郵便番号x親番号", xmlRoot)
        'A-330394-001_1/事業所所在地/郵便番号/子番号
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), TagHead + "事業所所在地x郵便番号x子番号", xmlRoot)
        'A-330394-001_1/事業所所在地
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), TagHead + "事業所所在地", xmlRoot)
        'A-330394-001_1/事業所名称
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), TagHead + "事業所名称", xmlRoot)
        'A-330394-001_1/事業主氏名
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), TagHead + "事業主氏名", xmlRoot)
        'A-330394-001_1/電話番号/市外局番
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), TagHead + "電話番号/市外局番", xmlRoot)
        'A-330394-001_1/電話番号/局番
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), TagHead + "電話番号/局番", xmlRoot)
        'A-330394-001_1/電話番号/番号
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), TagHead + "電話番号/番号", xmlRoot)
        'A-330394-001_1/提出年月日/年
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), TagHead + "提出年月日/年", xmlRoot)
        'A-330394-001_1/提出年月日/月
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), TagHead + "提出年月日/月", xmlRoot)
        'A-330394-001_1/提出年月日/日
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), TagHead + "提出年月日/日", xmlRoot)
        '7	社会保険労務士の提出代行者名
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), TagHead + "社会保険労務士の提出代行者名", xmlRoot)
        'A-330394-001_1/通知書希望形式
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), TagHead + "通知書希望形式", xmlRoot)
        'A-330394-001_1/添付書類/郵送
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), TagHead + "添付書類/郵送", xmlRoot)
        'A-330394-001_1/添付書類/電子
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), TagHead + "添付書類/電子", xmlRoot)
        'A-330394-001_1/添付書類/なし
        sError = sError + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), TagHead + "添付書類/なし", xmlRoot)

        ' Each SetXMLItemWrite result above is added into sError, which was 0 after a successful
        ' load, so this single test stands for the whole block. A failing item does not stop the
        ' later writes; the failure is only reported here, with -40, and the file is not saved.
        ' The cells are read out of numeric order (38 before 8, 35 before 12, 36 and 37 after 17)
        ' and cell 13 is never read, so the write order follows the item paths, not the row.
        If sError <> 0 Then
            'エラーログ出力&処理中断
            Call ErrLogMake(-40, intSinseiNum, "")
            ' Dropping both references on this exit releases the DOM objects; since nothing was
            ' saved, the working copy on disk still holds the template content.
            xmlRoot = Nothing
            xmlDoc = Nothing
            GoTo SetXML20727_Exit
        End If

        '作成したXMLファイルを保存
        sError = XMLSave(strNewFilePath, xmlDoc)

        ' XMLSave writes the filled document back to the same working-copy path it was loaded
        ' from; a failure is logged with -46.
        If sError <> 0 Then
            'エラーログ出力&処理中断
            Call ErrLogMake(-46, intSinseiNum, "")
            xmlRoot = Nothing
            xmlDoc = Nothing
            GoTo SetXML20727_Exit
        End If

        '申請書のファイル名を抽出
        strNewFileName = GetFileName(strNewFilePath)

        'Pコードフォルダ直下の送信するセット数のフォルダへコピーする
        sError = AppointSetFolder(strNewFilePath, intSinSetNum + 1, strNewFileName)

        ' The set counter is zero-based. For example, with intSinSetNum 0 the file goes to the
        ' folder for set 1 and the log line below reads "1 セット目 ..."; a failed placement is logged
        ' with -41.
        If sError <> 0 Then
            'エラーログ出力&処理終了
            Call ErrLogMake(-41, intSinseiNum, "")
            xmlRoot = Nothing
            xmlDoc = Nothing
            GoTo SetXML20727_Exit
        End If
        'NextSetNピンポイント送信機能
        strSinseiUnit.strSinseiFileName = strNewFileName

        ' The log line and the returned 0 come only after the name was stored in strSinseiUnit, so
        ' a caller that sees 0 can rely on strSinseiFileName holding the name extracted from
        ' strNewFilePath.
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
        xmlRoot = Nothing
        xmlDoc = Nothing
        '戻り値セット
        SetXML20727 = 0
' Every failure path jumps here with the result still -1, while the success path reaches it after
' setting 0.
SetXML20727_Exit:

    End Function

End Module
