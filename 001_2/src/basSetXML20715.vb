' Builds one form XML for a single input row using the template 495000020715030511. It copies that
' template to a _01 work file, loads it and writes trimmed row cells into child elements through
' SetXMLItemWrite. The element paths, cell numbers and error codes are the same as in SetXML20714.
' Every write goes through the Node obtained by the load, so a failed load ends the call before
' anything is written. The filled file is saved, placed by AppointSetFolder for the current set,
' and its name is stored in strSinseiUnit; any failing step logs a code and returns -1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports MSXML2

Module basSetXML20715
	Private Const FileID As String = "495000020715030511"
	
	''' <summary>
	''' Gives 0 only when every step succeeds. intSinSetNum is zero-based here, since it is raised
	''' by 1 for AppointSetFolder and the completion log, and strSinseiUnit receives the file name
	''' only on success.
	''' </summary>
	Public Function SetXML20715(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		'戻り値
		'0:正常
		'-1:異常(処理は中止)
		
		'XML関連
        Dim Node As MSXML2.IXMLDOMNode
		
		' Holds the load, save and folder results in turn; each is tested before the next call
		' overwrites it.
		Dim XMLLoadFlag As Short 'XML読込フラグ
		' Sum of the write results, starting from VB's zero default; a nonzero sum at the end
		' rejects the whole form.
		Dim AddFlag As Short
		
		Dim strSinseiName As String
        ' Value for the number element, taken from cells 46/47 or from cells 21/22.
        Dim TmpMyNo As String
        Dim strPath As String
        Dim strPath2 As String
        Dim strFile As String

        Dim MyXMLDom As MSXML2.DOMDocument60
        ' Each call gets its own DOM instance, so documents from earlier rows are not reused.
        MyXMLDom = New MSXML2.DOMDocument60Class

		Node = Nothing
		
		' Failure is the default, so each early exit below needs no assignment of its own.
		SetXML20715 = -1
		
		GSLogOut("====> 495000020715030511")
		
        strPath = My.Application.Info.DirectoryPath & "\XML\495000020715030511.xml"
        ' The template stays unchanged because only this copy is edited and saved; every call
        ' works on the same _01 name.
        FileCopy(strPath, My.Application.Info.DirectoryPath & "\XML\495000020715030511_01.xml")
        strFile = My.Application.Info.DirectoryPath & "\XML\495000020715030511_01.xml"


        ' The load fixes the element under which every later path is resolved. On a nonzero
        ' result, -42 is logged and no field is written.
        XMLLoadFlag = basXMLAccess.XMLLoad(strFile, "DataRoot/G00006-A-330388-001_1", MyXMLDom, Node)
		If XMLLoadFlag <> 0 Then
			ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		'=====登録

        strPath2 = "P1_G00006-A-330388-001_1/"
        '健保
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strPath2 & "P1_標題x健康保険", Node)
        '厚生年金
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strPath2 & "P1_標題x厚生年金保険", Node)
        '提出年月日
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strPath2 & "P1_提出年月日/P1_年", Node)
        ' Date parts go into separate year, month and day elements, filled from cells 14, 15 and
        ' 16.
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strPath2 & "P1_提出年月日/P1_月", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strPath2 & "P1_提出年月日/P1_日", Node)
        '事業所整理記号
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strPath2 & "P1_事業所整理記号x都道府県コード", Node)
        ' Cell 68 feeds the prefecture-code part ahead of cells 17 and 18, so the row's cell order
        ' differs from the form's element order.
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strPath2 & "P1_事業所整理記号x郡市区記号", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strPath2 & "P1_事業所整理記号x事業所記号", Node)
        '事業所番号
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strPath2 & "P1_事業所番号", Node)
        '事業所所在地
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strPath2 & "P1_事業所所在地x郵便番号x親番号", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strPath2 & "P1_事業所所在地x郵便番号x子番号", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strPath2 & "P1_事業所所在地", Node)
        '事業所名称
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strPath2 & "P1_事業所名称", Node)
        '事業主氏名
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strPath2 & "P1_事業主氏名", Node)
        '電話番号
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strPath2 & "P1_電話番号/P1_市外局番", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strPath2 & "P1_電話番号/P1_局番", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strPath2 & "P1_電話番号/P1_番号", Node)
        '社会保険労務士の提出代行者名
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strPath2 & "P1_社会保険労務士の提出代行者名", Node)
        '被保険者整理番号
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strPath2 & "P1_被保険者整理番号", Node)
        '氏名
        'カナ氏名
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strPath2 & "P1_氏名xカナ氏名", Node)
        '漢字氏名
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strPath2 & "P1_氏名x漢字氏名", Node)
        '生年月日
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strPath2 & "P1_生年月日/P1_元号", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strPath2 & "P1_生年月日/P1_年", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strPath2 & "P1_生年月日/P1_月", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strPath2 & "P1_生年月日/P1_日", Node)
        '個人番号または基礎年金番号
        If (Trim(strFileLineData.strFileCellData(46)) <> "" Or Trim(strFileLineData.strFileCellData(47)) <> "") Then
            ' When either cell 46 or 47 has any non-blank content, both raw cells go through
            ' MyNoDec and are joined, even if one of them is blank.
            TmpMyNo = MyNoDec(strFileLineData.strFileCellData(46)) & MyNoDec(strFileLineData.strFileCellData(47))
        Else
            ' When both are blank, cells 21 and 22 are joined untrimmed. For example, "1234" and
            ' "567890" become "1234567890"; if those are empty too, an empty value is written.
            TmpMyNo = strFileLineData.strFileCellData(21) & strFileLineData.strFileCellData(22)
        End If
        ' The only value written here without a Trim applied at this point.
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(TmpMyNo, strPath2 & "P1_個人番号または基礎年金番号", Node)
        '喪失年月日
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strPath2 & "P1_喪失年月日/P1_元号", Node)
        ' The era comes from cell 48, while year, month and day for the same date come from cells
        ' 28 to 30.
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strPath2 & "P1_喪失年月日/P1_年", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strPath2 & "P1_喪失年月日/P1_月", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strPath2 & "P1_喪失年月日/P1_日", Node)
        '喪失原因
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strPath2 & "P1_喪失原因", Node)
        '備考
        '退職年月日
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strPath2 & "P1_退職年月日/P1_元号", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strPath2 & "P1_退職年月日/P1_年", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strPath2 & "P1_退職年月日/P1_月", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strPath2 & "P1_退職年月日/P1_日", Node)
        '死亡年月日
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strPath2 & "P1_死亡年月日/P1_元号", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strPath2 & "P1_死亡年月日/P1_年", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strPath2 & "P1_死亡年月日/P1_月", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strPath2 & "P1_死亡年月日/P1_日", Node)

        ' Cells 57 to 67 follow in order: remark flags, remark text, card-return flags and the
        ' four parts of the non-applicable date.
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strPath2 & "P1_備考x該当x二以上事業所勤務者喪失", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strPath2 & "P1_備考x該当x退職後継続再雇用喪失", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strPath2 & "P1_備考x該当xその他", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strPath2 & "P1_備考xその他", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strPath2 & "P1_保険証回収添付", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strPath2 & "P1_保険証回収返不能", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strPath2 & "P1_七十歳以上被用者不該当", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strPath2 & "P1_不該当年月日/P1_元号", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strPath2 & "P1_不該当年月日/P1_年", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strPath2 & "P1_不該当年月日/P1_月", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strPath2 & "P1_不該当年月日/P1_日", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strPath2 & "P1_通知書希望形式", Node)
        ' From here the prefix targets the second page's group under the same Node; cells 42 and
        ' 41 go to the "other" flag and "other name" elements in that order.
        strPath2 = "P2_G00006-A-330388-001_2/"
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strPath2 & "P2_添付書類/P2_被保険者証", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strPath2 & "P2_添付書類/P2_被扶養者証", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strPath2 & "P2_添付書類/P2_遠隔地被扶養者証", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strPath2 & "P2_添付書類/P2_その他", Node)
        AddFlag = AddFlag + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strPath2 & "P2_添付書類/P2_その他名称", Node)
		
		' Evaluated once after all writes, so every field is attempted even after one fails. A
		' nonzero sum logs -40 and discards the document without saving.
		If AddFlag <> 0 Then
			ErrLogMake(-40, intSinseiNum, "")
			Node = Nothing
			MyXMLDom = Nothing
			Exit Function
		End If
		
		'XML保存
		XMLLoadFlag = basXMLAccess.XMLSave(strFile, MyXMLDom)
		' A failed save logs -46, and the work file is not passed on for placement.
		If XMLLoadFlag <> 0 Then
			ErrLogMake(-46, intSinseiNum, "")
			Node = Nothing
			MyXMLDom = Nothing
			Exit Function
		End If
		
		'申請ファイルは指定のフォルダに保存
        strSinseiName = GetFileName(strFile)
        ' AppointSetFolder receives the saved work file, the one-based set number and its file
        ' name; a nonzero result logs -41.
        XMLLoadFlag = AppointSetFolder(strFile, intSinSetNum + 1, strSinseiName)
		If XMLLoadFlag <> 0 Then
			ErrLogMake(-41, intSinseiNum, "")
			Node = Nothing
			MyXMLDom = Nothing
			Exit Function
		End If
		
		'次処理のためのデータを保存
		strSinseiUnit.strSinseiFileName = strSinseiName
		
		' Success message with the one-based set number, written only after placement succeeded.
		GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
		
		Node = Nothing
		MyXMLDom = Nothing
		
		' The only assignment of 0, reached after every step has passed.
		SetXML20715 = 0
		
	End Function
End Module
