' Fills one electronic application form from a row of input cells and files it into a numbered set
' folder. A template XML file is copied to a working "_01" file, and XMLLoad opens that copy. It
' returns the document and the node at "DataRoot/A-250240-001_1". Each non-blank cell is then
' written into a named element below that node with XMLItemWrite, and the return codes are added
' up. Only when that total is zero is the document saved, moved by AppointSetFolder and its file
' name handed back to the caller. Each failure step logs its own code through ErrLogMake and
' returns -1.
Option Strict Off
Option Explicit On

Imports MSXML2
''' <summary>
''' SetXML20338_1 returns 0 on success and -1 on any failure. strFileLineData supplies the cell
''' values, read from index 3 to 70. intSinSetNum is the zero-based set index, so the folder and log
''' use intSinSetNum + 1. strSinseiUnit is passed ByRef and receives the created file name, but only
''' on success.
''' </summary>
Module basSetXML20338_1
	
	'UPGRADE_NOTE: strFileLineData は strFileLineData.strFileCellData に格上げされました。
    Public Function SetXML20338_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		'XMLファイル操作用変数
		Dim XMLDoc As MSXML2.DOMDocument60
		' Receives the base node from XMLLoad. Every path given to XMLItemWrite below is resolved
		' relative to this node, so it must be set before any item is written.
		Dim XMLIDNode As MSXML2.IXMLDOMNode
		' Holds the template path, which is only read and copied. The template file itself is
		' never loaded or changed here.
		Dim sFilePath As String
		'データ作成に必要な変数
		Dim strSinseiFullname As String
		' Bare file name of the working copy. It is taken before the move and passed both to
		' AppointSetFolder and back to the caller.
		Dim strSinseiName As String
		' Reused for the status code of every helper call. Each result is checked, or added to the
		' count, before the next call overwrites it.
		Dim intRet As Short
		' Not initialised explicitly, so it starts at 0 as every VB Short does. It is the running
		' sum of XMLItemWrite return codes and must still be 0 after the last write for the form
		' to be saved.
		Dim intSetDataCount As Short
        'XMLファイル定型処理 START ==================================================================
        XMLDoc = New MSXML2.DOMDocument60
		' Cleared so that a failed XMLLoad leaves no node that a later release could mistake for a
		' loaded one.
		XMLIDNode = Nothing
		' The return value is preset to failure. Every exit before the final assignment of 0,
		' including Exit Function and GoTo SetEnd_Err, therefore reports -1 without setting it
		' again.
		SetXML20338_1 = -1
		
		' The template stays untouched because all edits go to the "_01" copy made next. This
		' source path and the destination written twice below must be changed together.
		sFilePath = My.Application.Info.DirectoryPath & "\XML\495000020338029858.xml"
		'213およびファイル説明用のファイルを複製
		FileCopy(sFilePath, My.Application.Info.DirectoryPath & "\XML\495000020338029858_01.xml")
		
		' Must be exactly the destination of the FileCopy above. Otherwise XMLLoad would open a
		' different file from the fresh copy.
		strSinseiFullname = My.Application.Info.DirectoryPath & "\XML\495000020338029858_01.xml"
		' XMLLoad fills XMLDoc and XMLIDNode by reference and returns 0 on success. The second
		' argument is the path of the form's root element inside the document.
		intRet = XMLLoad(strSinseiFullname, "DataRoot/A-250240-001_1", XMLDoc, XMLIDNode)
		' Any nonzero load result stops the run before a single item is written.
		If intRet <> 0 Then
			' Code -42 marks a load failure. The function then returns the preset -1.
			ErrLogMake(-42, intSinseiNum, "")
			Exit Function
        End If
        '申請・届書の作成処理 START ==================================================================
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' Every block has the same shape. A cell holding only spaces is skipped, so its
            ' element keeps whatever the copied file has. The path after the base node is split on
            ' "/" into parent and child elements. Cells 3, 4 and 5 are the three parts of one
            ' split number.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", XMLIDNode)
            ' A nonzero code from any single write makes the total nonzero unless another code
            ' cancels it out. For example, write results 0, 0 and 2 give a total of 2, which fails
            ' the check after the last cell.
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            ' Cells 6 to 9 carry one date split into era, year, month and day. Each part is
            ' written to its own child element of the same parent.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(6), "資格取得年月日/年号", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/月", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/日", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            ' Cells 10 to 12 fill the three parts of the second split number, in the same order as
            ' cells 3 to 5.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号4桁", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(11), "事業所番号/事業所番号6桁", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(12), "事業所番号/事業所番号CD", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            ' Cell 13 is never read. The wage block uses cells 14 to 28 as three groups of five:
            ' era, year, month, amount and reduced days. For example, group 2 uses cells 19 to 23,
            ' and each group's cells map to the elements with the matching suffix.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(14), "賃金支払状況/賃金支払状況_支給対象年月1/年号", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(15), "賃金支払状況/賃金支払状況_支給対象年月1/年", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(16), "賃金支払状況/賃金支払状況_支給対象年月1/月", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(17), "賃金支払状況/支給対象月に支払われた賃金額1", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(18), "賃金支払状況/賃金の減額のあった日数1", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(19), "賃金支払状況/賃金支払状況_支給対象年月2/年号", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(20), "賃金支払状況/賃金支払状況_支給対象年月2/年", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(21), "賃金支払状況/賃金支払状況_支給対象年月2/月", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(22), "賃金支払状況/支給対象月に支払われた賃金額2", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(23), "賃金支払状況/賃金の減額のあった日数2", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(24), "賃金支払状況/賃金支払状況_支給対象年月3/年号", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(25), "賃金支払状況/賃金支払状況_支給対象年月3/年", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(26), "賃金支払状況/賃金支払状況_支給対象年月3/月", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(27), "賃金支払状況/支給対象月に支払われた賃金額3", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(28), "賃金支払状況/賃金の減額のあった日数3", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            ' Cells 29 to 31 go to three sibling elements that sit directly under the base node,
            ' with no parent path.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(29), "その他賃金に関する特記事項1", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(30), "その他賃金に関する特記事項2", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(31), "その他賃金に関する特記事項3", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            ' Cells 32 to 35 are a second date in the era, year, month and day layout.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(32), "証明年月日/年号", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(33), "証明年月日/年", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(34), "証明年月日/月", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(35), "証明年月日/日", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            ' Cells 36 to 40 fill the location and name elements. The phone number among them is
            ' split into three parts, in cells 37 to 39.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(36), "事業所名_所在地", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(37), "事業所名_電話番号/市外局番", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(38), "事業所名_電話番号/市内局番", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(39), "事業所名_電話番号/加入者番号", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(40), "事業主氏名", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            ' Cells 41 to 44 are a third four-part date. Cells 45 to 47 that follow are single
            ' elements directly under the base node.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(41), "申請年月日/年号", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(42), "申請年月日/年", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(43), "申請年月日/月", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(44), "申請年月日/日", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(45)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(45), "あて先", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(46), "申請者氏名_フリガナ", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(47), "申請者氏名", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            ' Cells 48 to 53 all fill children of one parent element, holding the name, reading,
            ' branch type, codes and account number.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(48), "払渡希望金融機関/金融機関フリガナ", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(49)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(49), "払渡希望金融機関/金融機関名", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(50), "払渡希望金融機関/本店支店区分", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(51), "払渡希望金融機関/金融機関コード", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(52), "払渡希望金融機関/店舗コード", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(53)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(53), "払渡希望金融機関/預金通帳の口座番号", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            ' Cells 54 to 65 all go under the same remarks parent. They are written in index
            ' order, but each goes to its own element, so the order does not change the result.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(54), "備考/賃金締切日", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(55), "備考/賃金支払日_当翌月", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(56), "備考/賃金支払日", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(57)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(57), "備考/賃金形態_月日時間給", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(58)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(58), "備考/賃金形態_その他", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(59), "備考/所定労働日数_5欄", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(60), "備考/所定労働日数_9欄", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(61), "備考/所定労働日数_13欄", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(62), "備考/通勤手当の有無", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(63), "備考/通勤手当の期間", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(64), "備考/通勤手当の期間_その他", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(65), "備考/備考_申請者", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(66)) <> "" Then
            ' Cells 66 to 70 fill the last section. The phone number here is nested one level
            ' deeper, as section, then phone, then part.
            intRet = XMLItemWrite(strFileLineData.strFileCellData(66), "社会保険労務士記載欄/作成年月日_提出代行者", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(67), "社会保険労務士記載欄/氏名", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(68)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(68), "社会保険労務士記載欄/電話番号/市外局番", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(69)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(69), "社会保険労務士記載欄/電話番号/市内局番", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If
        If Trim(strFileLineData.strFileCellData(70)) <> "" Then
            intRet = XMLItemWrite(strFileLineData.strFileCellData(70), "社会保険労務士記載欄/電話番号/加入者番号", XMLIDNode)
            intSetDataCount = intSetDataCount + intRet
        End If

        ' Checked only after all cells have been attempted, so one failed write does not stop
        ' later writes in memory. Because of this check, though, none of them is saved.
        If intSetDataCount <> 0 Then
			' Code -40 marks an item write failure. Jumping to the error label skips XMLSave, so
			' the changes made in memory are not written by this function.
			ErrLogMake(-40, intSinseiNum, "")
			GoTo SetEnd_Err
		End If
		
		'項目書き込みに成功したならば、ファイルを保存
		intRet = XMLSave(strSinseiFullname, XMLDoc)
		' The save step reports success as 0. Any other value ends the run before the file is
		' moved.
		If intRet <> 0 Then
			' Code -46 marks a save failure. The working copy is left where it is, because
			' AppointSetFolder is not reached.
			ErrLogMake(-46, intSinseiNum, "")
			GoTo SetEnd_Err
		End If
		
		'データ書き込みに成功したならば、ファイルを移動
		'完了後、次の申請書格納フォルダを示す変数に格納先パスを渡す
		strSinseiName = GetFileName(strSinseiFullname)
		
		' Moves the saved working file into the folder for the 1-based set number. For example,
		' intSinSetNum = 0 targets set 1, which matches the count printed in the log below.
		intRet = AppointSetFolder(strSinseiFullname, intSinSetNum + 1, strSinseiName)
		If intRet <> 0 Then
			' Code -41 marks a failure to place the file in the set folder.
			ErrLogMake(-41, intSinseiNum, "")
			GoTo SetEnd_Err
		End If
		
		' Reached only after save and move both succeed. The caller therefore never receives a
		' name for a form that was not filed.
		strSinseiUnit.strSinseiFileName = strSinseiName
		' The log shows the same 1-based set number that was passed to AppointSetFolder.
		GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		'XMLファイル定型処理 END ====================================================================
		XMLIDNode = Nothing
		' Both COM references are dropped on the success path. The error label does the same for
		' failures after loading.
		XMLDoc = Nothing
		
		' This is the only place the result becomes 0, after every step above has reported
		' success.
		SetXML20338_1 = 0
		
		Exit Function
' Target of each GoTo after a successful load. The result keeps the preset -1, and the document
' and node references are released.
SetEnd_Err: 
		XMLIDNode = Nothing
		XMLDoc = Nothing
	End Function
End Module
