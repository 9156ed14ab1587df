''' <summary>
''' Fills one XML application form from a single parsed input line and places the finished file in a
''' folder for the current set. SetXML20797_1 copies a template to a working file, loads it with
''' basXMLAccess.XMLLoad, and writes each form field from strFileLineData.strFileCellData under
''' paths starting "A-250075-007_1/" via SetXMLItemWrite. It then saves the file and hands it to
''' basIkkatuRun.AppointSetFolder. Each stage runs only if the one before succeeded; a failure logs
''' its own code through basErrLogMake.ErrLogMake and returns -1. On success the file name is
''' written back into the caller's strSinseiUnit and 0 is returned.
''' </summary>
Module basSetXML20797_1

    ''' <summary>
    ''' Base name of both the template "&lt;FileID&gt;.xml" and its working copy
    ''' "&lt;FileID&gt;_01.xml" in the XML folder, so changing it changes which template is read and
    ''' which file is produced.
    ''' </summary>
    Private Const FileID = "495000020797030547"

    ''' <summary>
    ''' strFileLineData is only read here, by fixed cell index, despite being ByRef. intSinSetNum is
    ''' used only as intSinSetNum + 1. strSinseiUnit.strSinseiFileName is set only when every step
    ''' succeeds, so callers should check for a 0 return before using it.
    ''' </summary>
    Public Function SetXML20797_1(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                                  ByVal intSinSetNum As Short, _
                                  ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' Status of each helper call; the code treats any nonzero value from XMLLoad, XMLSave or
        ' AppointSetFolder as failure.
        Dim intRet As Short
        Dim objDomDoc As New MSXML2.DOMDocument60
        ' Starts as Nothing and is handed to XMLLoad together with the element name "DataRoot";
        ' every field path written below is resolved against this node, so the writes depend on
        ' the load having set it.
        Dim objRoot As MSXML2.IXMLDOMNode = Nothing

        ' Failure is preset so every Exit Function below returns -1 without setting the result
        ' again; only the last line of the success path changes it to 0.
        SetXML20797_1 = -1
        ' Despite its label, the code uses this as an error total: each SetXMLItemWrite return
        ' value is added in, and any nonzero total after the last field stops the function with
        ' code -40. For example, if every write returns 0 the total stays 0 and the file is saved,
        ' but if one write returns 1 and the rest return 0 the total is 1 and nothing is saved.
        Dim intDatCou As Short = 0  '出力済みデータカウント（結果判断用）

        Dim strOrgFile As String
        Dim strCompFile As String
        ' Holds the two decoded halves of the personal number joined together; it is assigned only
        ' when at least one of the two source cells is nonblank.
        Dim strMyNo As String
        ' Receives only the name part of the working path; it is passed to the set folder copy and
        ' later stored in strSinseiUnit.
        Dim strFileName As String
        ' Common prefix for every field path below, so each element sits under the same
        ' "A-250075-007_1" node of the template.
        Dim strItem As String

        ' Paths are built from My.Application.Info.DirectoryPath, so the XML folder must sit next
        ' to the running executable.
        strOrgFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml" 'コピー元
        ' The working copy always gets the suffix "_01", whatever the set number, so every call
        ' starts from a fresh copy of the template at the same path. Sets are told apart only by
        ' the folder AppointSetFolder copies the file into.
        FileCopy(strOrgFile, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml") 'コピー先(ファイル名と通しNo)
        ' The same string as the copy destination above; if the suffix changes, both places must
        ' change together.
        strCompFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        'XML読込()
        intRet = basXMLAccess.XMLLoad(strCompFile, "DataRoot", objDomDoc, objRoot)
        ' The load is checked before any field is written, because every write needs the root node
        ' that the load supplies.
        If intRet <> 0 Then
            ' Code -42 marks a load failure; the application number logged comes from the shared
            ' module value basIkkatuRun.intSinseiNum, not from any parameter.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        '-------------------------------------------------------------
        '項目設定
        '


        'ヘッダ部
        strItem = "A-250075-007_1/"
        '被保険者番号_4桁
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strItem & "被保険者番号/被保険者番号4桁", objRoot)
        '被保険者番号_6桁
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strItem & "被保険者番号/被保険者番号6桁", objRoot)
        '被保険者番号_CD
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strItem & "被保険者番号/被保険者番号CD", objRoot)
        '資格取得年月日_年号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strItem & "資格取得年月日/年号", objRoot)
        '資格取得年月日_年
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strItem & "資格取得年月日/年", objRoot)
        '資格取得年月日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strItem & "資格取得年月日/月", objRoot)
        '資格取得年月日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strItem & "資格取得年月日/日", objRoot)
        '被保険者氏名
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(109)), strItem & "被保険者氏名", objRoot)
        '被保険者全角カナ氏名
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(110)), strItem & "被保険者氏名フリガナ", objRoot)
        '事業所番号_4桁
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strItem & "事業所番号/事業所番号4桁", objRoot)
        '事業所番号_6桁
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strItem & "事業所番号/事業所番号6桁", objRoot)
        '事業所番号_CD
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strItem & "事業所番号/事業所番号CD", objRoot)
        '育児休業開始年月日_年号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strItem & "育児休業開始年月日/年号", objRoot)
        '育児休業開始年月日_年
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strItem & "育児休業開始年月日/年", objRoot)
        '育児休業開始年月日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strItem & "育児休業開始年月日/月", objRoot)
        '育児休業開始年月日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strItem & "育児休業開始年月日/日", objRoot)
        '出産年月日_年号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strItem & "出産年月日/年号", objRoot)
        '出産年月日_年
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strItem & "出産年月日/年", objRoot)
        '出産年月日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strItem & "出産年月日/月", objRoot)
        '出産年月日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strItem & "出産年月日/日", objRoot)
        '個人番号
        If Not (Trim(strFileLineData.strFileCellData(107)) = "") _
            Or Not (Trim(strFileLineData.strFileCellData(108)) = "") Then

            ' The personal number is stored in two cells, 107 and 108. Each half is passed
            ' separately through MyNoEnDec.MyNoDec and the results are joined in that order.
            ' Unlike the other fields, the raw cells are passed in without Trim. When both cells
            ' are blank after trimming, the element is not written at all and adds nothing to
            ' intDatCou.
            strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(107)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(108))
            ' The joined value is written as it is and counted toward the error total like every
            ' other field.
            intDatCou = intDatCou + SetXMLItemWrite(strMyNo, strItem & "個人番号", objRoot)

        End If
        '被保険者の住所_郵便番号_配達局番号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strItem & "被保険者の住所_郵便番号/配達局番号", objRoot)
        '被保険者の住所_郵便番号_町域番号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strItem & "被保険者の住所_郵便番号/町域番号", objRoot)
        '被保険者の住所_漢字_市区郡及び町村名
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strItem & "被保険者の住所_漢字_市区郡及び町村名", objRoot)
        '被保険者の住所_漢字_丁目_番地
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strItem & "被保険者の住所_漢字_丁目_番地", objRoot)
        '被保険者の住所_漢字_アパート_マンション名等
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strItem & "被保険者の住所_漢字_アパート_マンション名等", objRoot)
        '被保険者の電話番号_市外局番
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strItem & "被保険者の電話番号/市外局番", objRoot)
        '被保険者の電話番号_市内局番
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strItem & "被保険者の電話番号/市内局番", objRoot)
        '被保険者の電話番号_加入者番号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strItem & "被保険者の電話番号/加入者番号", objRoot)
        '支給単位期間1_支給単位期間1_初日_年号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strItem & "支給単位期間1/支給単位期間1_初日/年号", objRoot)
        '支給単位期間1_支給単位期間1_初日_年
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strItem & "支給単位期間1/支給単位期間1_初日/年", objRoot)
        '支給単位期間1_支給単位期間1_初日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strItem & "支給単位期間1/支給単位期間1_初日/月", objRoot)
        '支給単位期間1_支給単位期間1_初日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strItem & "支給単位期間1/支給単位期間1_初日/日", objRoot)
        '支給単位期間1_支給単位期間1_末日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strItem & "支給単位期間1/支給単位期間1_末日/月", objRoot)
        '支給単位期間1_支給単位期間1_末日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strItem & "支給単位期間1/支給単位期間1_末日/日", objRoot)
        '就業日数1
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strItem & "就業日数1", objRoot)
        '就業時間1
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), strItem & "就業時間1", objRoot)
        '支払われた賃金額1
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strItem & "支払われた賃金額1", objRoot)
        '支給単位期間2_支給単位期間2_初日_年号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strItem & "支給単位期間2/支給単位期間2_初日/年号", objRoot)
        '支給単位期間2_支給単位期間2_初日_年
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strItem & "支給単位期間2/支給単位期間2_初日/年", objRoot)
        '支給単位期間2_支給単位期間2_初日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strItem & "支給単位期間2/支給単位期間2_初日/月", objRoot)
        '支給単位期間2_支給単位期間2_初日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strItem & "支給単位期間2/支給単位期間2_初日/日", objRoot)
        '支給単位期間2_支給単位期間2_末日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strItem & "支給単位期間2/支給単位期間2_末日/月", objRoot)
        '支給単位期間2_支給単位期間2_末日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strItem & "支給単位期間2/支給単位期間2_末日/日", objRoot)
        '就業日数2
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strItem & "就業日数2", objRoot)
        '就業時間2
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(103)), strItem & "就業時間2", objRoot)
        '支払われた賃金額2
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strItem & "支払われた賃金額2", objRoot)
        '最終支給単位期間_支給単位期間3_初日_年号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strItem & "最終支給単位期間/支給単位期間3_初日/年号", objRoot)
        '最終支給単位期間_支給単位期間3_初日_年
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strItem & "最終支給単位期間/支給単位期間3_初日/年", objRoot)
        '最終支給単位期間_支給単位期間3_初日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strItem & "最終支給単位期間/支給単位期間3_初日/月", objRoot)
        '最終支給単位期間_支給単位期間3_初日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strItem & "最終支給単位期間/支給単位期間3_初日/日", objRoot)
        '最終支給単位期間_支給単位期間3_末日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strItem & "最終支給単位期間/支給単位期間3_末日/月", objRoot)
        '最終支給単位期間_支給単位期間3_末日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strItem & "最終支給単位期間/支給単位期間3_末日/日", objRoot)
        '就業日数3
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strItem & "就業日数3", objRoot)
        '就業時間3
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(104)), strItem & "就業時間3", objRoot)
        '支払われた賃金額3
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strItem & "支払われた賃金額3", objRoot)
        '職場復帰年月日_申請_年号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strItem & "職場復帰年月日_申請/年号", objRoot)
        '職場復帰年月日_申請_年
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strItem & "職場復帰年月日_申請/年", objRoot)
        '職場復帰年月日_申請_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strItem & "職場復帰年月日_申請/月", objRoot)
        '職場復帰年月日_申請_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strItem & "職場復帰年月日_申請/日", objRoot)
        '支給対象期間延長事由_期間_事由
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strItem & "支給対象期間延長事由_期間/事由", objRoot)
        '支給対象期間延長事由_期間_延長期間_初日_年号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strItem & "支給対象期間延長事由_期間/延長期間_初日/年号", objRoot)
        '支給対象期間延長事由_期間_延長期間_初日_年
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strItem & "支給対象期間延長事由_期間/延長期間_初日/年", objRoot)
        '支給対象期間延長事由_期間_延長期間_初日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strItem & "支給対象期間延長事由_期間/延長期間_初日/月", objRoot)
        '支給対象期間延長事由_期間_延長期間_初日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strItem & "支給対象期間延長事由_期間/延長期間_初日/日", objRoot)
        '支給対象期間延長事由_期間_延長期間_末日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strItem & "支給対象期間延長事由_期間/延長期間_末日/月", objRoot)
        '支給対象期間延長事由_期間_延長期間_末日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strItem & "支給対象期間延長事由_期間/延長期間_末日/日", objRoot)
        '配偶者育休取得
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strItem & "配偶者育休取得", objRoot)
        '配偶者の被保険者番号_4桁
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strItem & "配偶者の被保険者番号/配偶者の被保険者番号4桁", objRoot)
        '配偶者の被保険者番号_6桁
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strItem & "配偶者の被保険者番号/配偶者の被保険者番号6桁", objRoot)
        '配偶者の被保険者番号_CD
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strItem & "配偶者の被保険者番号/配偶者の被保険者番号CD", objRoot)
        '事業主証明欄_事業主証明年月日_年号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strItem & "事業主証明欄/事業主証明年月日/年号", objRoot)
        '事業主証明欄_事業主証明年月日_年
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strItem & "事業主証明欄/事業主証明年月日/年", objRoot)
        '事業主証明欄_事業主証明年月日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strItem & "事業主証明欄/事業主証明年月日/月", objRoot)
        '事業主証明欄_事業主証明年月日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strItem & "事業主証明欄/事業主証明年月日/日", objRoot)
        '事業主証明欄_事業所名_所在地
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strItem & "事業主証明欄/事業所名_所在地", objRoot)
        '事業主証明欄_事業所名_電話番号_市外局番
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strItem & "事業主証明欄/事業所名_電話番号/市外局番", objRoot)
        '事業主証明欄_事業所名_電話番号_市内局番
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strItem & "事業主証明欄/事業所名_電話番号/市内局番", objRoot)
        '事業主証明欄_事業所名_電話番号_加入者番号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strItem & "事業主証明欄/事業所名_電話番号/加入者番号", objRoot)
        '事業主証明欄_事業主氏名
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strItem & "事業主証明欄/事業主氏名", objRoot)
        '申請欄_申請年月日_年号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strItem & "申請欄/申請年月日/年号", objRoot)
        '申請欄_申請年月日_年
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strItem & "申請欄/申請年月日/年", objRoot)
        '申請欄_申請年月日_月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strItem & "申請欄/申請年月日/月", objRoot)
        '申請欄_申請年月日_日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strItem & "申請欄/申請年月日/日", objRoot)
        '申請欄_あて先
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strItem & "申請欄/あて先", objRoot)
        '申請欄_申請者氏名_フリガナ
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strItem & "申請欄/申請者氏名_フリガナ", objRoot)
        '申請欄_申請者氏名
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strItem & "申請欄/申請者氏名", objRoot)
        '払渡希望金融機関_金融機関フリガナ
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), strItem & "払渡希望金融機関/金融機関フリガナ", objRoot)
        '払渡希望金融機関_金融機関名
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), strItem & "払渡希望金融機関/金融機関名", objRoot)
        '払渡希望金融機関_本店支店区分
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strItem & "払渡希望金融機関/本店支店区分", objRoot)
        '払渡希望金融機関_金融機関コード
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strItem & "払渡希望金融機関/金融機関コード", objRoot)
        '払渡希望金融機関_店舗コード
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strItem & "払渡希望金融機関/店舗コード", objRoot)
        '払渡希望金融機関_預金通帳の口座番号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strItem & "払渡希望金融機関/預金通帳の口座番号", objRoot)
        '払渡希望金融機関/ゆうちょ銀行/記号番号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(105)), strItem & "払渡希望金融機関/ゆうちょ銀行/記号番号", objRoot)
        '払渡希望金融機関/ゆうちょ銀行/口座番号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(106)), strItem & "払渡希望金融機関/ゆうちょ銀行/口座番号", objRoot)
        '備考欄_賃金締切日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strItem & "備考欄/賃金締切日", objRoot)
        '備考欄_賃金支払日_当翌月
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strItem & "備考欄/賃金支払日_当翌月", objRoot)
        '備考欄_賃金支払日
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strItem & "備考欄/賃金支払日", objRoot)
        '備考欄_通勤手当の有無
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strItem & "備考欄/通勤手当の有無", objRoot)
        '備考欄_通勤手当の期間
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), strItem & "備考欄/通勤手当の期間", objRoot)
        '備考欄_通勤手当の期間_その他
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), strItem & "備考欄/通勤手当の期間_その他", objRoot)
        '備考欄_備考
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), strItem & "備考欄/備考", objRoot)
        '社会保険労務士記載欄_作成年月日_提出代行者_事務代理者
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), strItem & "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", objRoot)
        '社会保険労務士記載欄_社会保険労務士_氏名
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strItem & "社会保険労務士記載欄/社会保険労務士_氏名", objRoot)
        '社会保険労務士記載欄_電話番号_市外局番
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strItem & "社会保険労務士記載欄/電話番号/市外局番", objRoot)
        '社会保険労務士記載欄_電話番号_市内局番
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strItem & "社会保険労務士記載欄/電話番号/市内局番", objRoot)
        '社会保険労務士記載欄_電話番号_加入者番号
        intDatCou = intDatCou + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), strItem & "社会保険労務士記載欄/電話番号/加入者番号", objRoot)

        '-------------------------------------------------------------
        '項目設定エラー判定
        If intDatCou <> 0 Then
            ' Code -40 marks a field-writing failure. XMLSave has not run yet, so none of the
            ' values written to the DOM reach the working file on disk.
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            ' Every exit after a successful load clears the root node first and then the document,
            ' so no reference to the loaded form is kept.
            objRoot = Nothing
            objDomDoc = Nothing
            Exit Function
        End If

        '-------------------------------------------------------------
        'XML保存

        intRet = basXMLAccess.XMLSave(strCompFile, objDomDoc)
        ' The save must succeed before the copy step, because AppointSetFolder is given the file
        ' path and not the DOM, and it can only copy what has been written to disk.
        If intRet <> 0 Then
            ' Code -46 marks a save failure; the set folder is left untouched because the copy
            ' step is never reached.
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            objRoot = Nothing
            objDomDoc = Nothing
            Exit Function
        End If

        'セットフォルダにコピー
        strFileName = basIkkatuRun.GetFileName(strCompFile)
        ' The set number passed on is intSinSetNum + 1; for example, intSinSetNum = 2 gives set 3
        ' both here and in the log message below. The copied file keeps the working file's name,
        ' "<FileID>_01.xml".
        intRet = basIkkatuRun.AppointSetFolder(strCompFile, intSinSetNum + 1, strFileName)
        If intRet <> 0 Then
            ' Code -41 marks a failed copy into the set folder; strSinseiUnit is left unchanged,
            ' so the caller does not receive a file name for this set.
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            objRoot = Nothing
            objDomDoc = Nothing
            Exit Function
        End If

        '申請書ファイル名をテーブルに記載
        strSinseiUnit.strSinseiFileName = strFileName

        ' Logged only after the file name has been recorded, using the same +1 set number that was
        ' passed to the folder copy.
        Call basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        'メモリー解放
        objRoot = Nothing
        ' The success path clears the same two references as the error paths, after the file has
        ' been saved and copied.
        objDomDoc = Nothing

        ' The only place the result becomes 0, reached only after the load, every field write, the
        ' save and the set folder copy have all succeeded.
        SetXML20797_1 = 0

    End Function

End Module
