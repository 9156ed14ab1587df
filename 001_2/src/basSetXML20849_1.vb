' Fills a working copy of a fixed XML template with the cells of one input record and then files
' the result. The template is copied to a "_01" file beside it, and the copy is loaded with
' basXMLAccess.XMLLoad from its "DataRoot" node. Cells 3 through 22 are then written into elements
' under one base path with SetXMLItemWrite. The copy is saved and handed to AppointSetFolder
' together with the set number. Each failing stage logs its own code through ErrLogMake and
' returns -1, while only the complete path returns 0 and records the file name in strSinseiUnit.
Option Strict Off
Option Explicit On

Imports MSXML2

Module basSetXML20849_1
	''' <summary>
	''' Used both as the template's base file name and as the stem of the working copy, so the
	''' working path is the same on every call.
	''' </summary>
	Const FileID As String = "495000020849030672"
	
	''' <summary>
    ''' XMLファイルの雛形に取得したデータをセットする関数
    ''' </summary>
    ''' <param name="strFileLineData">ファイルの一行分のデータ</param>
    ''' <param name="intSinSetNum">一つのファイルから出来た申請書で何セット目か</param>
    ''' <param name="strSinseiUnit">申請単位の配列</param>
    ''' <returns>True:正常　False:エラー</returns>
	Public Function SetXML20849_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		Dim RtnCode As Short
		Dim typDOMNode As IXMLDOMNode
		Dim docXML As New DOMDocument60
		
		Dim FNameXML, PastFName As String
		Dim strSinName As String
		Dim strBasePoint As String
		
		' Starts at 0 as a Short default and accumulates the return values of every
		' SetXMLItemWrite call below.
		Dim intCount1 As Short
		
		' Preset to the failure value so that every early exit and every failed stage returns -1
		' without setting it again.
		SetXML20849_1 = -1
		
		typDOMNode = Nothing
		
		PastFName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		
		' The template itself stays unmodified, and all later loads, edits and saves act on this
		' copy.
		FileCopy(PastFName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		FNameXML = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		'雛形となるXMLを開く
		'XMLファイルをロード
		RtnCode = basXMLAccess.XMLLoad(FNameXML, "DataRoot", docXML, typDOMNode)
		' A load failure logs -42 and falls through to the end, so the function returns -1.
		If RtnCode <> 0 Then
			
			ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			
		Else
			
			'内容の変更
			strBasePoint = "A-250999-002_1/"
			
			'事業所番号４桁
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strBasePoint & "事業所番号/事業所番号4桁", typDOMNode)
			
			'事業所番号６桁
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strBasePoint & "事業所番号/事業所番号6桁", typDOMNode)
			
			'事業所番号CD
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strBasePoint & "事業所番号/事業所番号CD", typDOMNode)
			
			'被保険者番号4桁
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strBasePoint & "被保険者番号/被保険者番号4桁", typDOMNode)
			
			'被保険者番号6桁
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strBasePoint & "被保険者番号/被保険者番号6桁", typDOMNode)
			
			'被保険者番号CD
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strBasePoint & "被保険者番号/被保険者番号CD", typDOMNode)
			
			'離職者氏名
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strBasePoint & "離職者氏名", typDOMNode)
			
			'資格取得年月日/年号
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strBasePoint & "資格取得年月日/年号", typDOMNode)
			
			'資格取得年月日/年
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strBasePoint & "資格取得年月日/年", typDOMNode)
			
			'資格取得年月日/月
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strBasePoint & "資格取得年月日/月", typDOMNode)
			
			'資格取得年月日/日
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strBasePoint & "資格取得年月日/日", typDOMNode)
			
			'離職年月日/年号
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strBasePoint & "離職年月日/年号", typDOMNode)
			
			'離職年月日/年
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strBasePoint & "離職年月日/年", typDOMNode)
			
			'離職年月日/月
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strBasePoint & "離職年月日/月", typDOMNode)
			
			'離職年月日/日
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strBasePoint & "離職年月日/日", typDOMNode)
			
			'所定労働時間/時間
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strBasePoint & "所定労働時間/時間", typDOMNode)
			
			'所定労働時間/分
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strBasePoint & "所定労働時間/分", typDOMNode)
			
			'資格喪失届出チェック
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strBasePoint & "資格喪失届出チェック", typDOMNode)
			
			'公文書XML返戻希望の有無
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strBasePoint & "公文書XML返戻希望の有無", typDOMNode)
			
			'申請者用自由入力欄
			intCount1 = intCount1 + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strBasePoint & "申請者用自由入力欄", typDOMNode)
			
			' Only a total of exactly zero lets the document be saved. For example, if a single
			' item call returns a nonzero value, the sum is nonzero, -40 is logged and nothing is
			' written to disk.
			If intCount1 <> 0 Then
				'エラー発生
				ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
				'UPGRADE_NOTE: オブジェクト typDOMNode をクリーンアップしています。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
				typDOMNode = Nothing
				'UPGRADE_NOTE: オブジェクト docXML をクリーンアップしています。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
				docXML = Nothing
			Else
				
				'内容の編集が終わったので保存する
				'XMLへ保存
				RtnCode = basXMLAccess.XMLSave(FNameXML, docXML)
				
				' A save failure logs -46 and leaves before any folder is chosen.
				If RtnCode <> 0 Then
					ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
					'UPGRADE_NOTE: オブジェクト typDOMNode をクリーンアップしています。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
					typDOMNode = Nothing
					'UPGRADE_NOTE: オブジェクト docXML をクリーンアップしています。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
					docXML = Nothing
					Exit Function
				Else
					
					'保存すべきフォルダを求める
					strSinName = GetFileName(FNameXML)
					
					' intSinSetNum is passed one higher, so set 0 is filed as set 1. The
					' parentheses pass strSinName as a temporary copy, so the callee cannot change
					' the local value even if its parameter is ByRef.
					RtnCode = AppointSetFolder(FNameXML, intSinSetNum + 1, (strSinName))
					
					' A folder failure logs -41, and strSinseiUnit is left without a file name.
					If RtnCode <> 0 Then
						ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
						'UPGRADE_NOTE: オブジェクト typDOMNode をクリーンアップしています。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
						typDOMNode = Nothing
						'UPGRADE_NOTE: オブジェクト docXML をクリーンアップしています。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
						docXML = Nothing
						Exit Function
					Else
						
						' The name is recorded only after every earlier stage has succeeded, and
						' it is required later when the reverse-model file is built.
						strSinseiUnit.strSinseiFileName = strSinName '逆モデルファイル作成時に必要
						
						' The log message uses the same one-based set number that was passed to
						' AppointSetFolder.
						Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
						'UPGRADE_NOTE: オブジェクト typDOMNode をクリーンアップしています。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
						typDOMNode = Nothing
						'UPGRADE_NOTE: オブジェクト docXML をクリーンアップしています。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm をクリックしてください。
						docXML = Nothing
						'正常終了!
						SetXML20849_1 = 0
					End If
				End If
			End If
		End If
		
	End Function
End Module
