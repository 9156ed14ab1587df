' Builds one application XML document from a single row of input cells and files it under a
' numbered set folder. A fixed template in the application's XML folder is copied to a working
' file, loaded through basXMLAccess.XMLLoad, and each non-blank cell is written to a fixed element
' path. Single elements use XMLItemWrite, and repeated elements use XMLItemWrite2. The return
' codes of all writes are summed, and only when the sum is zero is the document saved, passed to
' basIkkatuRun.AppointSetFolder, and its file name stored in the caller's unit record. Each
' failing step logs its own code through basErrLogMake.ErrLogMake and leaves the result at -1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Module basSetXML20334
	
	''' <summary>
	''' Returns 0 only when loading, every write, saving and folder routing all succeed; any earlier
	''' exit keeps the -1 set at the start. strFileLineData is only read here, and strSinseiUnit
	''' receives the saved file name on success. intSinSetNum is shifted by one wherever it is used,
	''' so a value of 0 becomes set 1 in both the folder call and the log line.
	''' </summary>
	Public Function SetXML20334(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' objDom holds the document that is later saved. objNode is filled by XMLLoad and is
		' passed to every write call together with an element path, so all the paths below are
		' given relative to whatever node XMLLoad returns there.
		Dim objDom As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
		Dim objNode As MSXML2.IXMLDOMNode = Nothing
        Dim intRetCode As Short
		
        Dim intErrCnt As Short
		
		Dim strSaveName As String
		
		Dim strTemFlName As String
		
		Dim strXMLPath As String
		
		' intErrCnt collects the return codes of every write, so all cells are attempted before a
		' single pass or fail decision. The result starts at -1, so each Exit Function below
		' reports failure without setting it again.
		intErrCnt = 0
        SetXML20334 = -1
		
		'テンプレートフォルダにあるテンプレートXMLを読み込み
		strXMLPath = My.Application.Info.DirectoryPath & "\XML\" & "495000020334029852.xml"
		
		'テンプレートXMLをコピーする
		FileCopy(strXMLPath, My.Application.Info.DirectoryPath & "\XML\" & "495000020334029852_01.xml")
		' The working copy always has the same fixed name. This same path is loaded, saved, passed
		' to GetFileName and handed to the folder routing, so all later steps act on the copy and
		' not on the template.
		strTemFlName = My.Application.Info.DirectoryPath & "\XML\" & "495000020334029852_01.xml"
		
		' Loads the working copy into objDom and receives objNode for the DataRoot/A-250074-001_1
		' path. On a nonzero code nothing is written, error -42 is logged, and the function ends
		' with -1.
		intRetCode = basXMLAccess.XMLLoad(strTemFlName, "DataRoot/A-250074-001_1", objDom, objNode)
		
		If intRetCode <> 0 Then
			
			' The log entry is keyed by the module-level basIkkatuRun.intSinseiNum, not by the
			' intSinSetNum parameter.
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			Exit Function
			
		End If
		
		'被保険者番号
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			' Every block below follows one rule. A cell that is empty or only spaces after Trim
			' is skipped, leaving whatever the template already has at that path. A non-blank cell
			' is written as it stands, not trimmed, and its return code is added to intErrCnt. A
			' failed write does not stop the ones after it.
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'資格取得年月日
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), "資格取得年月日/年号", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/月", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/日", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If

		'被保険者氏名
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), "氏名", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If

		
		'事業所番号
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			' Cell 11 is not read by any block, so cells 10 and 12 map to adjacent groups. When
			' adding or moving a field, keep the indices aligned with the input layout.
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), "事業所番号/事業所番号4桁", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(13), "事業所番号/事業所番号6桁", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), "事業所番号/事業所番号CD", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'管轄区分
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), "管轄区分", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If

		
		'★以下、分割退職分
		'賃金支払状況
		'支給対象年月(1年目)
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			' XMLItemWrite2 takes the repeated element name, an occurrence number and a path under
			' that element. Cells 16 to 30 form three groups of five, and group n starts at 16 + 5
			' × (n − 1). For example, the month of group 2 is cell 16 + 5 + 2 = 23, which is
			' written below with occurrence 2.
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(16), "賃金支払状況", 1, "賃金支払状況_支給対象年月/年号", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(17), "賃金支払状況", 1, "賃金支払状況_支給対象年月/年", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(18), "賃金支払状況", 1, "賃金支払状況_支給対象年月/月", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If

        
		'支給対象年月に支払われた賃金額
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(19), "賃金支払状況", 1, "支給対象年月に支払われた賃金額", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'賃金の減額のあった日数
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(20), "賃金支払状況", 1, "賃金の減額のあった日数", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'支給対象年月(2年目)
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			' This is the second occurrence. It uses the same five child paths as cells 16 to 20,
			' now passed with index 2.
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(21), "賃金支払状況", 2, "賃金支払状況_支給対象年月/年号", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(22), "賃金支払状況", 2, "賃金支払状況_支給対象年月/年", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(23), "賃金支払状況", 2, "賃金支払状況_支給対象年月/月", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If

        
		'支給対象年月に支払われた賃金額
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(24), "賃金支払状況", 2, "支給対象年月に支払われた賃金額", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'賃金の減額のあった日数
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(25), "賃金支払状況", 2, "賃金の減額のあった日数", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'支給対象年月(3年目)
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			' This is the third and last occurrence. A fourth group would need new cells, because
			' cell 31 onward is already used by the next section.
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(26), "賃金支払状況", 3, "賃金支払状況_支給対象年月/年号", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(27), "賃金支払状況", 3, "賃金支払状況_支給対象年月/年", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(28), "賃金支払状況", 3, "賃金支払状況_支給対象年月/月", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If

        
		'支給対象年月に支払われた賃金額
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(29), "賃金支払状況", 3, "支給対象年月に支払われた賃金額", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'賃金の減額のあった日数
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(30), "賃金支払状況", 3, "賃金の減額のあった日数", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		
		'その他賃金に関する特記事項
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			' The child path is an empty string here, so only the occurrence number 1, 2 or 3
			' separates cells 31, 32 and 33 within the same repeated element.
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(31), "その他賃金に関する特記事項", 1, "", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(32), "その他賃金に関する特記事項", 2, "", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(33), "その他賃金に関する特記事項", 3, "", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If

		'事業主証明欄
		'事業主証明年月日
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			' The code returns to single elements. XMLItemWrite receives a slash-separated path
			' that can be several levels deep, such as the date parts in cells 34 to 37 under
			' 事業主証明欄/事業主証明年月日.
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), "事業主証明欄/事業主証明年月日/年号", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), "事業主証明欄/事業主証明年月日/年", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), "事業主証明欄/事業主証明年月日/月", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(37)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(37), "事業主証明欄/事業主証明年月日/日", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If

        '事業所名_所在地
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), "事業主証明欄/事業所名_所在地", objNode)
            intErrCnt = intErrCnt + intRetCode
        End If

        '事業所_電話番号
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            ' The telephone number is split over cells 39 to 41, and each part goes to its own
            ' child element. A blank part is skipped independently of the others.
            intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), "事業主証明欄/事業所_電話番号/市外局番", objNode)
            intErrCnt = intErrCnt + intRetCode
        End If

        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(40), "事業主証明欄/事業所_電話番号/市内局番", objNode)
            intErrCnt = intErrCnt + intRetCode
        End If

        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(41), "事業主証明欄/事業所_電話番号/加入者番号", objNode)
            intErrCnt = intErrCnt + intRetCode
        End If

		'事業主氏名
		If Trim(strFileLineData.strFileCellData(42)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(42), "事業主証明欄/事業主氏名", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'申請欄
		'申請年月日
		If Trim(strFileLineData.strFileCellData(43)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(43), "申請欄/申請年月日/年号", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(44)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(44), "申請欄/申請年月日/年", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(45)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(45), "申請欄/申請年月日/月", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(46)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(46), "申請欄/申請年月日/日", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'あて先
		If Trim(strFileLineData.strFileCellData(47)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(47), "申請欄/あて先", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'申請者氏名
		If Trim(strFileLineData.strFileCellData(48)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(48), "申請欄/申請者氏名", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'社会保険労務士記載欄
		'提出代行者・事務代理者　作成年月日
		If Trim(strFileLineData.strFileCellData(49)) <> "" Then
			' The same blank-skip rule applies to the 社会保険労務士記載欄 group. Cells 49 to 53 each map to
			' one path, and cells 51 to 53 are the three telephone parts.
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(49), "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If

        '社会保険労務士　氏名
        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(50), "社会保険労務士記載欄/社会保険労務士_氏名", objNode)
            intErrCnt = intErrCnt + intRetCode
        End If

        '社会保険労務士　電話番号
        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(51), "社会保険労務士記載欄/電話番号/市外局番", objNode)
            intErrCnt = intErrCnt + intRetCode
        End If

        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(52), "社会保険労務士記載欄/電話番号/市内局番", objNode)
            intErrCnt = intErrCnt + intRetCode
        End If

        If Trim(strFileLineData.strFileCellData(53)) <> "" Then
            intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(53), "社会保険労務士記載欄/電話番号/加入者番号", objNode)
            intErrCnt = intErrCnt + intRetCode
        End If

		
		'備考欄
		'賃金締切日
		If Trim(strFileLineData.strFileCellData(54)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(54), "備考欄/賃金締切日", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'賃金支払日_当翌月
		If Trim(strFileLineData.strFileCellData(55)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(55), "備考欄/賃金支払日_当翌月", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'賃金支払日
		If Trim(strFileLineData.strFileCellData(56)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(56), "備考欄/賃金支払日", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'賃金形態
		If Trim(strFileLineData.strFileCellData(57)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(57), "備考欄/賃金形態", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'賃金形態_その他
		If Trim(strFileLineData.strFileCellData(58)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(58), "備考欄/賃金形態_その他", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'所定労働日数
		If Trim(strFileLineData.strFileCellData(59)) <> "" Then
			' Cells 59 to 61 fill three occurrences of 備考欄/所定労働日数 with an empty child path. They
			' follow the same numbering pattern as cells 31 to 33.
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(59), "備考欄/所定労働日数", 1, "", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(60)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(60), "備考欄/所定労働日数", 2, "", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		If Trim(strFileLineData.strFileCellData(61)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite2(strFileLineData.strFileCellData(61), "備考欄/所定労働日数", 3, "", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If

		
		'通勤手当の有無
		If Trim(strFileLineData.strFileCellData(62)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(62), "備考欄/通勤手当有無", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'通勤手当の期間
		If Trim(strFileLineData.strFileCellData(63)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(63), "備考欄/通勤手当の期間", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'通勤手当の期間その他
		If Trim(strFileLineData.strFileCellData(64)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(64), "備考欄/通勤手当の期間_その他", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		'備考
		If Trim(strFileLineData.strFileCellData(65)) <> "" Then
			intRetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(65), "備考欄/備考", objNode)
			intErrCnt = intErrCnt + intRetCode
		End If
		
		
		' Any nonzero total of write return codes stops the function before saving. Nothing has
		' been saved at that point, so XMLSave is never reached and the folder routing never runs.
		If intErrCnt <> 0 Then
			Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
			
            ' The document references are released here and on each later exit. The result does
            ' not need to be set, because it is still -1.
            objNode = Nothing
            objDom = Nothing
			
			Exit Function
		
		End If

        '↓↓.NET↓↓
		'XMLｻｰﾊﾞｰに保存
		intRetCode = basXMLAccess.XMLSave(strTemFlName, objDom)
		' XMLSave writes objDom to the working path. The file name is taken from strTemFlName and
		' the file is handed to AppointSetFolder only after this returns 0, so the routing step
		' only ever receives a saved document. A nonzero code logs -46.
		If intRetCode <> 0 Then
			Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
			objNode = Nothing
            objDom = Nothing
			Exit Function
		End If
		'↑↑.NET↑↑
		
		
		'ファイル名取得
		strSaveName = basIkkatuRun.GetFileName(strTemFlName)
		
		'セット別フォルダに振り分け
		intRetCode = basIkkatuRun.AppointSetFolder(strTemFlName, intSinSetNum + 1, strSaveName)
		
		' AppointSetFolder receives the working path, the set number shifted by one and the
		' extracted file name. For intSinSetNum = 2, the call is made with set 3. A nonzero result
		' logs -41, and the unit record is left untouched.
		If intRetCode <> 0 Then
			Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
			objNode = Nothing
            objDom = Nothing
			Exit Function
			
		End If
		
		' This function assigns strSinseiFileName only here, after both the save and the folder
		' routing returned zero.
		strSinseiUnit.strSinseiFileName = strSaveName
		
        ' The progress log counts sets from one, which matches the number passed to
        ' AppointSetFolder.
        Call basIkkatu.GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
        objNode = Nothing
        objDom = Nothing
		
		' This is the only place the result is set to 0, and it is reached only after every step
		' returned zero.
		SetXML20334 = 0
		
	End Function
End Module
