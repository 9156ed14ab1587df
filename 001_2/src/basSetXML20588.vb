' Builds one application XML file from a template. It copies the template to a working file, loads
' it, fills its fields from one line of cell data, saves it, and places it in the folder for the
' current set. Each failure writes an error log with its own code and leaves the result at -1.
' Only a full run records the file name in the unit and returns 0.
Option Strict Off
Option Explicit On

Imports MSXML2

Module basSetXML20588
	
	'******************************************************************************/
	'*   機能: XML雛型ファイルをもとに、申請書XMLファイルを作成する
	'*    引数: strFileLineData   - IN/OUT 識別子配列

	'*   戻値: 0 - 正常, 0以外 - エラー
	'**
	
	Private Const FileID As String = "495000020588030137"
	
	
	''' <summary>
	''' The result starts at -1 and is set to 0 only on the last step, so every early Exit Function
	''' reports failure.
	''' </summary>
	Public Function SetXML20588(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

		Dim sts As Short
		Dim DOMDoc As New MSXML2.DOMDocument60
		Dim node As IXMLDOMNode
		Dim strSinseiXML As String
		Dim strSinseiXMLHina As String
		Dim strSinseiFileName As String
		
		node = Nothing
		SetXML20588 = -1
		
		'申請XMLファイル設定
		strSinseiXMLHina = My.Application.Info.DirectoryPath & "\XML\" & "495000020588030137" & ".xml"
		' The template is copied to a "_01" file, and all edits and the save go to that copy, so
		' the template itself stays unchanged for later calls.
		Call FileCopy(strSinseiXMLHina, My.Application.Info.DirectoryPath & "\XML\" & "495000020588030137" & "_01.xml")
		strSinseiXML = My.Application.Info.DirectoryPath & "\XML\" & "495000020588030137" & "_01.xml"
		
		'雛型ファイルのロード
		'相対パスを指定
		sts = XMLLoad(strSinseiXML, "DataRoot/A-330368-001_1", DOMDoc, node)
		' A load failure logs code -42 and returns -1 before any field is written.
		If sts <> 0 Then
			'エラーログ作成
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		'申請XML作成
		sts = 0
		' Each write adds its status to sts, and sts is checked only once after the last write, so
		' every field is tried even when an earlier one fails. The log does not tell which field
		' failed. Cell indices 0 to 2 and 13 are not read here.
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), "識別情報x提出元ID", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), "識別情報x通番", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), "作成年月日/年", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), "作成年月日/月", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), "作成年月日/日", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), "事業所整理記号x郡市区記号", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), "事業所整理記号x事業所記号", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), "事業所番号", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), "届書総件数x資格取得届70歳以上被用者該当届", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), "届書数x資格喪失届70歳以上被用者不該当届", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), "届書数x月額変更届70歳以上被用者月額変更届", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), "届書数x算定基礎届70歳以上被用者算定基礎届", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), "届書数x賞与支払届70歳以上被用者賞与支払届", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), "届書総件数x届書合計", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), "備考", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), "事業所所在地x郵便番号x親番号", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), "事業所所在地x郵便番号x子番号", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), "事業所所在地", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), "事業所名称", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), "事業主氏名", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), "電話番号/市外局番", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), "電話番号/局番", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), "電話番号/番号", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), "提出年月日/年", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), "提出年月日/月", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), "提出年月日/日", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), "社会保険労務士の提出代行者名", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), "通知書希望形式", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), "添付書類/郵送", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), "添付書類/電子", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), "添付書類/なし", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), "届書数x被扶養者異動国年3号被保険者関係届", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), "届書総件数x国年x国民年金第3号被保険者関係届", node)
		sts = sts + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), "届書総件数x国年x届書合計", node)
		
		' Write failures log code -40 and return without saving, so the working copy keeps
		' whatever the template held.
		If sts <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "")
			'インスタンス解放
			node = Nothing
			DOMDoc = Nothing
			Exit Function
		End If
		
		' Saving writes the filled DOM back over the "_01" working copy.
		sts = XMLSave(strSinseiXML, DOMDoc)
		If sts <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			
			'インスタンス解放
			node = Nothing
			DOMDoc = Nothing
			Exit Function
		End If
		
		' The bare file name is taken from the saved path. It is passed to AppointSetFolder and
		' then recorded in the unit.
		strSinseiFileName = GetFileName(strSinseiXML)
		
		' The set number is zero-based, so 1 is added. For example, intSinSetNum 0 targets set 1,
		' and the log line reads "1 セット目".
		sts = AppointSetFolder(strSinseiXML, intSinSetNum + 1, strSinseiFileName)
		If sts <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			
			'インスタンス解放
			node = Nothing
			DOMDoc = Nothing
			Exit Function
		End If
		
		' The file name is stored in the caller's unit only after the save and the folder step
		' have both succeeded.
		strSinseiUnit.strSinseiFileName = strSinseiFileName
		
		Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
		
		'インスタンス解放
		node = Nothing
		' The DOM and node references are released on every exit that follows the load; the
		' load-failure path does not release them.
		DOMDoc = Nothing
		
		SetXML20588 = 0
		
		Exit Function
	End Function
End Module
