' Fills one form's XML document from a single parsed input line and files the result for one
' application set. A template in the application's XML folder is copied to a working copy, which
' XMLLoad opens. Each input cell, trimmed, is then written by SetXMLItemWrite into a named element
' under the A-250075-007_1 group, with every return code summed into one total. Only a zero total
' lets XMLSave write the copy and AppointSetFolder place it in the set's folder. Any stage that
' fails logs its own code through ErrLogMake and leaves the function returning -1.
Option Strict Off
Option Explicit On

Module basSetXML20856_1
	'************************************************************
	'*　@機能      :  XML書込み関数(20856)
	'*
	'*　@returns   :  0=正常終了 , 0以外=ｴﾗｰ
	'*
	'*　@機能      :
	'*
	'*  @param      : strFileLineData         in     1行のデータを格納している
	'*              : intSinSetNum            in     申請書作業番号(0から開始)
	'*              : strSinseiUnit           out    申請書の内容を設定する構造体
	'************************************************************
	
	Private Const FileID As String = "495000020856030682"
	
    ''' <summary>
    ''' Returns 0 only when loading, every item write, saving and placing the file have all
    ''' succeeded; strSinseiUnit.strSinseiFileName is set only on that path.
    ''' strFileLineData.strFileCellData must have an entry at every index read here, from 3 to 112.
    ''' The indices are not read in order: for example, 102 to 104 supply the work hours between the
    ''' period blocks, 105 and 106 the postal bank fields, 107 and 108 the number pair, 109 and 110
    ''' the insured person's name.
    ''' </summary>
    Public Function SetXML20856_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        ' The DOM that XMLLoad fills and XMLSave later writes; it is dropped on every exit that
        ' follows a successful load.
        Dim objDom As New MSXML2.DOMDocument60
        Dim objRoot As MSXML2.IXMLDOMNode
        Dim intRtn As Short
        Dim strFileName As String
        Dim intLoop As Short
        ' objRoot is only used after XMLLoad has returned 0.
        objRoot = Nothing

        '3.0 Add Str
        Dim reviewxmlPath As String
        Dim newxmlPath As String

        ' Defaulting the result to -1 makes every early Exit Function report failure, without
        ' setting a code at each exit.
        SetXML20856_1 = -1
        ' intRtn collects the sum of all SetXMLItemWrite results; it is later reused for the
        ' XMLSave and AppointSetFolder results.
        intRtn = 0

        ' The template itself is never opened for writing; edits go to the _01 copy, so each call
        ' starts from a fresh copy of the unfilled template.
        reviewxmlPath = My.Application.Info.DirectoryPath & "\XML\495000020856030682.xml"
        FileSystem.FileCopy(reviewxmlPath, My.Application.Info.DirectoryPath & "\XML\495000020856030682_01.xml")
        ' newxmlPath is the same path the copy was just written to, and it is also the path
        ' XMLSave writes back to.
        newxmlPath = My.Application.Info.DirectoryPath & "\XML\495000020856030682_01.xml"

        ' The result is kept in intLoop, not intRtn, and any nonzero value is handled as a load
        ' failure.
        intLoop = XMLLoad(newxmlPath, "DataRoot", objDom, objRoot)
        '3.0 Add End

        If intLoop <> 0 Then
            ' Code -42 marks a load failure; nothing has been written yet, and the copied file is
            ' left as copied.
            ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        ' Every element path below is built as this prefix plus a relative path, e.g.
        ' "A-250075-007_1/被保険者番号/被保険者番号4桁", and is looked up from objRoot.
        Dim rootpath As String = "A-250075-007_1/"

        ' Each write's result is added rather than checked, so all later writes still run after
        ' one fails, and the decision is made once from the total. A cell holding only spaces
        ' reaches SetXMLItemWrite as an empty string after Trim.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), rootpath & "被保険者番号/被保険者番号4桁", objRoot) '被保険者番号4桁
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), rootpath & "被保険者番号/被保険者番号6桁", objRoot) '被保険者番号6桁
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), rootpath & "被保険者番号/被保険者番号CD", objRoot) '被保険者番号CD

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), rootpath & "資格取得年月日/年号", objRoot)  '資格取得年月日/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), rootpath & "資格取得年月日/年", objRoot)  '資格取得年月日/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), rootpath & "資格取得年月日/月", objRoot)  '資格取得年月日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), rootpath & "資格取得年月日/日", objRoot)  '資格取得年月日/日

        ' The name cells sit at 109 and 110, far from their neighbours; calls follow the element
        ' order of the form, not the order of the input cells.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(109)), rootpath & "被保険者氏名", objRoot)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(110)), rootpath & "被保険者氏名フリガナ", objRoot)

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), rootpath & "事業所番号/事業所番号4桁", objRoot) '事業所番号4桁
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), rootpath & "事業所番号/事業所番号6桁", objRoot) '事業所番号6桁
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), rootpath & "事業所番号/事業所番号CD", objRoot) '事業所番号CD

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), rootpath & "育児休業開始年月日/年号", objRoot) '育児休業開始年月日/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), rootpath & "育児休業開始年月日/年", objRoot) '育児休業開始年月日/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), rootpath & "育児休業開始年月日/月", objRoot) '育児休業開始年月日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), rootpath & "育児休業開始年月日/日", objRoot) '育児休業開始年月日/日

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), rootpath & "出産年月日/年号", objRoot) '出産年月日/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), rootpath & "出産年月日/年", objRoot) '出産年月日/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), rootpath & "出産年月日/月", objRoot) '出産年月日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), rootpath & "出産年月日/日", objRoot) '出産年月日/日

        '20140613 Add Start
        If Trim(strFileLineData.strFileCellData(107)) <> "" Or Trim(strFileLineData.strFileCellData(108)) <> "" Then

            ' This block is reached only when cell 107 or cell 108 is non-blank after trimming;
            ' when both are blank, 個人番号 is not written and keeps whatever the template holds.
            Dim Wk_Myno As String
            ' Unlike the test above, the untrimmed raw cells are passed to MyNoEnDec.MyNoDec. The
            ' two results are joined with cell 107's result first, and the joined string is
            ' written without Trim.
            Wk_Myno = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(107)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(108))
            intRtn = intRtn + SetXMLItemWrite(Wk_Myno, rootpath & "個人番号", objRoot)
        End If
        '20140613 Add End

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), rootpath & "被保険者の住所_郵便番号/配達局番号", objRoot) '被保険者の住所/郵便番号/配達局番号
        ' Cell 21 (配達局番号) is written just above, and this call supplies the other half of the
        ' postal code. Cells 23 to 25 then give the address in three parts.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), rootpath & "被保険者の住所_郵便番号/町域番号", objRoot) '被保険者の住所/郵便番号/町域番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), rootpath & "被保険者の住所_漢字_市区郡及び町村名", objRoot) '被保険者の住所_漢字_市区郡及び町村名
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), rootpath & "被保険者の住所_漢字_丁目_番地", objRoot) '被保険者の住所_漢字_丁目_番地
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), rootpath & "被保険者の住所_漢字_アパート_マンション名等", objRoot) '被保険者の住所_漢字_アパート_マンション名等

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), rootpath & "被保険者の電話番号/市外局番", objRoot) '被保険者の電話番号/市外局番
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), rootpath & "被保険者の電話番号/市内局番", objRoot) '被保険者の電話番号/市内局番
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), rootpath & "被保険者の電話番号/加入者番号", objRoot) '被保険者の電話番号/加入者番号

        ' Each period block takes six cells: era, year, month and day of the first day, then only
        ' month and day of the last day. Period 1 uses cells 29 to 34.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), rootpath & "支給単位期間1/支給単位期間1_初日/年号", objRoot) '支給単位期間1/支給単位期間1_初日/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), rootpath & "支給単位期間1/支給単位期間1_初日/年", objRoot) '支給単位期間1/支給単位期間1_初日/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), rootpath & "支給単位期間1/支給単位期間1_初日/月", objRoot) '支給単位期間1/支給単位期間1_初日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), rootpath & "支給単位期間1/支給単位期間1_初日/日", objRoot) '支給単位期間1/支給単位期間1_初日/日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), rootpath & "支給単位期間1/支給単位期間1_末日/月", objRoot) '支給単位期間1/支給単位期間1_末日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), rootpath & "支給単位期間1/支給単位期間1_末日/日", objRoot) '支給単位期間1/支給単位期間1_末日/日

        ' The days, hours and wage for period 1 come from cells 35, 102 and 36, so the hours cell
        ' sits outside the block's own run of cells.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), rootpath & "就業日数1", objRoot) '就業日数1

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), rootpath & "就業時間1", objRoot) '就業時間1

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), rootpath & "支払われた賃金額1", objRoot) '支払われた賃金額1

        ' Period 2 repeats the same pattern with cells 37 to 42, then 43 for days, 103 for hours
        ' and 44 for wages.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), rootpath & "支給単位期間2/支給単位期間2_初日/年号", objRoot) '支給単位期間2/支給単位期間2_初日/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), rootpath & "支給単位期間2/支給単位期間2_初日/年", objRoot) '支給単位期間2/支給単位期間2_初日/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), rootpath & "支給単位期間2/支給単位期間2_初日/月", objRoot) '支給単位期間2/支給単位期間2_初日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), rootpath & "支給単位期間2/支給単位期間2_初日/日", objRoot) '支給単位期間2/支給単位期間2_初日/日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), rootpath & "支給単位期間2/支給単位期間2_末日/月", objRoot) '支給単位期間2/支給単位期間2_末日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), rootpath & "支給単位期間2/支給単位期間2_末日/日", objRoot) '支給単位期間2/支給単位期間2_末日/日

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), rootpath & "就業日数2", objRoot) '就業日数2

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(103)), rootpath & "就業時間2", objRoot) '就業時間2

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), rootpath & "支払われた賃金額2", objRoot) '支払われた賃金額2

        ' The final period is written under the group 最終支給単位期間, but its child elements are named
        ' 支給単位期間3. It uses cells 45 to 50, then 51, 104 and 52.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), rootpath & "最終支給単位期間/支給単位期間3_初日/年号", objRoot) '最終支給単位期間/支給単位期間3_初日/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), rootpath & "最終支給単位期間/支給単位期間3_初日/年", objRoot) '最終支給単位期間/支給単位期間3_初日/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), rootpath & "最終支給単位期間/支給単位期間3_初日/月", objRoot) '最終支給単位期間/支給単位期間3_初日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), rootpath & "最終支給単位期間/支給単位期間3_初日/日", objRoot) '最終支給単位期間/支給単位期間3_初日/日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), rootpath & "最終支給単位期間/支給単位期間3_末日/月", objRoot) '最終支給単位期間/支給単位期間3_末日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), rootpath & "最終支給単位期間/支給単位期間3_末日/日", objRoot) '最終支給単位期間/支給単位期間3_末日/日

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), rootpath & "就業日数3", objRoot) '就業日数3

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(104)), rootpath & "就業時間3", objRoot) '就業時間3

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), rootpath & "支払われた賃金額3", objRoot) '支払われた賃金額3

        ' The requested return date is split into era, year, month and day, from cells 53 to 56.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), rootpath & "職場復帰年月日_申請/年号", objRoot) '下記日にて就業する旨を申し出ました/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), rootpath & "職場復帰年月日_申請/年", objRoot) '下記日にて就業する旨を申し出ました/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), rootpath & "職場復帰年月日_申請/月", objRoot) '下記日にて就業する旨を申し出ました/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), rootpath & "職場復帰年月日_申請/日", objRoot) '下記日にて就業する旨を申し出ました/日

        ' The extension reason is in cell 57, and its period follows the same six-cell date
        ' pattern in cells 58 to 63.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), rootpath & "支給対象期間延長事由_期間/事由", objRoot) '支給対象期間延長事由_期間/事由
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), rootpath & "支給対象期間延長事由_期間/延長期間_初日/年号", objRoot) '支給対象期間延長事由_期間/延長期間_初日/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), rootpath & "支給対象期間延長事由_期間/延長期間_初日/年", objRoot) '支給対象期間延長事由_期間/延長期間_初日/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), rootpath & "支給対象期間延長事由_期間/延長期間_初日/月", objRoot) '支給対象期間延長事由_期間/延長期間_初日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), rootpath & "支給対象期間延長事由_期間/延長期間_初日/日", objRoot) '支給対象期間延長事由_期間/延長期間_初日/日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), rootpath & "支給対象期間延長事由_期間/延長期間_末日/月", objRoot) '支給対象期間延長事由_期間/延長期間_末日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), rootpath & "支給対象期間延長事由_期間/延長期間_末日/日", objRoot) '支給対象期間延長事由_期間/延長期間_末日/日

        ' The spouse flag is in cell 64, and the spouse's insured number is split into three parts
        ' in cells 65 to 67.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), rootpath & "配偶者育休取得", objRoot) '配偶者育休取得
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), rootpath & "配偶者の被保険者番号/配偶者の被保険者番号4桁", objRoot) '配偶者の被保険者番号/配偶者の被保険者番号4桁
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), rootpath & "配偶者の被保険者番号/配偶者の被保険者番号6桁", objRoot) '配偶者の被保険者番号/配偶者の被保険者番号6桁
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), rootpath & "配偶者の被保険者番号/配偶者の被保険者番号CD", objRoot) '配偶者の被保険者番号/配偶者の被保険者番号CD

        ' The employer certification group uses cells 68 to 76: the date, the office name and
        ' location, the phone number in three parts, then the employer's name.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), rootpath & "事業主証明欄/事業主証明年月日/年号", objRoot) '事業主証明欄/事業主証明年月日/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), rootpath & "事業主証明欄/事業主証明年月日/年", objRoot) '事業主証明欄/事業主証明年月日/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), rootpath & "事業主証明欄/事業主証明年月日/月", objRoot) '事業主証明欄/事業主証明年月日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), rootpath & "事業主証明欄/事業主証明年月日/日", objRoot) '事業主証明欄/事業主証明年月日/日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), rootpath & "事業主証明欄/事業所名_所在地", objRoot) '事業主証明欄/事業所名_所在地

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), rootpath & "事業主証明欄/事業所名_電話番号/市外局番", objRoot) '事業主証明欄/事業所名_電話番号/市外局番
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), rootpath & "事業主証明欄/事業所名_電話番号/市内局番", objRoot) '事業主証明欄/事業所名_電話番号/市内局番
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), rootpath & "事業主証明欄/事業所名_電話番号/加入者番号", objRoot) '事業主証明欄/事業所名_電話番号/加入者番号

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), rootpath & "事業主証明欄/事業主氏名", objRoot) '事業主証明欄/事業主氏名

        ' The application group uses cells 77 to 83: the date in four parts, the addressee, then
        ' the applicant's name in kana and in kanji.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), rootpath & "申請欄/申請年月日/年号", objRoot) '申請欄/申請年月日/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), rootpath & "申請欄/申請年月日/年", objRoot) '申請欄/申請年月日/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), rootpath & "申請欄/申請年月日/月", objRoot) '申請欄/申請年月日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), rootpath & "申請欄/申請年月日/日", objRoot) '申請欄/申請年月日/日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), rootpath & "申請欄/あて先", objRoot) '申請欄/あて先
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), rootpath & "申請欄/申請者氏名_フリガナ", objRoot) '申請欄/申請者氏名_フリガナ
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), rootpath & "申請欄/申請者氏名", objRoot) '申請欄/申請者氏名

        ' The bank group uses cells 84 to 89, followed by cells 105 and 106 for the two postal
        ' bank fields under the same group.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), rootpath & "払渡希望金融機関/金融機関フリガナ", objRoot) '払渡希望金融機関/金融機関フリガナ
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), rootpath & "払渡希望金融機関/金融機関名", objRoot) '払渡希望金融機関/金融機関名
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), rootpath & "払渡希望金融機関/本店支店区分", objRoot) '払渡希望金融機関/本店支店区分
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), rootpath & "払渡希望金融機関/金融機関コード", objRoot) '払渡希望金融機関/金融機関コード
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), rootpath & "払渡希望金融機関/店舗コード", objRoot) '払渡希望金融機関/店舗コード
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), rootpath & "払渡希望金融機関/預金通帳の口座番号", objRoot) '払渡希望金融機関/預金通帳の口座番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(105)), rootpath & "払渡希望金融機関/ゆうちょ銀行/記号番号", objRoot) '払渡希望金融機関/ゆうちょ銀行/記号番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(106)), rootpath & "払渡希望金融機関/ゆうちょ銀行/口座番号", objRoot) '払渡希望金融機関/ゆうちょ銀行/口座番号
        ' The remarks group runs from cell 90 to cell 96.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), rootpath & "備考欄/賃金締切日", objRoot) '備考欄/賃金締切日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), rootpath & "備考欄/賃金支払日_当翌月", objRoot) '備考欄/賃金支払日_当翌月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), rootpath & "備考欄/賃金支払日", objRoot) '備考欄/賃金支払日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), rootpath & "備考欄/通勤手当の有無", objRoot) '備考欄/通勤手当の有無
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), rootpath & "備考欄/通勤手当の期間", objRoot) '備考欄/通勤手当の期間
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), rootpath & "備考欄/通勤手当の期間_その他", objRoot) '備考欄/通勤手当の期間_その他
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), rootpath & "備考欄/備考", objRoot) '備考欄/備考
        ' The preparer group runs from cell 97 to cell 101. After it, cells 111 and 112 are
        ' written the same way, and their results are also included in the total checked next.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), rootpath & "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", objRoot) '社会保険労務士記載欄/作成年月日/提出代行者/事務代理者
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), rootpath & "社会保険労務士記載欄/社会保険労務士_氏名", objRoot) '社会保険労務士記載欄/社会保険労務士_氏名
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), rootpath & "社会保険労務士記載欄/電話番号/市外局番", objRoot) '社会保険労務士記載欄/電話番号/市外局番
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), rootpath & "社会保険労務士記載欄/電話番号/市内局番", objRoot) '社会保険労務士記載欄/電話番号/市内局番
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), rootpath & "社会保険労務士記載欄/電話番号/加入者番号", objRoot) '社会保険労務士記載欄/電話番号/加入者番号

        '20140128 ADD STR
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(111)), rootpath & "公文書XML返戻希望の有無", objRoot)
        '20140128 Add End

        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(112)), rootpath & "申請者用自由入力欄", objRoot)

        ' Only the summed total is checked here, so the caller cannot tell which item failed. The
        ' working copy was never saved, so on disk it still holds the template content.
        If intRtn <> 0 Then
            ' Code -40 marks a failed item write; -42, -46 and -41 mark the load, save and
            ' placement stages, so the log shows which stage stopped the set.
            ErrLogMake(-40, intSinseiNum, "")
            objRoot = Nothing
            objDom = Nothing
            Exit Function
        End If

        ' The filled DOM overwrites the working copy in place, and nothing is placed until this
        ' save returns 0.
        intRtn = XMLSave(newxmlPath, objDom)
        If intRtn <> 0 Then

            ' Code -46 marks a failed save, and the set ends without a file name being recorded.
            ErrLogMake(-46, intSinseiNum, "")
            objRoot = Nothing
            objDom = Nothing
            Exit Function
        End If

        'XMLセーブ完了ここからファイルリネームをして指定フォーダに格納する
        strFileName = GetFileName(newxmlPath)
        ' intSinSetNum counts from 0, while the set number passed here is one-based; for example,
        ' work number 0 is placed as set 1. The file name is taken from the working copy's path
        ' just before this call.
        intRtn = AppointSetFolder(newxmlPath, intSinSetNum + 1, strFileName)
        If intRtn <> 0 Then

            ' Code -41 marks a failure to place the file in the set's folder.
            ErrLogMake(-41, intSinseiNum, "")
            objRoot = Nothing
            objDom = Nothing
            Exit Function

        ElseIf intRtn = 0 Then

            ' The file name is recorded only after placement has succeeded, so the caller never
            ' receives a name for a file that was not placed.
            strSinseiUnit.strSinseiFileName = strFileName

            ' Uses the same one-based set number as the placement; for example, work number 2 is
            ' logged as "3 セット目".
            GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

            objRoot = Nothing
            objDom = Nothing

            ' This is the only assignment of 0, so success is reported only after all three stages
            ' have passed.
            SetXML20856_1 = 0

        End If

    End Function
End Module
