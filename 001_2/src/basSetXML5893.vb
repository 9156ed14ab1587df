' Builds one application-form XML file from a single row of input cells by copying a fixed
' template, loading the copy into an MSXML DOM, writing every non-blank cell into its own element,
' saving, and handing the file to a per-set folder. SetXML5893 runs these steps in a fixed order,
' and each helper's result is compared with zero to decide whether to go on. A nonzero result at
' load, field writing, save or placement stops the chain and logs a distinct code through
' ErrLogMake. The function returns 0 only when every step passed and -1 otherwise, and it records
' the file name on the caller's unit record only on success.
Option Strict Off
Option Explicit On

Imports MSXML2

Module basSetXML5893
	'
	'   機能      : 申請書XMLファイル作成
	'             : -95年4月健康,厚生年金のみ
	'
	'   返り値    : 0=作成成功,0未満=作成失敗
	'
	'   機能説明  : .申請書XMLファイル作成
	'
	'-------------------------------------------------------------------------------
	Function SetXML5893(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' Running total of every XMLItemWrite result. It starts at the default 0 and is compared
		' with zero only once, after all 76 possible writes have been tried, so one failed field
		' does not stop the later fields from being written.
		Dim intRtn As Short
		
		' Result of the latest single XMLItemWrite call. It is kept only long enough to be added
		' into intRtn.
		Dim intRetCheck As Short
		
		' The DOM is created up front and passed to XMLLoad to receive the parsed working copy.
		' XMLSave later writes that same object back to disk.
		Dim objDomTop As DOMDocument60 = New DOMDocument60Class
		' Receives the node that XMLLoad selects with "DataRoot/G00001-A-360007-001_1". Every item
		' path built below is passed together with this node to XMLItemWrite.
		Dim objNodList As MSXML2.IXMLDOMNode = Nothing
		
		' Return value of the function. It becomes 0 only at the innermost success branch.
		Dim intCount As Short
		
		' Reused in turn for the results of XMLLoad, XMLSave and AppointSetFolder, each of which
		' is treated as successful only when it returns 0.
		Dim intResult As Short
		
		' Name of the working file as returned by GetFileName. On success it is stored in
		' strSinseiUnit.strSinseiFileName.
		Dim strFileName As String
		' Despite the name, this holds the full path of the template file itself, not a folder.
		Dim strDataDirectory As String
		' Full path of the working copy. The same path is used for loading, saving, extracting the
		' file name and placing the file.
		Dim strBaseFileName As String
		' Item path prefix for the current page. It is set once for page 1 and once for page 2,
		' and each field's element name is appended to it.
		Dim strItemName As String
		
		' Starting at -1 means every failure branch below can simply fall through to the final
		' assignment and report failure, with no return value of its own.
		intCount = -1
		
		'テンプレート用のパス
		strDataDirectory = My.Application.Info.DirectoryPath & "\XML\495000005893005590.xml"
		'テンプレートをXMLフォルダにコピー
		FileCopy(strDataDirectory, My.Application.Info.DirectoryPath & "\XML\495000005893005590_01.xml")
		'コピーしたファイルを取得データにより編集する
		strBaseFileName = My.Application.Info.DirectoryPath & "\XML\495000005893005590_01.xml"
		
		' The copy, not the template, is loaded and edited, so the template on disk is never
		' altered. Every call works on the same "_01" path under the application's XML folder.
		' FileCopy above raises an exception if the template is missing, and nothing here catches
		' it.
		intResult = XMLLoad(strBaseFileName, "DataRoot/G00001-A-360007-001_1", objDomTop, objNodList)
		' A nonzero load result skips all writing, saving and placement.
		If intResult <> 0 Then
			' Only the error is logged here. intCount stays -1, and the DOM objects are not
			' released in this branch.
			Call ErrLogMake(-42, intSinseiNum, "")
			
		Else
			
			' Prefix for page-1 items, which are relative to the loaded node. Example: cell 3
			' becomes the path "P1_G00001-A-360007-001_1/P1_標題x健康保険".
			strItemName = "P1_G00001-A-360007-001_1/P1_"
			'標題x健康保険 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(3)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(3), strItemName & "標題x健康保険", objNodList)
				' Every field block follows this pattern. Trim is used only for the blank test,
				' and the cell is passed untrimmed, so a non-blank value keeps any surrounding
				' spaces. A blank or whitespace-only cell is not written at all, so its element
				' keeps whatever the template holds.
				intRtn = intRtn + intRetCheck
				
			End If
			'標題x船員保険 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(4)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(4), strItemName & "標題x船員保険", objNodList)
				' Cell indexes step by one per block, and each index is tied to exactly one
				' element path. Reordering the input columns therefore changes which element
				' receives which value.
				intRtn = intRtn + intRetCheck
				
			End If
			'標題x厚生年金保険 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(5)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(5), strItemName & "標題x厚生年金保険", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'事業所x船舶所有者x名称xカナ名称 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(6)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(6), strItemName & "事業所x船舶所有者x名称xカナ名称", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'事業所名称 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(7)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(7), strItemName & "事業所名称", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'郵便番号/P1_配達局番号 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(8)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(8), strItemName & "郵便番号/P1_配達局番号", objNodList)
				' Cells 8 and 9 both go under the 郵便番号 element, into its child elements P1_配達局番号
				' and P1_町域番号. The "/P1_" inside the name is part of the item path, not of the
				' value.
				intRtn = intRtn + intRetCheck
				
			End If
			'郵便番号/P1_町域番号 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(9)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(9), strItemName & "郵便番号/P1_町域番号", objNodList)
				' Each of the two 郵便番号 parts is checked for blankness on its own, so one part can
				' be written while the other keeps its template content.
				intRtn = intRtn + intRetCheck
				
			End If
			'事業所x船舶所有者x所在地xカナ所在地 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(10)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(10), strItemName & "事業所x船舶所有者x所在地xカナ所在地", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'事業所所在地 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(11)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(11), strItemName & "事業所所在地", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'事業主x代表者xxカナ氏名 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(12)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(12), strItemName & "事業主x代表者xxカナ氏名", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'事業主x代表者xx漢字氏名 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(13)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(13), strItemName & "事業主x代表者xx漢字氏名", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'電話番号 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(14)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(14), strItemName & "電話番号", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'事業所x船舶所有者xx内線 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(15)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(15), strItemName & "事業所x船舶所有者xx内線", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'事業所x船舶所有者xx事務担当者名 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(16)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(16), strItemName & "事業所x船舶所有者xx事務担当者名", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'事業主x代表者xx漢字住所 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(17)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(17), strItemName & "事業主x代表者xx漢字住所", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'事業の種類 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(18)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(18), strItemName & "事業の種類", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'健康保険組合名xカナ がNULL以外なら
			If Trim(strFileLineData.strFileCellData(19)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(19), strItemName & "健康保険組合名xカナ", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'健康保険組合名x漢字 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(20)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(20), strItemName & "健康保険組合名x漢字", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'健康保険組合編入年月日/P1_年 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(21)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(21), strItemName & "健康保険組合編入年月日/P1_年", objNodList)
				' Dates are never written as one value. Year, month and day come from three
				' separate cells (21, 22 and 23 here) and go to the child elements P1_年, P1_月 and
				' P1_日, with no date check or conversion in this function.
				intRtn = intRtn + intRetCheck
				
			End If
			'健康保険組合編入年月日/P1_月 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(22)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(22), strItemName & "健康保険組合編入年月日/P1_月", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'健康保険組合編入年月日/P1_日 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(23)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(23), strItemName & "健康保険組合編入年月日/P1_日", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'厚生年金基金名 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(24)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(24), strItemName & "厚生年金基金名", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'厚生年金基金番号 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(25)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(25), strItemName & "厚生年金基金番号", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'厚生年金基金加入年月日/P1_年 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(26)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(26), strItemName & "厚生年金基金加入年月日/P1_年", objNodList)
				' Cells 26 to 28 use the same three-part date split for 厚生年金基金加入年月日 as cells 21 to
				' 23 do.
				intRtn = intRtn + intRetCheck
				
			End If
			'厚生年金基金加入年月日/P1_月 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(27)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(27), strItemName & "厚生年金基金加入年月日/P1_月", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'厚生年金基金加入年月日/P1_日 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(28)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(28), strItemName & "厚生年金基金加入年月日/P1_日", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'事業主代理人の有無 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(29)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(29), strItemName & "事業主代理人の有無", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'代理人住所 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(30)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(30), strItemName & "代理人住所", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'代理人氏名 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(31)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(31), strItemName & "代理人氏名", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'代理人の電話番号 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(32)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(32), strItemName & "代理人の電話番号", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'事業開始年月日/P1_年 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(33)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(33), strItemName & "事業開始年月日/P1_年", objNodList)
				' Cells 33 to 35 and then 36 to 38 repeat the year, month and day split for the
				' two remaining page-1 dates.
				intRtn = intRtn + intRetCheck
				
			End If
			'事業開始年月日/P1_月 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(34)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(34), strItemName & "事業開始年月日/P1_月", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'事業開始年月日/P1_日 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(35)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(35), strItemName & "事業開始年月日/P1_日", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'法人格を有した年月日/P1_年 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(36)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(36), strItemName & "法人格を有した年月日/P1_年", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'法人格を有した年月日/P1_月 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(37)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(37), strItemName & "法人格を有した年月日/P1_月", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'法人格を有した年月日/P1_日 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(38)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(38), strItemName & "法人格を有した年月日/P1_日", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'現物給与の種類x食事 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(39)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(39), strItemName & "現物給与の種類x食事", objNodList)
				' Cells 39 to 43 each fill a separate 現物給与の種類 element. Cell 44 carries the
				' accompanying 内容 text for the その他 entry.
				intRtn = intRtn + intRetCheck
				
			End If
			'現物給与の種類x住宅 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(40)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(40), strItemName & "現物給与の種類x住宅", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'現物給与の種類x被服 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(41)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(41), strItemName & "現物給与の種類x被服", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'現物給与の種類x定期券 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(42)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(42), strItemName & "現物給与の種類x定期券", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'現物給与の種類xその他 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(43)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(43), strItemName & "現物給与の種類xその他", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'現物給与の種類xその他x内容 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(44)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(44), strItemName & "現物給与の種類xその他x内容", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'昇給月x1回目 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(45)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(45), strItemName & "昇給月x1回目", objNodList)
				' 昇給月 (cells 45 to 48) and 賞与支払月 (cells 49 to 52) each have up to four slots. An
				' unused slot is simply skipped rather than cleared.
				intRtn = intRtn + intRetCheck
				
			End If
			'昇給月x2回目 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(46)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(46), strItemName & "昇給月x2回目", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'昇給月x3回目 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(47)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(47), strItemName & "昇給月x3回目", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'昇給月x4回目 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(48)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(48), strItemName & "昇給月x4回目", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'賞与支払月x1回目 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(49)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(49), strItemName & "賞与支払月x1回目", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'賞与支払月x2回目 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(50)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(50), strItemName & "賞与支払月x2回目", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'賞与支払月x3回目 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(51)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(51), strItemName & "賞与支払月x3回目", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'賞与支払月x4回目 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(52)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(52), strItemName & "賞与支払月x4回目", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'給与支払日 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(53)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(53), strItemName & "給与支払日", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'給与計算の締切日 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(54)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(54), strItemName & "給与計算の締切日", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'最近支払った賃金月額x賃金総額 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(55)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(55), strItemName & "最近支払った賃金月額x賃金総額", objNodList)
				' The amounts in cells 55 to 58 are passed as the text read from the input. No
				' numeric parsing or formatting happens here.
				intRtn = intRtn + intRetCheck
				
			End If
			'最近支払った賃金月額x男女平均額 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(56)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(56), strItemName & "最近支払った賃金月額x男女平均額", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'最近支払った賃金月額x男子平均額 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(57)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(57), strItemName & "最近支払った賃金月額x男子平均額", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'最近支払った賃金月額x女子平均額 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(58)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(58), strItemName & "最近支払った賃金月額x女子平均額", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'給与形態 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(59)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(59), strItemName & "給与形態", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'諸手当の種類 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(60)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(60), strItemName & "諸手当の種類", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'備考 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(61)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(61), strItemName & "備考", objNodList)
				' 備考 is free text and is written in the same way as every other field, with no
				' length or content check in this function.
				intRtn = intRtn + intRetCheck
				
			End If
			'提出年月日/P1_年 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(62)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(62), strItemName & "提出年月日/P1_年", objNodList)
				' Cells 62 to 64 split 提出年月日 into year, month and day, like the other dates.
				intRtn = intRtn + intRetCheck
				
			End If
			'提出年月日/P1_月 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(63)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(63), strItemName & "提出年月日/P1_月", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'提出年月日/P1_日 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(64)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(64), strItemName & "提出年月日/P1_日", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'社会保険労務士の提出代行者名 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(65)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(65), strItemName & "社会保険労務士の提出代行者名", objNodList)
				' Cell 65 is the last page-1 field. Cells 0 to 2 are never read in this function.
				intRtn = intRtn + intRetCheck
				
			End If
			' The prefix switches to the page-2 node path for cells 66 to 78. Example: cell 66
			' becomes "P2_G00001-A-360007-001_2/P2_通知書希望形式", still relative to the page-1 node
			' that XMLLoad returned.
			strItemName = "P2_G00001-A-360007-001_2/P2_"
			'通知書希望形式 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(66)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(66), strItemName & "通知書希望形式", objNodList)
				' Page-2 writes add into the same intRtn total as page 1, so a failure on either
				' page is handled by the single check after the last field.
				intRtn = intRtn + intRetCheck
				
			End If
			'添付書類/P2_被保険者資格取得届 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(67)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(67), strItemName & "添付書類/P2_被保険者資格取得届", objNodList)
				' Each 添付書類 item from cell 67 onward is written to its own child element under
				' 添付書類.
				intRtn = intRtn + intRetCheck
				
			End If
			'添付書類/P2_海員名簿の写 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(68)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(68), strItemName & "添付書類/P2_海員名簿の写", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'添付書類/P2_被扶養者異動届 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(69)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(69), strItemName & "添付書類/P2_被扶養者異動届", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'添付書類/P2_法人登記簿謄本 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(70)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(70), strItemName & "添付書類/P2_法人登記簿謄本", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'添付書類/P2_仮住所選定申請書 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(71)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(71), strItemName & "添付書類/P2_仮住所選定申請書", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'添付書類/P2_船舶謄本又は国籍証書の写 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(72)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(72), strItemName & "添付書類/P2_船舶謄本又は国籍証書の写", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'添付書類/P2_傭船契約書x漁業許可証の写 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(73)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(73), strItemName & "添付書類/P2_傭船契約書x漁業許可証の写", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'添付書類/P2_定款x営業報告x財産目録等 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(74)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(74), strItemName & "添付書類/P2_定款x営業報告x財産目録等", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'添付書類/P2_保険料納入誓約書 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(75)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(75), strItemName & "添付書類/P2_保険料納入誓約書", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'添付書類/P2_事業所の所在地略図 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(76)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(76), strItemName & "添付書類/P2_事業所の所在地略図", objNodList)
				intRtn = intRtn + intRetCheck
				
			End If
			'添付書類/P2_その他 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(77)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(77), strItemName & "添付書類/P2_その他", objNodList)
				' Cell 77 fills the その他 attachment element, and cell 78 below holds its separate
				' その他名称 text.
				intRtn = intRtn + intRetCheck
				
			End If
			'添付書類/P2_その他名称 がNULL以外なら
			If Trim(strFileLineData.strFileCellData(78)) <> ("") Then
				
				'XMLファイルの指定タグのデータを書き込む
				intRetCheck = XMLItemWrite(strFileLineData.strFileCellData(78), strItemName & "添付書類/P2_その他名称", objNodList)
				' Cell 78 is the last cell read. No index above 78 is used in this function.
				intRtn = intRtn + intRetCheck
				
			End If
			
			' Any nonzero total prevents the save. The working copy on disk then still holds the
			' unedited template content from FileCopy.
			If intRtn <> 0 Then
				
				' intCount stays -1 on this path.
				Call ErrLogMake(-40, intSinseiNum, "")
				
				' Both DOM references are dropped on every branch after a successful load, here
				' and on the save, placement and success paths below.
				objNodList = Nothing
				objDomTop = Nothing
				
			Else
				
				'メモリー上のDOMドキュメントオブジェクトをパス指定のファイルに保存する
				intResult = XMLSave(strBaseFileName, objDomTop)
				
				' A failed save also skips placement, and the unit record is left unchanged.
				If intResult <> 0 Then
					
					' The code -46 is distinct from the field-write code -40 and the placement
					' code -41, so the log shows which step stopped the chain.
					Call ErrLogMake(-46, intSinseiNum, "")
					
					objNodList = Nothing
					objDomTop = Nothing
					
				Else
					
					' The bare name is taken from the full working path and serves both as the
					' placement target name and as the value reported back to the caller.
					strFileName = GetFileName(strBaseFileName)
					
					' The set number is passed as intSinSetNum + 1, the same numbering used in the
					' completion log message below.
					intResult = AppointSetFolder(strBaseFileName, intSinSetNum + 1, strFileName)
					' Only a zero result counts as placed.
					If intResult <> 0 Then
						
						' The file has already been saved at this point, but a placement failure
						' still reports the call as failed and leaves the unit record unchanged.
						Call ErrLogMake(-41, intSinseiNum, "")
						
						objNodList = Nothing
						objDomTop = Nothing
						
					Else
						
						' The caller's unit record is updated only here, after load, writing, save
						' and placement have all passed. On every failure path strSinseiFileName
						' keeps its previous value.
						strSinseiUnit.strSinseiFileName = strFileName
						
						' Progress message using the same set number as the placement call.
						' Example: intSinSetNum 0 gives "1 セット目 ...".
						Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
						
						' References are released before success is signalled.
						objNodList = Nothing
						objDomTop = Nothing
						
						' This is the only place where the return value becomes success.
						intCount = 0
						
					End If
				End If
			End If
		End If
		
		' Returns 0 on full success and -1 for any failure after the template copy.
		SetXML5893 = intCount
	End Function
End Module
