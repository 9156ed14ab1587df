' Builds one application-form XML file for a single record of a batch run. It copies a fixed
' template to a working file, loads it, writes the record's cells into named elements, saves the
' file and passes it to the folder-allocation step. SetXML20628_1 runs these stages in order
' (XMLLoad, the item writes, XMLSave, GetFileName, AppointSetFolder), and every write uses the DOM
' and node from the load. Each stage runs only after the previous one returned 0, and a failing
' stage logs its own code through ErrLogMake: -42 for the load, -40 for the writes, -46 for the
' save and -41 for the folder. The result is 0 on full success and -1 otherwise.
Option Strict Off
Option Explicit On

Imports MSXML2
''' <summary>
''' FileID names both the template (FileID.xml) and the working copy (FileID_01.xml), and both sit
''' in the XML subfolder of the application directory.
''' </summary>
Module basSetXML20628_1
	
	'********************************************************************************
	'*　Program　Name　：　borSetXML20628_1.BAS
	'*　Function　Name　：　XML Data set to Template
	'*
	'*　Outline　：
	'*　　Input Parameter　：　
	'*　Return Parameter　：
	'*　Status　：
	'*　Update History　：　H14.3.   Ver.1.00
	'*
	'********************************************************************************
	
	Private Const FileID As String = "495000020628030275"
	
    ''' <summary>
    ''' strFileLineData supplies the record's cells by index. intSinSetNum is the zero-based set
    ''' index, and it is shown one higher in the folder step and the log. strSinseiUnit is ByRef and
    ''' gets the produced file name only when every stage succeeds.
    ''' </summary>
    Function SetXML20628_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        Dim intComRtn As Short
        Dim objDom As DOMDocument60
        Dim objNode As MSXML2.IXMLDOMNode
        Dim intRtn As Short
        Dim intSubRtn As Short
        Dim strTmp2 As String
        Dim strCopyFromFileName As String
        Dim strHenkanFrom As String
        Dim strSinseiFileName As String

        intComRtn = 0
        objDom = New MSXML2.DOMDocument60Class
        objNode = Nothing
        ' intRtn starts at -1 and is set to 0 only at the end of the success path, so every
        ' failure branch returns -1 without assigning it again.
        intRtn = -1

        '***テンプレートファイルコピー処理***
        '***テンプレートファイル名ｾｯﾄ***
        strCopyFromFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"

        'コピー先ファイル名ｾｯﾄ
        '既にファイルがある場合は上書きする
        FileCopy(strCopyFromFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        ' The template is copied before loading, so only the working copy is edited and saved and
        ' the template stays unchanged. Every call overwrites the same working path, so the file
        ' on disk reflects only the latest record. The function has no error handler, so an error
        ' raised by FileCopy goes to the caller.
        strHenkanFrom = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        '*********************************
        '***XMLテンプレート読込み***
        intComRtn = XMLLoad(strHenkanFrom, "DataRoot/A-250240-001_1", objDom, objNode)
        ' The item paths below do not repeat DataRoot/A-250240-001_1. They are passed with
        ' objNode, which is the node XMLLoad was given for that path.
        If intComRtn <> 0 Then
            ' If the load fails, -42 is logged and all writes, the save and the folder step are
            ' skipped, so the result stays -1.
            Call ErrLogMake(-42, intSinseiNum, "")
        Else

            '***********************
            '***XML書込み***
            '***********************

            '被保険者番号/被保険者番号4桁
            '被保険者番号/被保険者番号6桁
            '被保険者番号/被保険者番号CD
            '資格取得年月日/年号
            '資格取得年月日/年
            '資格取得年月日/月
            '資格取得年月日/日
            '事業所番号/事業所番号4桁
            '事業所番号/事業所番号6桁
            '事業所番号/事業所番号CD
            '賃金支払状況/賃金支払状況_支給対象年月1/年号
            '賃金支払状況/賃金支払状況_支給対象年月1/年
            '賃金支払状況/賃金支払状況_支給対象年月1/月
            '賃金支払状況/支給対象月に支払われた賃金額1
            '賃金支払状況/賃金の減額のあった日数1
            '賃金支払状況/賃金支払状況_支給対象年月2/年号
            '賃金支払状況/賃金支払状況_支給対象年月2/年
            '賃金支払状況/賃金支払状況_支給対象年月2/月
            '賃金支払状況/支給対象月に支払われた賃金額2
            '賃金支払状況/賃金の減額のあった日数2
            '賃金支払状況/賃金支払状況_支給対象年月3/年号
            '賃金支払状況/賃金支払状況_支給対象年月3/年
            '賃金支払状況/賃金支払状況_支給対象年月3/月
            '賃金支払状況/支給対象月に支払われた賃金額3
            '賃金支払状況/賃金の減額のあった日数3　
            'その他賃金に関する特記事項1
            'その他賃金に関する特記事項2
            'その他賃金に関する特記事項3
            '証明年月日/年号
            '証明年月日/年
            '証明年月日/月
            '証明年月日/日
            '事業所名_所在地
            '事業所名_電話番号/市外局番
            '事業所名_電話番号/市内局番
            '事業所名_電話番号/加入者番号
            '事業主氏名        
            '申請年月日/年号
            '申請年月日/年
            '申請年月日/月
            '申請年月日/日
            'あて先
            '申請者氏名_フリガナ
            '申請者氏名
            '払渡希望金融機関/金融機関フリガナ
            '払渡希望金融機関/金融機関名
            '払渡希望金融機関/本店支店区分
            '払渡希望金融機関/金融機関コード
            '払渡希望金融機関/店舗コード
            '払渡希望金融機関/預金通帳の口座番号
            '備考/賃金締切日
            '備考/賃金支払日_当翌月
            '備考/賃金支払日
            '備考/賃金形態_月日時間給
            '備考/賃金形態_その他
            '備考/所定労働日数_5欄
            '備考/所定労働日数_9欄
            '備考/所定労働日数_13欄
            '備考/通勤手当の有無
            '備考/通勤手当の期間
            '備考/通勤手当の期間_その他
            '備考/備考_申請者
            '社会保険労務士記載欄/作成年月日_提出代行者
            '社会保険労務士記載欄/氏名
            '社会保険労務士記載欄/電話番号/市外局番
            '社会保険労務士記載欄/電話番号/市内局番
            '社会保険労務士記載欄/電話番号/加入者番号

            '払渡希望金融機関/ゆうちょ銀行/記号番号
            '払渡希望金融機関/ゆうちょ銀行/口座番号
            '個人番号
            '申請者住所
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), "被保険者番号/被保険者番号4桁", objNode)
            ' Cells 3 to 12, then 14 to 72, then 75 are trimmed and written in order to their
            ' element paths. Cell 13 is not written anywhere in this function, and cells 73 and 74
            ' are handled separately below. Each return code is added to intComRtn rather than
            ' checked at once, so every item is attempted and the decision comes after the last
            ' write. For example, if one write returns a nonzero value and all the others return
            ' 0, the total equals that value and the file is not saved.
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), "被保険者番号/被保険者番号6桁", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), "被保険者番号/被保険者番号CD", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), "資格取得年月日/年号", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), "資格取得年月日/年", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), "資格取得年月日/月", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), "資格取得年月日/日", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), "事業所番号/事業所番号4桁", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), "事業所番号/事業所番号6桁", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), "事業所番号/事業所番号CD", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), "賃金支払状況/賃金支払状況_支給対象年月1/年号", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), "賃金支払状況/賃金支払状況_支給対象年月1/年", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), "賃金支払状況/賃金支払状況_支給対象年月1/月", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), "賃金支払状況/支給対象月に支払われた賃金額1", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), "賃金支払状況/賃金の減額のあった日数1", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), "賃金支払状況/賃金支払状況_支給対象年月2/年号", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), "賃金支払状況/賃金支払状況_支給対象年月2/年", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), "賃金支払状況/賃金支払状況_支給対象年月2/月", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), "賃金支払状況/支給対象月に支払われた賃金額2", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), "賃金支払状況/賃金の減額のあった日数2", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), "賃金支払状況/賃金支払状況_支給対象年月3/年号", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), "賃金支払状況/賃金支払状況_支給対象年月3/年", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), "賃金支払状況/賃金支払状況_支給対象年月3/月", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), "賃金支払状況/支給対象月に支払われた賃金額3", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), "賃金支払状況/賃金の減額のあった日数3", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), "その他賃金に関する特記事項1", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), "その他賃金に関する特記事項2", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), "その他賃金に関する特記事項3", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), "証明年月日/年号", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), "証明年月日/年", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), "証明年月日/月", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), "証明年月日/日", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), "事業所名_所在地", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), "事業所名_電話番号/市外局番", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), "事業所名_電話番号/市内局番", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), "事業所名_電話番号/加入者番号", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), "事業主氏名", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), "申請年月日/年号", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), "申請年月日/年", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), "申請年月日/月", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), "申請年月日/日", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), "あて先", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), "申請者氏名_フリガナ", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), "申請者氏名", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), "払渡希望金融機関/金融機関フリガナ", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), "払渡希望金融機関/金融機関名", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), "払渡希望金融機関/本店支店区分", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), "払渡希望金融機関/金融機関コード", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), "払渡希望金融機関/店舗コード", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), "払渡希望金融機関/預金通帳の口座番号", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), "備考/賃金締切日", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), "備考/賃金支払日_当翌月", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), "備考/賃金支払日", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), "備考/賃金形態_月日時間給", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), "備考/賃金形態_その他", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), "備考/所定労働日数_5欄", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), "備考/所定労働日数_9欄", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), "備考/所定労働日数_13欄", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), "備考/通勤手当の有無", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), "備考/通勤手当の期間", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), "備考/通勤手当の期間_その他", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), "備考/備考_申請者", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), "社会保険労務士記載欄/作成年月日_提出代行者", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), "社会保険労務士記載欄/氏名", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), "社会保険労務士記載欄/電話番号/市外局番", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), "社会保険労務士記載欄/電話番号/市内局番", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), "社会保険労務士記載欄/電話番号/加入者番号", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), "払渡希望金融機関/ゆうちょ銀行/記号番号", objNode)
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), "払渡希望金融機関/ゆうちょ銀行/口座番号", objNode)
            ' Cell 75 follows cell 72 directly because cells 73 and 74 are reserved for the number
            ' written below.
            intComRtn = intComRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), "申請者住所", objNode)

            '13 一括処理
            If Not Trim(strFileLineData.strFileCellData(73)) = "" Or Not Trim(strFileLineData.strFileCellData(74)) = "" Then
                ' The block runs when either cell 73 or cell 74 is non-blank after trimming. Each
                ' cell is then decoded by MyNoEnDec.MyNoDec without trimming, and the results are
                ' joined with cell 73's part first. When both cells are blank, nothing is written
                ' and the element keeps its template content.
                strTmp2 = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(73)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(74))
                ' This item goes through XMLItemWrite rather than SetXMLItemWrite, which all the
                ' other items use.
                intSubRtn = XMLItemWrite(strTmp2, "個人番号", objNode)
                ' The result is added to the same total, so a failure here also blocks the save.
                intComRtn = intComRtn + intSubRtn
            End If

            ' A nonzero total means the file is never saved, so the working file on disk keeps the
            ' copied template content.
            If intComRtn <> 0 Then
                '一括申請でエラーログを出力する時
                Call ErrLogMake(-40, intSinseiNum, "")
                ' The references are dropped here because this branch returns without reaching the
                ' shared release below.
                objNode = Nothing
                objDom = Nothing
            Else
                '情報が全て得られた時
                '***XML保存***
                intComRtn = XMLSave(strHenkanFrom, objDom)
                ' XMLSave writes the edited DOM back over the working copy, and that saved file is
                ' what the folder step receives.
                If intComRtn <> 0 Then
                    '一括申請でエラーログを出力する時
                    Call ErrLogMake(-46, intSinseiNum, "")
                Else
                    'ファイル名作成
                    strSinseiFileName = GetFileName(strHenkanFrom)

                    'フォルダ振り分け
                    '戻り値：intSubRtn
                    intSubRtn = AppointSetFolder(strHenkanFrom, intSinSetNum + 1, strSinseiFileName)
                    ' AppointSetFolder gets the working file path, the one-based set number and
                    ' the file name from GetFileName.
                    If intSubRtn <> 0 Then
                        ' A folder-step failure logs -41 and leaves strSinseiUnit unchanged.
                        Call ErrLogMake(-41, intSinseiNum, "")
                    Else

                        ' The caller's unit is updated only here, after the save and the folder
                        ' step have both returned 0.
                        strSinseiUnit.strSinseiFileName = strSinseiFileName

                        ' The log uses the one-based set number. For example, intSinSetNum 0 gives
                        ' "1 セット目 申請書ファイル作成 完了!".
                        Call GSLogOut(CStr(intSinSetNum + 1) + " セット目 申請書ファイル作成 完了!")
                        intRtn = 0
                    End If


                End If
                ' The DOM and node are released whether the save and folder step succeeded or
                ' failed.
                objNode = Nothing
                objDom = Nothing

            End If
        End If

        ' The function returns 0 only when the load, every item write, the save and the folder
        ' step all returned 0, and -1 in every other case.
        SetXML20628_1 = intRtn

    End Function
End Module
