' Produces one set's XML application file from the template named by FileID. The template is
' copied to a working file, loaded, filled field by field from the row's cells, saved, and passed
' to AppointSetFolder, always in that order. Any failing stage writes its own code through
' ErrLogMake and returns -1, skipping what follows. When every stage passes, the target file name
' is stored in the caller's unit and 0 is returned.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module basSetXML13520832
	
	' *********************************************************************************
	' 　関数名　　　：SetXML13520832
	' 　機能　　　　：一括処理用XML(届書総括表(国民年金第3号被保険者関係届))ファイル作成
	' 　関数の引数　：strFileLineData       - (Input)処理対象ファイル構造体
	'               ：intSinSetNum　        - (Input)処理対象のセット数
	'　　　　　　　：strSinseiUnit   　　   - (Output)申請書作成対象情報
	' 　戻り値　　　：0       -   正常
	'　　　　　　　：0以外   -   失敗
	' 　備考　　　　：
	'*********************************************************************************
    Private Const FileID As String = "495013520832030634"
	''' <summary>
	''' Only strSinseiUnit.strSinseiFileName is written, and strFileLineData is only read.
	''' intSinSetNum is reported and placed as intSinSetNum + 1, so 0 is set 1.
	''' </summary>
	Public Function SetXML13520832(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        'XML関連
        Dim objDomDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim objRoot As MSXML2.IXMLDOMNode = Nothing

        Dim intRet As Short
        ' Sum of all SetXMLItemWrite results from a start of 0. The edit stage passes only if the
        ' sum is still 0 at the end.
        Dim intWeishi As Short = 0

        ' Failure is assumed first so every early Exit Function returns -1 with no further
        ' assignment.
        SetXML13520832 = -1

        Dim strSetXmlName As String '雛形ファイル名
        Dim strCopyXmlName As String '雛形ファイルより複写される作業ファイル名

        strSetXmlName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Edits go to the _01 copy, never the template. FileCopy throws on failure instead of
        ' returning a code, so a missing template is not logged as -42.
        FileCopy(strSetXmlName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        strCopyXmlName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' objRoot receives the DataRoot node that all later writes are addressed from, so the
        ' function exits immediately when loading fails.
        intRet = basXMLAccess.XMLLoad(strCopyXmlName, "DataRoot", objDomDoc, objRoot)
        If intRet <> 0 Then
            ' XMLテンプレートロードエラーログを出力
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        Dim strXPass02 As String  '添削レイヤパス

        ' Joined to each field path. For example, the phone area code goes to
        ' A-330450-001_1/電話番号/市外局番, with / separating nested elements.
        strXPass02 = "A-330450-001_1/"


        'データ書き出し()
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(3))), strXPass02 & "識別情報x提出元ID", objRoot)
        ' Writes follow the template's element order, not cell index order: cell 38 is written
        ' before cell 8, and cells 35 to 37 come among 11 to 18. No call is checked on its own, so
        ' every field is attempted even after one fails.
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(4))), strXPass02 & "識別情報x通番", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(5))), strXPass02 & "作成年月日/年", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(6))), strXPass02 & "作成年月日/月", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(7))), strXPass02 & "作成年月日/日", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(38))), strXPass02 & "事業所整理記号x都道府県コード", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(8))), strXPass02 & "事業所整理記号x郡市区記号", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(9))), strXPass02 & "事業所整理記号x事業所記号", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(10))), strXPass02 & "事業所番号", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(11))), strXPass02 & "届書総件数x資格取得届70歳以上被用者該当届", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(35))), strXPass02 & "届書数x被扶養者異動国年3号被保険者関係届", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(12))), strXPass02 & "届書数x資格喪失届70歳以上被用者不該当届", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(14))), strXPass02 & "届書数x月額変更届70歳以上被用者月額変更届", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(15))), strXPass02 & "届書数x算定基礎届70歳以上被用者算定基礎届", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(16))), strXPass02 & "届書数x賞与支払届70歳以上被用者賞与支払届", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(17))), strXPass02 & "届書総件数x届書合計", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(36))), strXPass02 & "届書総件数x国年x国民年金第3号被保険者関係届", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(37))), strXPass02 & "届書総件数x国年x届書合計", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(18))), strXPass02 & "備考", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(19))), strXPass02 & "事業所所在地x郵便番号x親番号", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(20))), strXPass02 & "事業所所在地x郵便番号x子番号", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(21))), strXPass02 & "事業所所在地", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(22))), strXPass02 & "事業所名称", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(23))), strXPass02 & "事業主氏名", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(24))), strXPass02 & "電話番号/市外局番", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(25))), strXPass02 & "電話番号/局番", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(26))), strXPass02 & "電話番号/番号", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(27))), strXPass02 & "提出年月日/年", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(28))), strXPass02 & "提出年月日/月", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(29))), strXPass02 & "提出年月日/日", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(30))), strXPass02 & "社会保険労務士の提出代行者名", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(31))), strXPass02 & "通知書希望形式", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(32))), strXPass02 & "添付書類/郵送", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(33))), strXPass02 & "添付書類/電子", objRoot)
        intWeishi = intWeishi + SetXMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(34))), strXPass02 & "添付書類/なし", objRoot)

        ' A nonzero total stops before saving, so the in-memory edits are dropped.
        If intWeishi <> 0 Then
            ' XML編集でのエラーログを出力
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            objRoot = Nothing
            objDomDoc = Nothing
            Exit Function
        End If

        ' Must precede AppointSetFolder so the placed file contains the written values instead of
        ' the template's.
        intRet = basXMLAccess.XMLSave(strCopyXmlName, objDomDoc)
        If intRet <> 0 Then
            ' XMLセーブエラーログを出力
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            objRoot = Nothing
            objDomDoc = Nothing
            Exit Function
        End If

        Dim strTgtFileName As String
        strTgtFileName = GetFileName(strCopyXmlName)
        ' The sum is computed as Integer and narrowed by CShort, so index 3 is placed as set 4.
        intRet = AppointSetFolder(strCopyXmlName, CShort(intSinSetNum + 1), strTgtFileName)
        If intRet <> 0 Then
            '　ファイルコピーでのエラーログを出力
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            objRoot = Nothing
            objDomDoc = Nothing
            Exit Function
        End If

        ' Reached only after successful placement, so every failure leaves strSinseiFileName as
        ' the caller set it.
        strSinseiUnit.strSinseiFileName = strTgtFileName

        ' For intSinSetNum = 0 the message starts with "1 セット目".
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        objRoot = Nothing
        objDomDoc = Nothing
        SetXML13520832 = 0

    End Function
End Module
