' Fills one application-form XML from a single input row. It copies a fixed template in the
' application's XML folder to a working file and loads that file with XMLLoad, which gives a DOM
' document and the sheet node at "DataRoot/A-250073-101_1". Each non-blank cell of the row, from
' index 3 through 72, then goes to XMLItemWrite with a slash-separated element path. The write
' results are summed, and only a zero total lets the document be saved with XMLSave, placed with
' AppointSetFolder and have its file name stored in the caller's unit record. The function returns
' 0 on success and -1 on each checked failure, and it logs a distinct ErrLogMake code for each
' failure.
Option Strict Off
Option Explicit On

Imports System
Imports MSXML2

Module basSetXML20431_1

    '***** 計算書作成 *****
    Function SetXML20431_1(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                     ByVal intSinSetNum As Short, _
                         ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' strXMLFname is the template, which is only read as the copy source. strSinseiFileName is
        ' the working copy, which is loaded, filled, saved and then handed to AppointSetFolder.
        Dim strXMLFname As String
        Dim strSinseiFileName As String
        ' Receives GetFileName's result for the working file. It is copied into strSinseiUnit only
        ' after AppointSetFolder succeeds, so a failed placement leaves the caller's record
        ' unchanged.
        Dim varBuff As String
        Dim intRtn As Short
        ' Starts at 0 by the language's default initialization and accumulates every XMLItemWrite
        ' return value. The total is checked once, after all writes, so a failing write does not
        ' stop the ones that follow it.
        Dim intErrCnt As Short

        ' A new document is created on each call. XMLLoad fills it, the writes change it through
        ' the sheet node, and XMLSave writes this same object back to disk.
        Dim xmlDocSheet As New MSXML2.DOMDocument60
        Dim nodeXMLSheet As MSXML2.IXMLDOMNode

        ' Both the document and this variable are passed to XMLLoad, and every XMLItemWrite below
        ' targets the node it holds after that call.
        nodeXMLSheet = Nothing
        ' Sets the result to -1 up front so that each Exit Function below returns -1 without
        ' assigning it again. Only the last statement of the function changes it to 0.
        SetXML20431_1 = -1

        ' The template and its working copy share one folder under the executable's directory.
        ' Only the "_01" copy is loaded and saved, so this function never modifies the template
        ' file.
        strXMLFname = My.Application.Info.DirectoryPath & "\XML\" & "495000020431029971.xml"
        FileCopy(strXMLFname, My.Application.Info.DirectoryPath & "\XML\" & "495000020431029971_01.xml")

        ' This must stay the same literal path as the FileCopy destination above. If only one of
        ' them changes, the function loads and saves a file other than the one it just created.
        strSinseiFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000020431029971_01.xml"


        'XMLファイルのロード
        intRtn = XMLLoad(strSinseiFileName, "DataRoot/A-250073-101_1", xmlDocSheet, nodeXMLSheet)
        ' A nonzero XMLLoad result aborts before any write and logs code -42.
        If intRtn <> 0 Then
            'XMLファイルのロードが失敗した場合はリターン
            ErrLogMake(-42, intSinseiNum, "")
            ' Returns -1 directly, matching the default result set above.
            Return -1
        End If

        '被保険者番号/被保険者番号4桁
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' In every item block, Trim is used only for the blank test; the untrimmed cell is
            ' what gets written. For example, a cell of " 1234" is written with its leading space,
            ' while a cell of "   " or "" is skipped. A skipped cell leaves whatever the template
            ' already holds in that element.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", nodeXMLSheet)
            ' Write results are added rather than tested one by one, so all 70 cells from index 3
            ' to 72 are tried before the total decides whether to save.
            intErrCnt = intErrCnt + intRtn
        End If

        '被保険者番号/被保険者番号6桁
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '被保険者番号/被保険者番号CD
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '資格取得年月日/年号
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            ' Dates are split across separate era, year, month and day cells, each written to its
            ' own child element. Here cells 6–9 make up one date; the same layout recurs at 32–35
            ' and 41–44.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(6), "資格取得年月日/年号", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '資格取得年月日/年
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '資格取得年月日/月
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/月", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '資格取得年月日/日
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/日", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '事業所番号/事業所番号4桁
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            ' Office-number cells 10–12 fill the three parts of one number, in the same split as
            ' the insured-number cells 3–5.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号4桁", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '事業所番号/事業所番号6桁
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(11), "事業所番号/事業所番号6桁", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '事業所番号/事業所番号CD
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(12), "事業所番号/事業所番号CD", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '給付金の種類
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(13), "給付金の種類", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/賃金支払状況_支給対象年月1/年号
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            ' Wage-payment rows repeat in groups of five cells: era, year, month, wages paid and
            ' days with reduced wages. Cells 14–18 fill period 1, 19–23 fill period 2 and 24–28
            ' fill period 3, and the trailing digit in each element name gives the period.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(14), "賃金支払状況/賃金支払状況_支給対象年月1/年号", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/賃金支払状況_支給対象年月1/年
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(15), "賃金支払状況/賃金支払状況_支給対象年月1/年", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/賃金支払状況_支給対象年月1/月
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(16), "賃金支払状況/賃金支払状況_支給対象年月1/月", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/支給対象月に支払われた賃金額1
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(17), "賃金支払状況/支給対象月に支払われた賃金額1", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/賃金の減額のあった日数1
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(18), "賃金支払状況/賃金の減額のあった日数1", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/賃金支払状況_支給対象年月2/年号
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(19), "賃金支払状況/賃金支払状況_支給対象年月2/年号", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/賃金支払状況_支給対象年月2/年
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(20), "賃金支払状況/賃金支払状況_支給対象年月2/年", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/賃金支払状況_支給対象年月2/月
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(21), "賃金支払状況/賃金支払状況_支給対象年月2/月", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/支給対象月に支払われた賃金額2
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(22), "賃金支払状況/支給対象月に支払われた賃金額2", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/賃金の減額のあった日数2
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(23), "賃金支払状況/賃金の減額のあった日数2", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/賃金支払状況_支給対象年月3/年号
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(24), "賃金支払状況/賃金支払状況_支給対象年月3/年号", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/賃金支払状況_支給対象年月3/年
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(25), "賃金支払状況/賃金支払状況_支給対象年月3/年", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/賃金支払状況_支給対象年月3/月
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(26), "賃金支払状況/賃金支払状況_支給対象年月3/月", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/支給対象月に支払われた賃金額3
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(27), "賃金支払状況/支給対象月に支払われた賃金額3", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '賃金支払状況/賃金の減額のあった日数3
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(28), "賃金支払状況/賃金の減額のあった日数3", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        'その他賃金に関する特記事項1
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            ' Cells 29–31 carry three free-text note lines, each written to its own numbered
            ' element.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(29), "その他賃金に関する特記事項1", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        'その他賃金に関する特記事項2
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(30), "その他賃金に関する特記事項2", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        'その他賃金に関する特記事項3
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(31), "その他賃金に関する特記事項3", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '証明年月日/年号
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(32), "証明年月日/年号", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '証明年月日/年
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(33), "証明年月日/年", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '証明年月日/月
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(34), "証明年月日/月", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '証明年月日/日
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(35), "証明年月日/日", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '事業所名_所在地
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(36), "事業所名_所在地", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '事業所名_電話番号/市外局番
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            ' Phone numbers take three cells, one each for area code, local exchange and
            ' subscriber number. The same split is used for the second phone number at cells
            ' 68–70.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(37), "事業所名_電話番号/市外局番", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '事業所名_電話番号/市内局番
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(38), "事業所名_電話番号/市内局番", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '事業所名_電話番号/加入者番号
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(39), "事業所名_電話番号/加入者番号", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '事業主氏名
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(40), "事業主氏名", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '申請年月日/年号
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(41), "申請年月日/年号", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '申請年月日/年
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(42), "申請年月日/年", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '申請年月日/月
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(43), "申請年月日/月", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '申請年月日/日
        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(44), "申請年月日/日", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        'あて先
        If Trim(strFileLineData.strFileCellData(45)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(45), "あて先", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '申請者氏名_フリガナ
        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(46), "申請者氏名_フリガナ", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '申請者氏名
        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(47), "申請者氏名", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '払渡希望金融機関/金融機関フリガナ
        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            ' Cells 48–53 fill the bank-transfer elements, and cells 71–72 add the two postal-bank
            ' elements of the same group further down. The cell index, not where the element sits
            ' in the template, decides which value lands where.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(48), "払渡希望金融機関/金融機関フリガナ", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '払渡希望金融機関/金融機関名
        If Trim(strFileLineData.strFileCellData(49)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(49), "払渡希望金融機関/金融機関名", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '払渡希望金融機関/本店支店区分
        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(50), "払渡希望金融機関/本店支店区分", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '払渡希望金融機関/金融機関コード
        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(51), "払渡希望金融機関/金融機関コード", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '払渡希望金融機関/店舗コード
        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(52), "払渡希望金融機関/店舗コード", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '払渡希望金融機関/預金通帳の口座番号
        If Trim(strFileLineData.strFileCellData(53)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(53), "払渡希望金融機関/預金通帳の口座番号", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '備考/賃金締切日
        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(54), "備考/賃金締切日", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '備考/賃金支払日_当翌月
        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(55), "備考/賃金支払日_当翌月", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '備考/賃金支払日
        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(56), "備考/賃金支払日", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '備考/賃金形態_月日時間給
        If Trim(strFileLineData.strFileCellData(57)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(57), "備考/賃金形態_月日時間給", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '備考/賃金形態_その他
        If Trim(strFileLineData.strFileCellData(58)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(58), "備考/賃金形態_その他", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '備考/所定労働日数_5欄
        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            ' Cells 59–61 hold the scheduled working days for the columns numbered 5, 9 and 13 in
            ' the element names.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(59), "備考/所定労働日数_5欄", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '備考/所定労働日数_9欄
        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(60), "備考/所定労働日数_9欄", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '備考/所定労働日数_13欄
        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(61), "備考/所定労働日数_13欄", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '備考/通勤手当の有無
        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(62), "備考/通勤手当の有無", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '備考/通勤手当の期間
        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(63), "備考/通勤手当の期間", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '備考/通勤手当の期間_その他
        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(64), "備考/通勤手当の期間_その他", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '備考/備考_申請者
        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(65), "備考/備考_申請者", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '社会保険労務士記載欄/作成年月日_提出代行者
        If Trim(strFileLineData.strFileCellData(66)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(66), "社会保険労務士記載欄/作成年月日_提出代行者", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '社会保険労務士記載欄/氏名
        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(67), "社会保険労務士記載欄/氏名", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '社会保険労務士記載欄/電話番号/市外局番
        If Trim(strFileLineData.strFileCellData(68)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(68), "社会保険労務士記載欄/電話番号/市外局番", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '社会保険労務士記載欄/電話番号/市内局番
        If Trim(strFileLineData.strFileCellData(69)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(69), "社会保険労務士記載欄/電話番号/市内局番", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '社会保険労務士記載欄/電話番号/加入者番号
        If Trim(strFileLineData.strFileCellData(70)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(70), "社会保険労務士記載欄/電話番号/加入者番号", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '払渡希望金融機関/ゆうちょ銀行/記号番号
        If Trim(strFileLineData.strFileCellData(71)) <> "" Then
            ' These two postal-bank cells come after the cells 66–70 group even though they belong
            ' to the bank group filled from cells 48–53. Reordering the input columns would need
            ' the indices here changed to match.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(71), "払渡希望金融機関/ゆうちょ銀行/記号番号", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If

        '払渡希望金融機関/ゆうちょ銀行/口座番号
        If Trim(strFileLineData.strFileCellData(72)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(72), "払渡希望金融機関/ゆうちょ銀行/口座番号", nodeXMLSheet)
            intErrCnt = intErrCnt + intRtn
        End If


        ' Any nonzero total means at least one write reported a nonzero result. The function then
        ' stops with code -40, before anything is saved.
        If intErrCnt <> 0 Then
            'XMLファイルへの書込みにおいてエラーが発生した場合はリターン
            ErrLogMake(-40, intSinseiNum, "")
            ' Releases both COM references before leaving. Because XMLSave is skipped here, the
            ' working file on disk is still the unmodified template copy.
            nodeXMLSheet = Nothing
            xmlDocSheet = Nothing
            Exit Function
        End If

        'XMLファイルの保存
        intRtn = XMLSave(strSinseiFileName, xmlDocSheet)
        ' XMLSave writes back to the same working path that was loaded. A nonzero result logs -46
        ' and returns -1, with nothing placed and strSinseiUnit unchanged.
        If intRtn <> 0 Then
            ErrLogMake(-46, intSinseiNum, "")
            nodeXMLSheet = Nothing
            xmlDocSheet = Nothing
            Exit Function
        End If

        'ファイル名称が書込まれた構造体の取得
        varBuff = GetFileName(strSinseiFileName)

        ' The set number is passed one-based, so an intSinSetNum of 0 is sent as 1. The working
        ' path and the name from GetFileName go along with it.
        intRtn = AppointSetFolder(strSinseiFileName, intSinSetNum + 1, varBuff)

        ' On a nonzero placement result the function logs -41 and returns -1 before the name is
        ' stored, so the caller cannot tell the file was saved.
        If intRtn <> 0 Then
            ErrLogMake(-41, intSinseiNum, "")
            nodeXMLSheet = Nothing
            xmlDocSheet = Nothing
            Exit Function

        End If

        'ファイル名を格納している構造体にデータをセット
        strSinseiUnit.strSinseiFileName = varBuff

        ' Logs the same one-based set number given to AppointSetFolder. An intSinSetNum of 1 logs
        ' "2 セット目 …".
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' Releases the document and node on the success path as well, just as each failure path
        ' after the load does.
        nodeXMLSheet = Nothing
        xmlDocSheet = Nothing

        '処理成功
        SetXML20431_1 = 0

    End Function
End Module
