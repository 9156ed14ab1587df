' Fills one application form's XML from one row of cell data. A template XML named by FileID is
' copied to a working file and loaded. Each cell from index 3 onward is trimmed and written to a
' fixed element path under the loaded node. The two-part personal numbers go through MyNoDec and
' are written only when one of their cells is non-blank. Once every write has run, the summed
' return codes decide whether the document is saved, placed in a print folder by AppointSetFolder
' and its base name handed back through strSinseiUnit. Each failure stage logs its own ErrLogMake
' code and leaves the result at -1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

''' <summary>
''' Apart from the FileID constant the module keeps no state of its own. Each call copies the
''' template to the same working path, FileID &amp; "_01.xml" in the XML folder under the
''' application directory. The callee modules basXMLAccess, basSetXMLCom, basIkkatuRun,
''' basErrLogMake and basIkkatu supply loading, item writing, folder placement and logging.
''' </summary>
Module basSetXML20631_1
    
    '---------------------------------〓
    '→申請書データ抽出
    '---------------------------------〓
    
    '   戻り値      0 <--　正常終了
    '              -1 <--　異常終了
    '-----------------------------------------
    
    '-----------------------------------------
    'モジュール定数
    '-----------------------------------------

    Private Const FileID As String = "495000020631030280"  '★変更！帳票種別のみを変更する
    
    '-----------------------------------------
    '関数名     : SetXML20631_1
    'ワーク     :
    '機能       : 申請書→XML変換
    'パラメタ   : strFileLineData As T_FileData
    '           : 　　strFileLineData.strFileCellData(n)
    '           : intSinSetNum As Short
    '           : strSinseiUnit As ikkatuSinFileUnit
    '           : 　--> .strSinseiFileName
    '戻り値     : 0:正常
    '           : -1:エラー
    '-----------------------------------------
    
    Public Function SetXML20631_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        '-----------------------------------------
        '定数定義
        '-----------------------------------------
        '-----------------------------------------
        '変数定義
        '-----------------------------------------
        Dim rtnSum As Short
        ' Holds the result of each single call whose failure ends the function at once: load, save
        ' and folder setup. Item writes are added up separately in rtnSum, which starts at 0
        ' because a Short local is zero on entry.
        Dim rtn As Short
        ' Set by XMLLoad to the node found under the given root path. Every item path written
        ' later is resolved relative to this node. It is set to Nothing on each exit that happens
        ' after a successful load.
        Dim XMLNode As MSXML2.IXMLDOMNode
        ' Base name of the saved working file as returned by GetFileName. It is passed to
        ' AppointSetFolder and copied into strSinseiUnit.strSinseiFileName only when that call
        ' returns 0.
        Dim strBaseFileName As String
        ' Reused for both personal numbers. Each number is built from two cells and written before
        ' the second number overwrites this variable.
        Dim strMyNo As String
        ' Path of the untouched template; only the copy made from it is ever loaded or saved.
        Dim strSrcFileName As String
        Dim strDestFileName As String
        ' Created by New on declaration. XMLLoad fills this document from the working file and
        ' XMLSave writes it back, so the same instance must reach both calls for the item writes
        ' to end up on disk.
        Dim XMLSheet As New MSXML2.DOMDocument60
        ' Text of the completion log line, built only on the success path.
        Dim MSG As String

        '申請書XML作成----------------------------------------------------------------------
        '戻り値の初期化
        XMLNode = Nothing
        'NGの値
        SetXML20631_1 = -1


        '-----------------------------------------
        '申請書XML 雛形ファイルコピー
        '-----------------------------------------
        strSrcFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Works on a copy so the template file itself is not modified by the item writes or the
        ' save below. FileCopy reports a failure by raising an exception, not through a return
        ' code, so a missing template does not reach the -42 branch.
        FileCopy(strSrcFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        ' Rebuilt with the same expression as the FileCopy target. The two must stay identical, or
        ' the load would read a different file from the one just copied.
        strDestFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        '-----------------------------------------
        '雛形XMLを読み込む
        '-----------------------------------------
        rtn = basXMLAccess.XMLLoad(strDestFileName, "DataRoot/A-250077-001_1", XMLSheet, XMLNode)
        '戻り値の設定
        If rtn <> 0 Then
            ' A load failure is logged as -42 against the current application number in
            ' basIkkatuRun.intSinseiNum. The function result is still the -1 assigned at the
            ' start, so the early exit reports failure.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        '-----------------------------------------
        'ブックデータの設定
        '-----------------------------------------

        '被保険者番号/被保険者番号4桁
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), _
                                                 "被保険者番号/被保険者番号4桁", XMLNode)
        '被保険者番号/被保険者番号6桁
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), _
                                                 "被保険者番号/被保険者番号6桁", XMLNode)
        '被保険者番号/被保険者番号CD
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), _
                                                 "被保険者番号/被保険者番号CD", XMLNode)
        '資格取得年月日/年号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), _
                                                 "資格取得年月日/年号", XMLNode)
        '資格取得年月日/年
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), _
                                                 "資格取得年月日/年", XMLNode)
        '資格取得年月日/月
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), _
                                                 "資格取得年月日/月", XMLNode)
        '資格取得年月日/日
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), _
                                                 "資格取得年月日/日", XMLNode)
        '事業所番号/事業所番号4桁
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), _
                                                 "事業所番号/事業所番号4桁", XMLNode)
        '事業所番号/事業所番号6桁
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), _
                                                 "事業所番号/事業所番号6桁", XMLNode)
        '事業所番号/事業所番号CD
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), _
                                                 "事業所番号/事業所番号CD", XMLNode)
        '被保険者の姓
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), _
                                                 "被保険者の姓", XMLNode)
        '被保険者の名
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), _
                                                 "被保険者の名", XMLNode)
        '介護休業開始日/年号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), _
                                                 "介護休業開始日/年号", XMLNode)
        '介護休業開始日/年
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), _
                                                 "介護休業開始日/年", XMLNode)
        '介護休業開始日/月
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), _
                                                 "介護休業開始日/月", XMLNode)
        '介護休業開始日/日
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), _
                                                 "介護休業開始日/日", XMLNode)
        '介護対象家族の姓_カタカナ
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), _
                                                 "介護対象家族の姓_カタカナ", XMLNode)
        '介護対象家族の名_カタカナ
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), _
                                                 "介護対象家族の名_カタカナ", XMLNode)
        '介護対象家族の性別
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), _
                                                 "介護対象家族の性別", XMLNode)
        '介護対象家族の続柄
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), _
                                                 "介護対象家族の続柄", XMLNode)
        '介護対象家族の姓_漢字
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), _
                                                 "介護対象家族の姓_漢字", XMLNode)
        '介護対象家族の名_漢字
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), _
                                                 "介護対象家族の名_漢字", XMLNode)
        '介護対象家族の生年月日/年号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), _
                                                 "介護対象家族の生年月日/年号", XMLNode)
        '介護対象家族の生年月日/年
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), _
                                                 "介護対象家族の生年月日/年", XMLNode)
        '介護対象家族の生年月日/月
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), _
                                                 "介護対象家族の生年月日/月", XMLNode)
        '介護対象家族の生年月日/日
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), _
                                                 "介護対象家族の生年月日/日", XMLNode)
        '支給対象期間その1/支給対象期間その1_初日/年号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), _
                                                 "支給対象期間その1/支給対象期間その1_初日/年号", XMLNode)
        '支給対象期間その1/支給対象期間その1_初日/年
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), _
                                                 "支給対象期間その1/支給対象期間その1_初日/年", XMLNode)
        '支給対象期間その1/支給対象期間その1_初日/月
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), _
                                                 "支給対象期間その1/支給対象期間その1_初日/月", XMLNode)
        '支給対象期間その1/支給対象期間その1_初日/日
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), _
                                                 "支給対象期間その1/支給対象期間その1_初日/日", XMLNode)
        '支給対象期間その1/支給対象期間その1_末日/月
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), _
                                                 "支給対象期間その1/支給対象期間その1_末日/月", XMLNode)
        '支給対象期間その1/支給対象期間その1_末日/日
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), _
                                                 "支給対象期間その1/支給対象期間その1_末日/日", XMLNode)
        '全日休業日数1
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), _
                                                 "全日休業日数1", XMLNode)
        '支払われた賃金額1
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), _
                                                 "支払われた賃金額1", XMLNode)

        
        '支給対象期間その2/支給対象期間その2_初日/年号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), _
                                                 "支給対象期間その2/支給対象期間その2_初日/年号", XMLNode)
        '支給対象期間その2/支給対象期間その2_初日/年
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), _
                                                 "支給対象期間その2/支給対象期間その2_初日/年", XMLNode)
        '支給対象期間その2/支給対象期間その2_初日/月
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), _
                                                 "支給対象期間その2/支給対象期間その2_初日/月", XMLNode)
        '支給対象期間その2/支給対象期間その2_初日/日
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), _
                                                 "支給対象期間その2/支給対象期間その2_初日/日", XMLNode)
        '支給対象期間その2/支給対象期間その2_末日/月
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), _
                                                 "支給対象期間その2/支給対象期間その2_末日/月", XMLNode)
        '支給対象期間その2/支給対象期間その2_末日/日
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), _
                                                 "支給対象期間その2/支給対象期間その2_末日/日", XMLNode)
        '全日休業日数2
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), _
                                                 "全日休業日数2", XMLNode)
        '支払われた賃金額2
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), _
                                                 "支払われた賃金額2", XMLNode)


        '支給対象期間その3/支給対象期間その3_初日/年号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), _
                                                 "支給対象期間その3/支給対象期間その3_初日/年号", XMLNode)
        '支給対象期間その3/支給対象期間その3_初日/年
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), _
                                                 "支給対象期間その3/支給対象期間その3_初日/年", XMLNode)
        '支給対象期間その3/支給対象期間その3_初日/月
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), _
                                                 "支給対象期間その3/支給対象期間その3_初日/月", XMLNode)
        '支給対象期間その3/支給対象期間その3_初日/日
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), _
                                                 "支給対象期間その3/支給対象期間その3_初日/日", XMLNode)
        '支給対象期間その3/支給対象期間その3_末日/月
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), _
                                                 "支給対象期間その3/支給対象期間その3_末日/月", XMLNode)
        '支給対象期間その3/支給対象期間その3_末日/日
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), _
                                                 "支給対象期間その3/支給対象期間その3_末日/日", XMLNode)
        '全日休業日数3
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), _
                                                 "全日休業日数3", XMLNode)
        '支払われた賃金額3
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), _
                                                 "支払われた賃金額3", XMLNode)

        
        '介護休業終了日/年号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), _
                                                 "介護休業終了日/年号", XMLNode)
        '介護休業終了日/年
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), _
                                                 "介護休業終了日/年", XMLNode)
        '介護休業終了日/月
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), _
                                                 "介護休業終了日/月", XMLNode)
        '介護休業終了日/日
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), _
                                                 "介護休業終了日/日", XMLNode)
        '証明年月日/年号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), _
                                                 "証明年月日/年号", XMLNode)
        '証明年月日/年
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), _
                                                 "証明年月日/年", XMLNode)
        '証明年月日/月
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), _
                                                 "証明年月日/月", XMLNode)
        '証明年月日/日
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), _
                                                 "証明年月日/日", XMLNode)
        '事業所名_電話番号/市外局番
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), _
                                                 "事業所名_電話番号/市外局番", XMLNode)
        '事業所名_電話番号/市内局番
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), _
                                                 "事業所名_電話番号/市内局番", XMLNode)
        '事業所名_電話番号/加入者番号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), _
                                                 "事業所名_電話番号/加入者番号", XMLNode)
        '事業所名_所在地
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), _
                                                 "事業所名_所在地", XMLNode)
        '事業主名
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), _
                                                 "事業主名", XMLNode)
        '申請年月日/年号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), _
                                                 "申請年月日/年号", XMLNode)
        '申請年月日/年
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), _
                                                 "申請年月日/年", XMLNode)
        '申請年月日/月
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), _
                                                 "申請年月日/月", XMLNode)
        '申請年月日/日
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), _
                                                 "申請年月日/日", XMLNode)
        'あて先
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), _
                                                 "あて先", XMLNode)
        '申請者氏名_フリガナ
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), _
                                                 "申請者氏名_フリガナ", XMLNode)
        '申請者氏名
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), _
                                                 "申請者氏名", XMLNode)
        '払渡希望金融機関/金融機関フリガナ
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), _
                                                 "払渡希望金融機関/金融機関フリガナ", XMLNode)
        '払渡希望金融機関/金融機関名
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), _
                                                 "払渡希望金融機関/金融機関名", XMLNode)
        '払渡希望金融機関/本店支店区分
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), _
                                                 "払渡希望金融機関/本店支店区分", XMLNode)
        '払渡希望金融機関/金融機関コード
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), _
                                                 "払渡希望金融機関/金融機関コード", XMLNode)
        '払渡希望金融機関/店舗コード
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), _
                                                 "払渡希望金融機関/店舗コード", XMLNode)
        '払渡希望金融機関/預金通帳の口座番号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), _
                                                 "払渡希望金融機関/預金通帳の口座番号", XMLNode)
        '備考欄
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), _
                                                 "備考欄/賃金締切日", XMLNode)
        ' Cells 79 to 85 fill the sub-elements of 備考欄 in order, ending with 備考. Each is trimmed
        ' and passed to the shared SetXMLItemWrite wrapper like the cells above. Each return code
        ' is added to rtnSum, so any one of them can block the save.
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), _
                                                 "備考欄/賃金支払日_当翌月", XMLNode)
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), _
                                                 "備考欄/賃金支払日", XMLNode)
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), _
                                                 "備考欄/通勤手当の有無", XMLNode)
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), _
                                                 "備考欄/通勤手当の期間", XMLNode)
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), _
                                                 "備考欄/通勤手当の期間_その他", XMLNode)
        '備考
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), _
                                                 "備考欄/備考", XMLNode)
        
        '社会保険労務士記載欄
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), _
                                                 "社会保険労務士記載欄/作成年月日_提出代行者", XMLNode)
        ' Cells 86 to 90 fill the 社会保険労務士記載欄 group. Its phone number is split over three cells in
        ' the same way as the office phone in cells 61 to 63. Cells 91 and 92 then fill a second
        ' account block separate from cells 76 to 78, and each set is written as given.
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), _
                                                 "社会保険労務士記載欄/氏名", XMLNode)
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), _
                                                 "社会保険労務士記載欄/電話番号/市外局番", XMLNode)
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), _
                                                 "社会保険労務士記載欄/電話番号/市内局番", XMLNode)
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), _
                                                 "社会保険労務士記載欄/電話番号/加入者番号", XMLNode)
                
        '払渡希望金融機関/ゆうちょ銀行/記号番号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), _
                                                 "払渡希望金融機関/ゆうちょ銀行/記号番号", XMLNode)
        '払渡希望金融機関/ゆうちょ銀行/口座番号
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), _
                                                 "払渡希望金融機関/ゆうちょ銀行/口座番号", XMLNode)
      
        '終了事由
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), _
                                                 "終了事由", XMLNode)
        
        '申請者住所
        rtnSum = rtnSum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), _
                                                 "申請者住所", XMLNode)
        '介護休業被保険者の個人番号/上段
        If Trim(strFileLineData.strFileCellData(94)) <> "" Or Trim(strFileLineData.strFileCellData(95)) <> "" Then
                ' Both halves are passed to MyNoDec untrimmed, unlike the other cells; Trim is
                ' used only in the test above. If cell 94 holds text and cell 95 is blank, cell 95
                ' still goes through MyNoDec and its result is appended. The string is therefore
                ' built whenever either half is present.
                strMyNo = MyNoDec(strFileLineData.strFileCellData(94)) _
                        & MyNoDec(strFileLineData.strFileCellData(95))

                ' Written with basXMLAccess.XMLItemWrite directly instead of the basSetXMLCom
                ' wrapper used for the other items. When both cells 94 and 95 are blank, this
                ' element keeps whatever the template holds.
                rtn = basXMLAccess.XMLItemWrite(strMyNo, "介護休業被保険者の個人番号", XMLNode)
                ' The return code joins the same rtnSum total, so a failure here blocks the save
                ' in the same way as a failed ordinary item.
                rtnSum = rtnSum + rtn
        End If
        
        '介護対象家族の個人番号/上段
        If Trim(strFileLineData.strFileCellData(96)) <> "" Or Trim(strFileLineData.strFileCellData(97)) <> "" Then
                ' Same pattern for the second number, from cells 96 and 97. strMyNo is overwritten
                ' here because the first value has already been written to its element.
                strMyNo = MyNoDec(strFileLineData.strFileCellData(96)) _
                        & MyNoDec(strFileLineData.strFileCellData(97))

                ' Also bypasses the SetXMLItemWrite wrapper. A blank pair leaves the template's
                ' 介護対象家族の個人番号 element as it was.
                rtn = basXMLAccess.XMLItemWrite(strMyNo, "介護対象家族の個人番号", XMLNode)
                rtnSum = rtnSum + rtn
        End If
        
        ' Checked only after every item has been tried, so one bad cell does not stop later cells
        ' from being written. All write failures for the row then give a single -40 log entry. The
        ' document is not saved here, so the working file on disk is still the unfilled template
        ' copy.
        If rtnSum <> 0 Then
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            ' Releasing both references drops the in-memory document, and with it every value
            ' written for this row.
            XMLNode = Nothing
            XMLSheet = Nothing
            Exit Function

        End If

        '-----------------------------------------
        'XML書き込み
        '-----------------------------------------
        rtn = basXMLAccess.XMLSave(strDestFileName, XMLSheet)
        '戻り値の設定
        If rtn <> 0 Then
            ' -46 marks a save failure. The filled values existed only in XMLSheet, and it is
            ' released next, so none of them reach the working file.
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            XMLNode = Nothing
            XMLSheet = Nothing
            Exit Function
        End If

        '-----------------------------------------
        '申請書ファイルのファイル名を取得
        '-----------------------------------------
        'ファイル名設定
        '   ファイル名を取得
        strBaseFileName = basIkkatuRun.GetFileName(strDestFileName)
        '   印刷対象フォルダ設定
        rtn = basIkkatuRun.AppointSetFolder(strDestFileName, intSinSetNum + 1, strBaseFileName)

      
        'フォルダ設定エラー
        If rtn <> 0 Then
            ' -41 marks a failure of AppointSetFolder, which was given the 1-based set number
            ' intSinSetNum + 1 (for example, set index 0 is passed as 1). strSinseiUnit is left
            ' unchanged, so the caller gets no file name for this set.
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            XMLNode = Nothing
            XMLSheet = Nothing
            Exit Function
        Else
            '-----------------------------------------
            'ファイル名設定
            '-----------------------------------------
            strSinseiUnit.strSinseiFileName = strBaseFileName

            '-----------------------------------------
            'ログ出力
            '-----------------------------------------
            MSG = intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!"
            ' For example, intSinSetNum = 2 gives "3 セット目 申請書ファイル作成 完了!". The + is evaluated
            ' before &, so the sum is turned into text only after it is computed.
            Call basIkkatu.GSLogOut(MSG)

            ' The document was already saved, so dropping the references here discards nothing; it
            ' only ends this call's hold on the DOM objects.
            XMLNode = Nothing
            XMLSheet = Nothing
            '戻り値の設定
            SetXML20631_1 = 0
            ' This is the only path that returns 0. It needs a successful load, a zero total from
            ' all item writes, a successful save and a successful folder setup, in that order.
            Exit Function
        End If
        '申請書XML作成----------------------------------------------------------------------

    End Function
End Module
