' Builds one filled-in application XML file from one input row and registers it for a numbered
' set. SetXML20646_1 copies the template named after FileID to an "_01" file and loads that copy
' through XMLLoad. It then writes trimmed cells of strFileLineData.strFileCellData into element
' paths under three page groups through SetXMLItemWrite, adding every result into intAns. Only
' when that total is zero does it save with XMLSave, register the file with AppointSetFolder and
' record the file name in strSinseiUnit. Each failing stage logs its own code through ErrLogMake
' and returns -1; the full path returns 0.
Option Strict Off
Option Explicit On

''' <summary>
''' The module holds only the FileID constant and the single conversion function that uses it.
''' </summary>
Module basSetXML20646_1
    ''' <summary>
    ''' FileID does two jobs: it is the base name of the template read from the XML folder, and of
    ''' the output file FileID &amp; "_01.xml". It also tags the start line in the log. Changing it
    ''' changes which template is copied and what the output file is called.
    ''' </summary>
    Private Const FileID As String = "495000020646030297"

    ' ********************************************************************************
    '   処理概要   : ＸＭＬセット処理（被扶養者異動・第3号被保険者関係届）
    '   注意事項   : なし
    ' ********************************************************************************
    Public Function SetXML20646_1(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                                  ByVal intSinSetNum As Short, _
                                  ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) _
                                  As Short

        ' The document starts empty. XMLLoad fills it from the copied file, and XMLSave later
        ' writes it back to that same file.
        Dim objDOMDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        ' XMLLoad receives this node by reference. Every SetXMLItemWrite call then resolves its
        ' relative path from it.
        Dim objRootnode As MSXML2.IXMLDOMNode
        ' This is the template path. It is only read as the FileCopy source and is never edited.
        Dim strSinByouFile As String
        ' This is the "_01" working copy. It is loaded, edited, saved, and then passed by path to
        ' AppointSetFolder.
        Dim strNewSinByouFile As String
        Dim intRet As Short
        ' This holds the running sum of every SetXMLItemWrite result. It is reset to 0 before the
        ' first write and tested once after the last write.
        Dim intAns As Short
        ' This is a scratch value for the personal-number fields, which need a decode or a
        ' fallback choice before writing. It is overwritten before each such use, so no earlier
        ' value carries into a later field.
        Dim strWork1 As String
        Dim strFileName As String
        Dim strXMLPath As String

        '--- 初期処理 ---
        objRootnode = Nothing
        ' The function result stays at failure (-1) until the explicit Return 0 at the end.
        SetXML20646_1 = -1

        ' This start marker pairs with the completion message logged after registration, which
        ' lets one set be traced in the log.
        Call GSLogOut("====> " & FileID)

        ' 申請書ファイルを作成
        strSinByouFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The edits go to a copy, so the template in the XML folder stays unchanged for the next
        ' call. Every call targets the same "_01" name under the application directory.
        FileCopy(strSinByouFile, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml")
        ' This path must match the FileCopy target exactly. If the two strings drift apart,
        ' XMLLoad would open a file that was never copied.
        strNewSinByouFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml"

        '申請書ファイルのロード
        intRet = XMLLoad(strNewSinByouFile, "DataRoot/A-330370-001_1", objDOMDoc, objRootnode)
        ' Any nonzero result from XMLLoad ends the function with code -42 before a single field is
        ' written, so nothing is saved or registered.
        If intRet <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Return -1
        End If

        '－１－１－基本情報
        intAns = 0
        ' strXMLPath picks the page group; every element path below is relative to it. For
        ' example, the first write resolves to "P1_A-330370-001_1/P1_提出年月日/P1_年".
        strXMLPath = "P1_A-330370-001_1" & "/"

        '1.提出年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strXMLPath & "P1_提出年月日" & "/" & "P1_年", objRootnode)                '1.行政機関に提出する年月日.年
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strXMLPath & "P1_提出年月日" & "/" & "P1_月", objRootnode)                '1.行政機関に提出する年月日.月
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strXMLPath & "P1_提出年月日" & "/" & "P1_日", objRootnode)                '1.行政機関に提出する年月日.日  
        '2.事業所整理記号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strXMLPath & "P1_事業所整理記号x郡市区記号", objRootnode)                '2.事業所整理記号.郡市区記号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strXMLPath & "P1_事業所整理記号x事業所記号", objRootnode)                '2.事業所整理記号.事業所記号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strXMLPath & "P1_事業所所在地x郵便番号x親番号", objRootnode)           '4.事業所所在地.郵便番号.親番号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strXMLPath & "P1_事業所所在地x郵便番号x子番号", objRootnode)           '4.事業所所在地.郵便番号.子番号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strXMLPath & "P1_事業所所在地", objRootnode)                                  '4.事業所所在地
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strXMLPath & "P1_事業所名称", objRootnode)                                    '0.事業所名称
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strXMLPath & "P1_事業主氏名", objRootnode)                                    '0.事業主氏名
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strXMLPath & "P1_電話番号" & "/" & "P1_市外局番", objRootnode)             '0.電話番号.市外局番
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strXMLPath & "P1_電話番号" & "/" & "P1_局番", objRootnode)               '0.電話番号.局番
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strXMLPath & "P1_電話番号" & "/" & "P1_番号", objRootnode)               '0.電話番号.番号  
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strXMLPath & "P1_社会保険労務士の提出代行者名", objRootnode)             '4.社会保険労務士の提出代行者名  
        ' Columns 163–166 sit far from the other P1 columns in the row but still belong to the P1
        ' group.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(163)), strXMLPath & "P1_事業主確認欄", objRootnode)                     '0.事業主確認欄 
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(164)), strXMLPath & "P1_事業主等受付年月日" & "/" & "P1_年", objRootnode)    '2.事業主が事業主の証明日として記入する年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(165)), strXMLPath & "P1_事業主等受付年月日" & "/" & "P1_月", objRootnode)    '2.事業主が事業主の証明日として記入する年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(166)), strXMLPath & "P1_事業主等受付年月日" & "/" & "P1_日", objRootnode)    '2.事業主が事業主の証明日として記入する年月日

        '－１－２－１－被保険者関係
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strXMLPath & "P1_申請区分", objRootnode)                     '1.申請区分
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strXMLPath & "P1_被保険者整理番号", objRootnode)                     '1.被保険者整理番号
        ' The kana name is read from column 167 and the kanji name from column 23, so the two
        ' parts of one name are far apart in the row.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(167)), strXMLPath & "P1_被保険者氏名x" & "カナ氏名", objRootnode)    '1.被保険者氏名.カナ氏名
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strXMLPath & "P1_被保険者氏名x" & "漢字氏名", objRootnode)                     '1.被保険者氏名.漢字氏名
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strXMLPath & "P1_被保険者生年月日" & "/" & "P1_元号", objRootnode)    '1.被保険者生年月日.元号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strXMLPath & "P1_被保険者生年月日" & "/" & "P1_年", objRootnode)    '1.被保険者生年月日.年
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strXMLPath & "P1_被保険者生年月日" & "/" & "P1_月", objRootnode)    '1.被保険者生年月日.月
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strXMLPath & "P1_被保険者生年月日" & "/" & "P1_日", objRootnode)    '1.被保険者生年月日.日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strXMLPath & "P1_被保険者x性別", objRootnode)                     '1.被保険者性別
        ' Choosing the personal number: if column 19 is non-blank after trimming, it is decoded
        ' with MyNoEnDec.MyNoDec and used. Otherwise column 18 is used. For example, if column 19
        ' holds only spaces, the trim leaves it empty and column 18 is taken.
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            ' The untrimmed column 19 value goes to the decoder; the Trim applies only to the
            ' blank test.
            strWork1 = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(19))
        Else
            ' This fallback value is not trimmed, unlike almost every other cell, so spaces around
            ' column 18 reach the XML as they are.
            strWork1 = strFileLineData.strFileCellData(18)
        End If
        ' strWork1 is written without Trim, exactly as the branch above produced it.
        intAns = intAns + SetXMLItemWrite(strWork1, strXMLPath & "P1_被保険者x個人番号または基礎年金番号", objRootnode)      '1.被保険者個人番号又は基礎年金番号
        ' The acquisition date takes its era from column 168 but its year, month and day from
        ' columns 30–32.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(168)), strXMLPath & "P1_被保険者x取得年月日" & "/" & "P1_元号", objRootnode)    '1.被保険者取得年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strXMLPath & "P1_被保険者x取得年月日" & "/" & "P1_年", objRootnode)    '1.被保険者取得年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strXMLPath & "P1_被保険者x取得年月日" & "/" & "P1_月", objRootnode)    '1.被保険者取得年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strXMLPath & "P1_被保険者x取得年月日" & "/" & "P1_日", objRootnode)    '1.被保険者取得年月日
        ' Column 17 fills the insured person's income element.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strXMLPath & "P1_被保険者x収入額", objRootnode)                     '1.給与・賞与額
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strXMLPath & "P1_被保険者x住所x郵便番号x親番号", objRootnode)                '1.被保険者住所.郵便番号.親番号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strXMLPath & "P1_被保険者x住所x郵便番号x子番号", objRootnode)                '1.被保険者住所.郵便番号.子番号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strXMLPath & "P1_被保険者x住所", objRootnode)                    '1.被保険者住所  
        ' The notification date for the third-category person has year, month and day elements
        ' only, with no era element, unlike the birth and change dates that follow.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(169)), strXMLPath & "P1_第3号被保険者x届出年月日" & "/" & "P1_年", objRootnode)    '1.第3号被保険者届出年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(170)), strXMLPath & "P1_第3号被保険者x届出年月日" & "/" & "P1_月", objRootnode)    '1.第3号被保険者届出年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(171)), strXMLPath & "P1_第3号被保険者x届出年月日" & "/" & "P1_日", objRootnode)    '1.第3号被保険者届出年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(172)), strXMLPath & "P1_第3号被保険者氏名x" & "カナ氏名", objRootnode)    '1.第3号被保険者氏名.カナ氏名
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(173)), strXMLPath & "P1_第3号被保険者氏名x" & "漢字氏名", objRootnode)    '1.第3号被保険者氏名.漢字氏名
        ' Column 174 is written between the name and birth-date groups; write order follows the
        ' element list, not the column order.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(174)), strXMLPath & "P1_第3号関係提出届委任区分", objRootnode)   '1.第3号関係提出届委任区分
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(175)), strXMLPath & "P1_第3号被保険者x生年月日" & "/" & "P1_元号", objRootnode)    '1.第3号被保険者生年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(176)), strXMLPath & "P1_第3号被保険者x生年月日" & "/" & "P1_年", objRootnode)    '1.第3号被保険者生年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(177)), strXMLPath & "P1_第3号被保険者x生年月日" & "/" & "P1_月", objRootnode)    '1.第3号被保険者生年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(178)), strXMLPath & "P1_第3号被保険者x生年月日" & "/" & "P1_日", objRootnode)    '1.第3号被保険者生年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(179)), strXMLPath & "P1_第3号被保険者x性別", objRootnode)                     '1.第3号被保険者性別
        ' This uses the same choice as for the insured person: column 181 is decoded if it is
        ' non-blank after trimming, otherwise column 180 is used untrimmed. strWork1 is reassigned
        ' on both branches, so the insured person's number cannot leak into this field.
        If Trim(strFileLineData.strFileCellData(181)) <> "" Then
            strWork1 = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(181))
        Else
            strWork1 = strFileLineData.strFileCellData(180)
        End If
        intAns = intAns + SetXMLItemWrite(strWork1, strXMLPath & "P1_第3号被保険者x個人番号または基礎年金番号", objRootnode)    '1.第3号被保険者個人番号又は基礎年金番号
        ' Columns 182–184 cover the foreign-nationality flag and the alias name parts.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(182)), strXMLPath & "P1_第3号被保険者x外国籍", objRootnode)   '1.第3号被保険者外国籍
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(183)), strXMLPath & "P1_第3号被保険者x外国人通称名x" & "カナ氏名", objRootnode)    '1.第3号被保険者外国人通称名.カナ氏名
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(184)), strXMLPath & "P1_第3号被保険者x外国人通称名x" & "漢字氏名", objRootnode)    '1.第3号被保険者外国人通称名.漢字氏名
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(185)), strXMLPath & "P1_第3号被保険者x同居区分", objRootnode)   '1.第3号被保険者同居区分
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(186)), strXMLPath & "P1_第3号被保険者x住所x郵便番号x親番号", objRootnode)             '1.第3号被保険者住所.郵便番号.親番号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(187)), strXMLPath & "P1_第3号被保険者x住所x郵便番号x子番号", objRootnode)             '1.第3号被保険者住所.郵便番号.子番号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(188)), strXMLPath & "P1_第3号被保険者x住所", objRootnode)                '1.第3号被保険者住所  
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(189)), strXMLPath & "P1_第3号被保険者x電話番号区分", objRootnode)   '1.第3号被保険者電話番号区分
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(190)), strXMLPath & "P1_第3号被保険者x電話番号" & "/" & "P1_市外局番", objRootnode)    '1.第3号被保険者電話番号.市外局番
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(191)), strXMLPath & "P1_第3号被保険者x電話番号" & "/" & "P1_局番", objRootnode)    '1.第3号被保険者電話番号.局番
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(192)), strXMLPath & "P1_第3号被保険者x電話番号" & "/" & "P1_番号", objRootnode)    '1.第3号被保険者電話番号.番号
        ' Each of the became-date and ceased-date groups takes four consecutive columns (193–196
        ' and 197–200), for era, year, month and day.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(193)), strXMLPath & "P1_第3号被保険者になった日" & "/" & "P1_元号", objRootnode)    '1.第3号被保険者になった日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(194)), strXMLPath & "P1_第3号被保険者になった日" & "/" & "P1_年", objRootnode)    '1.第3号被保険者になった日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(195)), strXMLPath & "P1_第3号被保険者になった日" & "/" & "P1_月", objRootnode)    '1.第3号被保険者になった日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(196)), strXMLPath & "P1_第3号被保険者になった日" & "/" & "P1_日", objRootnode)    '1.第3号被保険者になった日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(197)), strXMLPath & "P1_第3号被保険者でなくなった日" & "/" & "P1_元号", objRootnode)    '1.第3号被保険者でなくなった日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(198)), strXMLPath & "P1_第3号被保険者でなくなった日" & "/" & "P1_年", objRootnode)    '1.第3号被保険者でなくなった日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(199)), strXMLPath & "P1_第3号被保険者でなくなった日" & "/" & "P1_月", objRootnode)    '1.第3号被保険者でなくなった日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(200)), strXMLPath & "P1_第3号被保険者でなくなった日" & "/" & "P1_日", objRootnode)    '1.第3号被保険者でなくなった日
        ' The reason code comes from column 201, and its free-text "other" value from column 205,
        ' after the death date columns 202–204.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(201)), strXMLPath & "P1_第3号被保険者x該当非該当理由", objRootnode) '1.第3号被保険者該当非該当理由
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(202)), strXMLPath & "P1_第3号被保険者x死亡年月日" & "/" & "P1_年", objRootnode)    '1.第3号被保険者死亡年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(203)), strXMLPath & "P1_第3号被保険者x死亡年月日" & "/" & "P1_月", objRootnode)    '1.第3号被保険者死亡年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(204)), strXMLPath & "P1_第3号被保険者x死亡年月日" & "/" & "P1_日", objRootnode)    '1.第3号被保険者死亡年月日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(205)), strXMLPath & "P1_第3号被保険者x該当非該当理由xその他", objRootnode)                '1.第3号被保険者該当非該当理由.その他
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(206)), strXMLPath & "P1_第3号被保険者x職業", objRootnode)   '1.第3号被保険者職業
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(207)), strXMLPath & "P1_第3号被保険者職業xその他", objRootnode)                  '1.第3号被保険者職業.その他
        ' Column 16 is read here, among columns in the 200s, because the element order follows the
        ' form rather than the row.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strXMLPath & "P1_第3号被保険者x収入額", objRootnode)   '1.第3号被保険者の収入額
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(208)), strXMLPath & "P1_第3号被保険者x備考", objRootnode)       '1.第3号被保険者備考
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(209)), strXMLPath & "P1_第3号被保険者x種別", objRootnode)       '1.第3号被保険者種別
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(210)), strXMLPath & "P1_被扶養者でない配偶者の収入額", objRootnode)        '1.被扶養者でない配偶者の収入額
        ' The title from column 3 is the last P1 element written.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strXMLPath & "P1_標題", objRootnode)                       '0.標題
        '－１－２－２－その他の被扶養者の増減
        strXMLPath = "P2_A-330370-001_2" & "/"
        ' The P2 group repeats one block of elements for dependents 1, 2 and 3. Most columns step
        ' by 23 between blocks; for example, the kana name comes from 39, 62 and 85, and the
        ' separate address from 56, 79 and 102. Columns added later in the row step by one or two
        ' instead: personal number 211/212, 213/214, 215/216; cohabitation 217–219; became-date
        ' era 220–222; grade 223–225; occupation "other" 226–228; ceased-date era 229–231; reason
        ' "other" 232–234.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strXMLPath & "P2_その他の被扶養者1x氏名x" & "カナ氏名", objRootnode)       '1.その他の被扶養者1.氏名.カナ氏名
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strXMLPath & "P2_その他の被扶養者1x氏名x" & "漢字氏名", objRootnode)       '1.その他の被扶養者1.氏名.漢字氏名
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strXMLPath & "P2_その他の被扶養者1x生年月日" & "/" & "P2_元号", objRootnode)       '1.その他の被扶養者1.生年月日.元号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strXMLPath & "P2_その他の被扶養者1x生年月日" & "/" & "P2_年", objRootnode)       '1.その他の被扶養者1.生年月日.年
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strXMLPath & "P2_その他の被扶養者1x生年月日" & "/" & "P2_月", objRootnode)       '1.その他の被扶養者1.生年月日.月
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strXMLPath & "P2_その他の被扶養者1x生年月日" & "/" & "P2_日", objRootnode)       '1.その他の被扶養者1.生年月日.日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strXMLPath & "P2_その他の被扶養者1x性別", objRootnode)    '1.その他の被扶養者1.性別
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strXMLPath & "P2_その他の被扶養者1x続柄", objRootnode)    '1.その他の被扶養者1.続柄
        ' The dependent's personal number is decoded from two cells separately, and the two
        ' results are joined with column 211 first. Unlike the P1 numbers, there is no blank test
        ' and no fallback column, so MyNoDec runs on both cells every time.
        strWork1 = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(211)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(212))
        intAns = intAns + SetXMLItemWrite(strWork1, strXMLPath & "P2_その他の被扶養者1x個人番号", objRootnode)  '1.その他の被扶養者1.個人番号
        ' Cohabitation comes from column 217, while the separate-address text comes from column
        ' 56.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(217)), strXMLPath & "P2_その他の被扶養者1x住所x同居区分", objRootnode)   '1.その他の被扶養者1.住所.同居区分
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strXMLPath & "P2_その他の被扶養者1x別居x住所", objRootnode)                '1.その他の被扶養者1.別居.住所  
        ' The became-date era comes from column 220, but year, month and day come from 50–52.
        ' Dependents 2 and 3 follow the same split (221 with 73–75, 222 with 96–98).
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(220)), strXMLPath & "P2_その他の被扶養者になった日1" & "/" & "P2_元号", objRootnode)    '1.その他の被扶養者になった日1
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strXMLPath & "P2_その他の被扶養者になった日1" & "/" & "P2_年", objRootnode)    '1.その他の被扶養者になった日1
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strXMLPath & "P2_その他の被扶養者になった日1" & "/" & "P2_月", objRootnode)    '1.その他の被扶養者になった日1
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strXMLPath & "P2_その他の被扶養者になった日1" & "/" & "P2_日", objRootnode)    '1.その他の被扶養者になった日1
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strXMLPath & "P2_その他の被扶養者1x職業", objRootnode)    '1.その他の被扶養者1.職業
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(223)), strXMLPath & "P2_その他の被扶養者1x学年", objRootnode)    '1.その他の被扶養者1.学年
        ' Occupation "other" (column 226) is written after grade (223) and before income (48).
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(226)), strXMLPath & "P2_その他の被扶養者1x職業xその他", objRootnode)                           '1.その他の被扶養者1.職業その他
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strXMLPath & "P2_その他の被扶養者1x収入額", objRootnode)                       '1.その他の被扶養者1の収入額
        ' The ceased-date era comes from column 229, with year, month and day from 53–55.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(229)), strXMLPath & "P2_その他の被扶養者でなくなった日1" & "/" & "P2_元号", objRootnode)    '1.その他の被扶養者でなくなった日1
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strXMLPath & "P2_その他の被扶養者でなくなった日1" & "/" & "P2_年", objRootnode)    '1.その他の被扶養者でなくなった日1
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strXMLPath & "P2_その他の被扶養者でなくなった日1" & "/" & "P2_月", objRootnode)    '1.その他の被扶養者でなくなった日1
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strXMLPath & "P2_その他の被扶養者でなくなった日1" & "/" & "P2_日", objRootnode)    '1.その他の被扶養者でなくなった日1
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strXMLPath & "P2_その他の被扶養者1x該当非該当理由", objRootnode)    '1.その他の被扶養者1.該当非該当理由
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(232)), strXMLPath & "P2_その他の被扶養者1x理由xその他", objRootnode)                           '1.その他の被扶養者1.理由.その他
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strXMLPath & "P2_その他の被扶養者1x備考", objRootnode)    '1.その他の被扶養者1.備考
        ' This starts dependent 2. Each base column is dependent 1's plus 23, for example 62
        ' versus 39.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strXMLPath & "P2_その他の被扶養者2x氏名x" & "カナ氏名", objRootnode)       '2.その他の被扶養者2.氏名.カナ氏名
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strXMLPath & "P2_その他の被扶養者2x氏名x" & "漢字氏名", objRootnode)       '2.その他の被扶養者2.氏名.漢字氏名
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strXMLPath & "P2_その他の被扶養者2x生年月日" & "/" & "P2_元号", objRootnode)       '2.その他の被扶養者2.生年月日.元号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strXMLPath & "P2_その他の被扶養者2x生年月日" & "/" & "P2_年", objRootnode)       '2.その他の被扶養者2.生年月日.年
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strXMLPath & "P2_その他の被扶養者2x生年月日" & "/" & "P2_月", objRootnode)       '2.その他の被扶養者2.生年月日.月
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strXMLPath & "P2_その他の被扶養者2x生年月日" & "/" & "P2_日", objRootnode)       '2.その他の被扶養者2.生年月日.日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strXMLPath & "P2_その他の被扶養者2x性別", objRootnode)    '2.その他の被扶養者2.性別
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strXMLPath & "P2_その他の被扶養者2x続柄", objRootnode)    '2.その他の被扶養者2.続柄
        ' Dependent 2's personal number joins the decoded columns 213 and 214 the same way as
        ' dependent 1's.
        strWork1 = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(213)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(214))
        intAns = intAns + SetXMLItemWrite(strWork1, strXMLPath & "P2_その他の被扶養者2x個人番号", objRootnode)                    '2.その他の被扶養者2.個人番号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(218)), strXMLPath & "P2_その他の被扶養者2x住所x同居区分", objRootnode)   '2.その他の被扶養者2.住所.同居区分
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strXMLPath & "P2_その他の被扶養者2x別居x住所", objRootnode)                '2.その他の被扶養者2.別居.住所  
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strXMLPath & "P2_その他の被扶養者になった日2" & "/" & "P2_元号", objRootnode)    '2.その他の被扶養者になった日2
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strXMLPath & "P2_その他の被扶養者になった日2" & "/" & "P2_年", objRootnode)    '2.その他の被扶養者になった日2
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strXMLPath & "P2_その他の被扶養者になった日2" & "/" & "P2_月", objRootnode)    '2.その他の被扶養者になった日2
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strXMLPath & "P2_その他の被扶養者になった日2" & "/" & "P2_日", objRootnode)    '2.その他の被扶養者になった日2
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strXMLPath & "P2_その他の被扶養者2x職業", objRootnode)                '2.その他の被扶養者2.職業
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(224)), strXMLPath & "P2_その他の被扶養者2x学年", objRootnode)                '2.その他の被扶養者2.学年  
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(227)), strXMLPath & "P2_その他の被扶養者2x職業xその他", objRootnode)                            '2.その他の被扶養者2.職業その他
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strXMLPath & "P2_その他の被扶養者2x収入額", objRootnode)                                '2.その他の被扶養者2の収入額
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(230)), strXMLPath & "P2_その他の被扶養者でなくなった日2" & "/" & "P2_元号", objRootnode)    '2.その他の被扶養者でなくなった日2
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strXMLPath & "P2_その他の被扶養者でなくなった日2" & "/" & "P2_年", objRootnode)    '2.その他の被扶養者でなくなった日2
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strXMLPath & "P2_その他の被扶養者でなくなった日2" & "/" & "P2_月", objRootnode)    '2.その他の被扶養者でなくなった日2
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strXMLPath & "P2_その他の被扶養者でなくなった日2" & "/" & "P2_日", objRootnode)    '2.その他の被扶養者でなくなった日2
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strXMLPath & "P2_その他の被扶養者2x該当非該当理由", objRootnode)    '2.その他の被扶養者2.該当非該当理由
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(233)), strXMLPath & "P2_その他の被扶養者2x理由xその他", objRootnode)                                '2.その他の被扶養者2.理由.その他
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strXMLPath & "P2_その他の被扶養者2x備考", objRootnode)       '2.その他の被扶養者2.備考
        ' This starts dependent 3. Each base column is dependent 2's plus 23, for example 85
        ' versus 62.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), strXMLPath & "P2_その他の被扶養者3x氏名x" & "カナ氏名", objRootnode)       '3.その他の被扶養者3.氏名.カナ氏名
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strXMLPath & "P2_その他の被扶養者3x氏名x" & "漢字氏名", objRootnode)       '3.その他の被扶養者3.氏名.漢字氏名
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strXMLPath & "P2_その他の被扶養者3x生年月日" & "/" & "P2_元号", objRootnode)       '3.その他の被扶養者3.生年月日.元号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strXMLPath & "P2_その他の被扶養者3x生年月日" & "/" & "P2_年", objRootnode)       '3.その他の被扶養者3.生年月日.年
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strXMLPath & "P2_その他の被扶養者3x生年月日" & "/" & "P2_月", objRootnode)       '3.その他の被扶養者3.生年月日.月
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strXMLPath & "P2_その他の被扶養者3x生年月日" & "/" & "P2_日", objRootnode)       '3.その他の被扶養者3.生年月日.日
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strXMLPath & "P2_その他の被扶養者3x性別", objRootnode)    '3.その他の被扶養者3.性別
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strXMLPath & "P2_その他の被扶養者3x続柄", objRootnode)    '3.その他の被扶養者3.続柄
        ' Dependent 3's personal number joins the decoded columns 215 and 216, again with no blank
        ' test.
        strWork1 = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(215)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(216))
        intAns = intAns + SetXMLItemWrite(strWork1, strXMLPath & "P2_その他の被扶養者3x個人番号", objRootnode)                    '3.その他の被扶養者3.個人番号
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(219)), strXMLPath & "P2_その他の被扶養者3x住所x同居区分", objRootnode)   '3.その他の被扶養者3.住所.同居区分
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), strXMLPath & "P2_その他の被扶養者3x別居x住所", objRootnode)                '3.その他の被扶養者3.別居.住所  
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), strXMLPath & "P2_その他の被扶養者になった日3" & "/" & "P2_元号", objRootnode)    '3.その他の被扶養者になった日3
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), strXMLPath & "P2_その他の被扶養者になった日3" & "/" & "P2_年", objRootnode)    '3.その他の被扶養者になった日3
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), strXMLPath & "P2_その他の被扶養者になった日3" & "/" & "P2_月", objRootnode)    '3.その他の被扶養者になった日3
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strXMLPath & "P2_その他の被扶養者になった日3" & "/" & "P2_日", objRootnode)    '3.その他の被扶養者になった日3
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strXMLPath & "P2_その他の被扶養者3x職業", objRootnode)                '3.その他の被扶養者3.職業
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(225)), strXMLPath & "P2_その他の被扶養者3x学年", objRootnode)                '3.その他の被扶養者3.学年  
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(228)), strXMLPath & "P2_その他の被扶養者3x職業xその他", objRootnode)                            '3.その他の被扶養者3.職業その他
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), strXMLPath & "P2_その他の被扶養者3x収入額", objRootnode)                                '3.その他の被扶養者3の収入額
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(231)), strXMLPath & "P2_その他の被扶養者でなくなった日3" & "/" & "P2_元号", objRootnode)    '3.その他の被扶養者でなくなった日3
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strXMLPath & "P2_その他の被扶養者でなくなった日3" & "/" & "P2_年", objRootnode)    '3.その他の被扶養者でなくなった日3
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strXMLPath & "P2_その他の被扶養者でなくなった日3" & "/" & "P2_月", objRootnode)    '3.その他の被扶養者でなくなった日3
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), strXMLPath & "P2_その他の被扶養者でなくなった日3" & "/" & "P2_日", objRootnode)    '3.その他の被扶養者でなくなった日3
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), strXMLPath & "P2_その他の被扶養者3x該当非該当理由", objRootnode)    '3.その他の被扶養者3.該当非該当理由
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(234)), strXMLPath & "P2_その他の被扶養者3x理由xその他", objRootnode)                                '3.その他の被扶養者3.理由.その他
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(103)), strXMLPath & "P2_その他の被扶養者3x備考", objRootnode)       '3.その他の被扶養者3.備考

        '－１－３－添付書類
        strXMLPath = "P3_A-330370-001_3" & "/"
        ' The P3 group holds the notice-format choice from column 162 and the attachment flags.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(162)), strXMLPath & "P3_通知書希望形式", objRootnode)   '通知書希望形式
        ' Attachment flags 1–6 come from columns 154–159, flags 7–8 from 235–236, "other" from 161
        ' and its name from 160. Column 236 is the highest index read in the function.
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(154)), strXMLPath & "P3_添付書類" & "/" & "P3_被保険者証", objRootnode)   '1.被保険者証の添付について
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(155)), strXMLPath & "P3_添付書類" & "/" & "P3_被扶養者証", objRootnode)   '2.被扶養者証の添付について
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(156)), strXMLPath & "P3_添付書類" & "/" & "P3_非課税証明書", objRootnode)   '3.非課税証明書等の添付について
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(157)), strXMLPath & "P3_添付書類" & "/" & "P3_在学証明書など", objRootnode)   '4.在学証明書等の添付について
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(158)), strXMLPath & "P3_添付書類" & "/" & "P3_年金手帳", objRootnode)   '5.年金手帳の添付について
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(159)), strXMLPath & "P3_添付書類" & "/" & "P3_生計維持を確認できる書類", objRootnode)   '6.生計維持を確認できる書類の添付について
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(235)), strXMLPath & "P3_添付書類" & "/" & "P3_事業主等証明書", objRootnode)   '7.事業主等証明書の添付について
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(236)), strXMLPath & "P3_添付書類" & "/" & "P3_医療保険者証明書", objRootnode)   '8.医療保険者証明書の添付について
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(161)), strXMLPath & "P3_添付書類" & "/" & "P3_その他", objRootnode)   '9.その他
        intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(160)), strXMLPath & "P3_添付書類" & "/" & "P3_その他名称", objRootnode)   '10.その他を選択した場合の名称
        ' This is the only check of the write results. Any nonzero sum logs -40, releases the DOM
        ' objects and returns -1 before XMLSave. The "_01" file on disk therefore keeps the
        ' content FileCopy gave it and is never registered.
        If intAns <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            objRootnode = Nothing
            objDOMDoc = Nothing
            Return -1
        End If

        '申請書ファイルをアップ
        intRet = XMLSave(strNewSinByouFile, objDOMDoc)
        ' A nonzero XMLSave result logs -46 and stops before registration, so no folder entry
        ' exists for this set.
        If intRet <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objRootnode = Nothing
            objDOMDoc = Nothing
            Return -1
        End If

        '申請書作成済みフォルダーへファイル登録
        strFileName = GetFileName(strNewSinByouFile)
        ' The set number is passed one higher than intSinSetNum; for example, 0 becomes 1. The
        ' same figure appears in the completion log.
        intRet = AppointSetFolder(strNewSinByouFile, intSinSetNum + 1, strFileName)
        ' A registration failure logs -41. strSinseiUnit is not updated on this path, so the
        ' caller's file name is left unchanged.
        If intRet <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objRootnode = Nothing
            objDOMDoc = Nothing
            Return -1
        End If

        '申請書の作成情報を書き込む
        strSinseiUnit.strSinseiFileName = strFileName


        ' This completion line uses the same one-based set number as the registration, for example
        ' "1 セット目" when intSinSetNum is 0.
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
        ' The COM references are released on the success path just as on the failure paths after
        ' the load.
        objRootnode = Nothing
        objDOMDoc = Nothing
        ' 0 is returned only after the save, the registration and the update of
        ' strSinseiUnit.strSinseiFileName have all happened.
        Return 0

    End Function

End Module
