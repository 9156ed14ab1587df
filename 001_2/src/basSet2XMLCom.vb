' Fills a working copy of a form's XML template from one CSV record, driven by the four tables
' that each form module passes in. Set2XML writes under the base node in four passes: CSV cells,
' CSV cells for repeated parts, fixed values, then fixed values for repeated parts. Every write's
' return code is added to one running total, and only a zero total lets the file be saved and
' handed on for the current set. Each failure logs its own error code and returns -1; success
' stores the file name in the caller's unit and returns 0.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Module basSet2XMLCom
	'共通部
	'   ※ファイル内のbasSet2XML##..dummyを登録する申請書のコードに変更した上、
	'     Module名、ファイル名をbasSet2XML様式コード.vbに変更して使用して下さい。
	'   但し、繰り返し項目の作成が必要な申請書はそれ用のXML作成プログラムが必要になります。
	'   又、その場合は繰り返し中の“該当する項目”の入力をこのデータを作成して補ってやれば、
	'   流用が可能になります。
	
	'(XMLデータ格納用型宣言)
	'   基本設定項目用
	Structure T_XmlData
		''' <summary>
		''' The first pass checks this flag in order. 99 stops the pass and negative rows are
		''' skipped. 0 writes the cell if it is non-blank, 91 and 92 form a decoded pair, and any
		''' other non-negative value does nothing.
		''' </summary>
		Dim intXmlNameFlg As Integer       'XMLタグの"名前"の判定値（0<=で正常処理継続とする）
		Dim intXmlValueIdx As Integer      'XMLファイル内の設定データのある行のCSVファイル中の列数
		Dim strXmlName As String           'XMLタグの"名前"
		
		Public Sub New(ByVal XmlNameFlg As Integer, ByVal XmlValueIdx As Integer, ByVal XmlName As String)
			intXmlNameFlg = XmlNameFlg
			intXmlValueIdx = XmlValueIdx
			strXmlName = XmlName
		End Sub
	End Structure
	
	'   繰り返し項目（合算）用
	Structure T_XmlData2
		''' <summary>
		''' In the second pass only 99, which stops, and positive values act. A positive flag is
		''' passed on unchanged to XMLItemWrite2 as intAppFlg; zero and negative rows are skipped.
		''' </summary>
		Dim intXmlNameFlg As Integer          'XMLタグの"名前"の判定値（"繰り返し前")下記条件に該当する場合の<0=開始タグ(intXmlNameBeginIdx),>0=終了タグ
		'                                                                  (##XmlNameBeginIdx),99=最終（CSV中）
		Dim intXmlValueIdx As Integer         'XMLファイル内の設定データのある行のCSVファイル中の列数
		Dim strXmlName1 As String              'XMLタグの"名前"の繰り返し前
		Dim strXmlName2 As String              'XMLタグの"名前"の繰り返し後
		
		Public Sub New(ByVal XmlNameFlg As Integer, ByVal XmlValueIdx As Integer, ByVal XmlName1 As String, ByVal XmlName2 As String)
			intXmlNameFlg = XmlNameFlg
			intXmlValueIdx = XmlValueIdx
			strXmlName1 = XmlName1
			strXmlName2 = XmlName2
		End Sub
	End Structure
	
	'   直接設定する基本項目用
	Structure T_XmlData3
		Dim intXmlNameFlg As Integer       'XMLタグの"名前"の判定値（0<=で正常処理継続とする）
		Dim strXmlValue As String          '登録すべき値（XMLタグの各項目に対応する直接設定値)
		Dim strXmlName As String           'XMLタグの"名前"
		
		Public Sub New(ByVal XmlNameFlg As Integer, ByVal XmlValue As String, ByVal XmlName As String)
			intXmlNameFlg = XmlNameFlg
			strXmlValue = XmlValue
			strXmlName = XmlName
		End Sub
	End Structure
	
	'   直接設定する繰り返し項目（合算）用
	Structure T_XmlData4
		''' <summary>
		''' Only positive flags are written, through XMLItemWrite2, and 99 stops the pass. Unlike
		''' the CSV-driven pass, the value is written even when it is empty.
		''' </summary>
		Dim intXmlNameFlg As Integer          'XMLタグの"名前"の判定値（下記条件に該当する場合の<0=開始タグ(##XmlNameBeginFlg),>0=終了タグ(##XmlNameBeginFlg),99=最終（CSV中）
		Dim strXmlValue As String             '登録すべき値（XMLタグの各項目に対応する直接設定値)
		Dim strXmlName1 As String              'XMLタグの"名前"の繰り返し前
		Dim strXmlName2 As String              'XMLタグの"名前"の繰り返し後
		
		Public Sub New(ByVal XmlNameFlg As Integer, ByVal XmlValue As String, ByVal XmlName1 As String, ByVal XmlName2 As String)
			intXmlNameFlg = XmlNameFlg
			strXmlValue = XmlValue
			strXmlName1 = XmlName1
			strXmlName2 = XmlName2
		End Sub
	End Structure
	
	
	'    共通部
	'    申請書XML作成
	'   ※繰り返し項目が必要な方式については、CSVの１行の範囲内についてのみ繰り返し部分を対象とする
	'    入力T_FileData: CSVファイルレコード
	'    　　intSinSetNum: 申請書セット数
	'    出力ikkatuSinFileUnit: ファイル名等
	'   XMLタグ最上位階層から見た 名前(漢字)一覧
	'   戻り値: 0=正常 それ以外はエラー
	Public Function Set2XML(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit, ByVal XmlFileID As String, ByVal XmlBaseID As String, ByRef XmlData() As T_XmlData, ByRef XmlData2() As T_XmlData2, ByRef XmlData3() As T_XmlData3, ByRef XmlData4() As T_XmlData4) As Short
		Dim intCnt As Integer
		Dim intTmpIdx As Integer
		Dim SetRetCode As Short
		Dim BaseNode As MSXML2.IXMLDOMNode
		' Sum of every write's return code. It starts at 0 as a never-assigned Short, so the first
		' log line shows 0. Any non-zero total after the four passes stops the save.
		Dim intRitu As Short
		Dim strTmpSinFileName As String
		Dim strTmpHo As String
		Dim strTmpHo1 As String
		Dim strTmpHo2 As String
		Dim strFileName As String
		Dim XmlDoc As MSXML2.DOMDocument60
		
		Dim intAppFlg As Integer
		
		Dim Name1 As String
		Dim Name2 As String
		
		XmlDoc = New MSXML2.DOMDocument60Class
		
		BaseNode = Nothing
		
		' Preset to the failure result so that each early Exit Function returns -1; only the final
		' statement sets 0.
		Set2XML = -1
		strFileName = My.Application.Info.DirectoryPath & "\XML\" & XmlFileID & ".xml"
		' The template itself is never loaded. All edits go to the _01 copy, and that copy's path
		' is what gets saved and passed to AppointSetFolder.
		FileCopy(strFileName, My.Application.Info.DirectoryPath & "\XML\" & XmlFileID & "_01.xml")
		strTmpSinFileName = My.Application.Info.DirectoryPath & "\XML\" & XmlFileID & "_01.xml"
		
		SetRetCode = basXMLAccess.XMLLoad(strTmpSinFileName, XmlBaseID, XmlDoc, BaseNode)
		If SetRetCode <> 0 Then
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			Exit Function
		End If
		
		strTmpHo1 = ""
		strTmpHo2 = ""
		
		Call basIkkatu.GSLogOut("★1 [" & CStr(intRitu) & "]")
		
		'   繰り返し項目以外が設定される
		For intCnt = 0 To XmlData.Length - 1
			If XmlData(intCnt).intXmlNameFlg = 99 Then Exit For
			If XmlData(intCnt).intXmlNameFlg >= 0 Then  '条件を満たすものは要素を作成してValueを設定する
				intTmpIdx = XmlData(intCnt).intXmlValueIdx
				Name1 = XmlData(intCnt).strXmlName
				If XmlData(intCnt).intXmlNameFlg = 0 Then
					' Example: the row (0, 10, 被保険者漢字氏名) writes cell 10 under that element name. A
					' cell holding only spaces is skipped, but a non-blank cell is written
					' untrimmed.
					If Trim(strFileLineData.strFileCellData(intTmpIdx)) <> "" Then
						SetRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(intTmpIdx), Name1, BaseNode)
						intRitu = intRitu + SetRetCode
					End If
				ElseIf XmlData(intCnt).intXmlNameFlg = 91 Then
					If Trim(strFileLineData.strFileCellData(intTmpIdx)) <> "" Then
						' Holds the decoded first half until the next row flagged 92. A 92 row
						' placed before its 91 row would be written without the first half.
						strTmpHo1 = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(intTmpIdx))
					End If
				ElseIf XmlData(intCnt).intXmlNameFlg = 92 Then
					' The pair is written if either cell is non-blank, and a blank second cell is
					' still passed through MyNoDec. Both halves are cleared afterwards so the next
					' pair starts empty.
					If Trim(strFileLineData.strFileCellData(intTmpIdx)) <> "" Or strTmpHo1 <> "" Then
						strTmpHo2 = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(intTmpIdx))
						strTmpHo = "" & strTmpHo1 & strTmpHo2
						SetRetCode = basXMLAccess.XMLItemWrite(strTmpHo, Name1, BaseNode)
						intRitu = intRitu + SetRetCode
						strTmpHo1 = ""
						strTmpHo2 = ""
					End If
				Else
				End If
			Else
			End If
		Next 
		
		Call basIkkatu.GSLogOut("★2 [" & CStr(intRitu) & "]")
		
		'   繰り返し項目（合算）
		For intCnt = 0 To XmlData2.Length - 1
			If XmlData2(intCnt).intXmlNameFlg = 99 Then Exit For
			If XmlData2(intCnt).intXmlNameFlg > 0 Then   '開始タグ
				intTmpIdx = XmlData2(intCnt).intXmlValueIdx
				intAppFlg = XmlData2(intCnt).intXmlNameFlg
				Name1 = XmlData2(intCnt).strXmlName1
				Name2 = XmlData2(intCnt).strXmlName2
				
				' A blank column reaches neither XMLItemWrite2 nor the total, so it adds no
				' element.
				If Trim(strFileLineData.strFileCellData(intTmpIdx)) <> "" Then
					SetRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(intTmpIdx), Name1, intAppFlg, Name2, BaseNode)
					intRitu = intRitu + SetRetCode
				End If
			End If
		Next 
		
		Call basIkkatu.GSLogOut("★3 [" & CStr(intRitu) & "]")
		
		'    基本項目
		For intCnt = 0 To XmlData3.Length - 1
			If XmlData3(intCnt).intXmlNameFlg = 99 Then Exit For
			If XmlData3(intCnt).intXmlNameFlg = 0 Then
				strTmpHo1 = XmlData3(intCnt).strXmlValue
				Name1 = XmlData3(intCnt).strXmlName
				SetRetCode = basXMLAccess.XMLItemWrite(strTmpHo1, Name1, BaseNode)
				intRitu = intRitu + SetRetCode
			End If
		Next 
		
		Call basIkkatu.GSLogOut("★4 [" & CStr(intRitu) & "]")
		
		'   繰り返し項目（合算）
		For intCnt = 0 To XmlData4.Length - 1
			If XmlData4(intCnt).intXmlNameFlg = 99 Then Exit For
			If XmlData4(intCnt).intXmlNameFlg > 0 Then   '開始タグ
				strTmpHo1 = XmlData4(intCnt).strXmlValue
				intAppFlg = XmlData4(intCnt).intXmlNameFlg
				Name1 = XmlData4(intCnt).strXmlName1
				Name2 = XmlData4(intCnt).strXmlName2
				SetRetCode = basXMLAccess.XMLItemWrite2(strTmpHo1, Name1, intAppFlg, Name2, BaseNode)
				intRitu = intRitu + SetRetCode
			End If
		Next 
		
		Call basIkkatu.GSLogOut("★5 [" & CStr(intRitu) & "]")
		
		' A non-zero sum abandons the record before XMLSave. The working file on disk then holds
		' only the copied template content.
		If intRitu <> 0 Then
			Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
			BaseNode = Nothing
			XmlDoc = Nothing
			Exit Function
		End If
		
		' A save failure logs -46 and a placement failure logs -41. Each releases the document
		' references and returns -1.
		SetRetCode = basXMLAccess.XMLSave(strTmpSinFileName, XmlDoc)
		If SetRetCode <> 0 Then
			Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
			BaseNode = Nothing
			XmlDoc = Nothing
			Exit Function
		End If
		
		strTmpHo = basIkkatuRun.GetFileName(strTmpSinFileName)
		' The set number is shifted by one, so set 0 from the caller is passed as 1. The file name
		' taken from the working path is also stored in strSinseiFileName once this succeeds.
		SetRetCode = basIkkatuRun.AppointSetFolder(strTmpSinFileName, intSinSetNum + 1, strTmpHo)
		If SetRetCode <> 0 Then
			Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
			BaseNode = Nothing
			XmlDoc = Nothing
			Exit Function
		End If
		
		'****** 追加ここから ******
		'メインの申請者ファイル名を取得
		strSinseiUnit.strSinseiFileName = strTmpHo
		'****** 追加ここまで ******
		
		Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		BaseNode = Nothing
		XmlDoc = Nothing
		
		Set2XML = 0
	End Function
End Module
