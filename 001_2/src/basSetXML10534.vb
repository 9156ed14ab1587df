Option Strict Off
Option Explicit On

Imports Scripting
Imports MSXML2
''' <summary>
''' Holds the single function SetXML10534, which turns one input row into one XML form by filling a
''' template copy and then passing the result on to the set-folder filing step. The work is done
''' through the helpers XMLLoad, XMLItemWrite, XMLSave, GetFileName and AppointSetFolder, with
''' ErrLogMake and GSLogOut for logging.
''' </summary>
Module basSetXML10534
	
	''' <summary>
	''' Fills one office change notification from one input row and files it in its set's folder. It
	''' reads cells 3 to 83 of strFileLineData.strFileCellData, so every row must have at least 84
	''' cells. It returns 0 on success and -1 on any failure; the specific cause goes to ErrLogMake.
	''' </summary>
	Public Function SetXML10534(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' Created empty here, passed to XMLLoad together with xmlParentNode, and later passed to
		' XMLSave. The field writes in between use only xmlParentNode and never receive xmlDom.
		Dim xmlDom As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        ' Set by XMLLoad for the name "DataRoot". Each XMLItemWrite call receives it together with
        ' a path built from strDirName, so those paths are stated in terms of this node.
        Dim xmlParentNode As IXMLDOMNode
        ' Holds the result of whichever helper ran last. After XMLLoad, XMLSave and
        ' AppointSetFolder it is tested at once; after each XMLItemWrite it is only added into
        ' ctr.
        Dim intRtn As Short
        ' Filled by GetFileName from Path1 after the save. The same value is given to
        ' AppointSetFolder and, on success, copied into strSinseiUnit.
        Dim strSinseiFileName As String
        ' Both paths are built from My.Application.Info.DirectoryPath, so they follow the folder
        ' the program runs from, not the process's current directory.
        Dim Path As String
        Dim Path1 As String
        ' Prefix for every field path. It is assigned twice, first to the "_1" section and then to
        ' the "_2" section, and each field write appends its own relative path to it.
        Dim strDirName As String


        'カウンタ定義
        Dim ctr As Short

        ' Cleared before the load so the node holds nothing until XMLLoad supplies one. A local
        ' reference variable already starts as Nothing, so this line does not change behaviour.
        xmlParentNode = Nothing

        '戻り値初期化
        SetXML10534 = -1

        ' This is the blank template. It is never written to; each call copies it and edits the
        ' copy.
        Path = My.Application.Info.DirectoryPath & "\XML" & "\495000010534009096" & ".xml"

        ' Each row starts from a fresh copy of the template, so fields skipped as blank keep the
        ' template's contents rather than a previous row's values.
        FileCopy(Path, My.Application.Info.DirectoryPath & "\XML" & "\495000010534009096" & "_01" & ".xml")

        ' Path1 names the same working file for every row. The file built here must therefore be
        ' saved and filed before the next row copies the template to this path again.
        Path1 = My.Application.Info.DirectoryPath & "\XML" & "\495000010534009096" & "_01" & ".xml"

        'XMLファイル読込
        intRtn = XMLLoad(Path1, "DataRoot", xmlDom, xmlParentNode)
        ' If the template copy cannot be loaded, no field is written and the function returns -1.
        If intRtn <> 0 Then
            ' Each failing step logs its own code: -42 here for the load, -40 for field writes,
            ' -46 for the save and -41 for filing. The log therefore shows which step stopped the
            ' row, and the empty third argument is the same at every call.
            Call ErrLogMake(-42, intSinseiNum, "")
            ' This jump leaves xmlDom and xmlParentNode as they are, while the later failure paths
            ' set both to Nothing first. Here the locals simply go out of scope when the function
            ' returns.
            GoTo SetXML10534_Over
        End If

        ' Each target element is addressed as this section prefix plus a relative path. For
        ' example, cell 3 goes to "G00002-A-250056-001_1/変更年月日/年号". The prefix covers cells 3 to
        ' 54.
        strDirName = "G00002" & "-" & "A" & "-" & "250056" & "-" & "001" & "_" & "1" & "/"

        '申請書作成
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' Trim is used only for the blank test; the value passed on is the untrimmed cell. For
            ' example, a cell holding " 5 " is written with its spaces, while a cell holding only
            ' spaces is skipped.
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(3), strDirName & "変更年月日/年号", xmlParentNode)
            ' ctr starts at 0 and adds every XMLItemWrite result. A failed field does not stop the
            ' remaining writes; the check after the last field rejects the whole form.
            ctr = ctr + intRtn
        End If
        ' Cells 3 to 6 fill the four parts of 変更年月日 (年号, 年, 月, 日) separately. A row with cell 4 =
        ' "30" and cells 3, 5 and 6 blank writes only the 年 element of that date.
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(4), strDirName & "変更年月日/年", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(5), strDirName & "変更年月日/月", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(6), strDirName & "変更年月日/日", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 7 to 9 are the three pieces of 事業所番号 (4桁, 6桁, CD). Each piece is written as given;
        ' nothing here checks its length or joins the pieces together.
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(7), strDirName & "事業所番号/事業所番号4桁", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(8), strDirName & "事業所番号/事業所番号6桁", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(9), strDirName & "事業所番号/事業所番号CD", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 10 to 13 repeat the era, year, month and day split for 設置年月日, in the same order as
        ' cells 3 to 6.
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(10), strDirName & "設置年月日/年号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(11), strDirName & "設置年月日/年", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(12), strDirName & "設置年月日/月", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(13), strDirName & "設置年月日/日", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cell 14 goes to an element directly under the section. Cells 15 to 18 go under 変更後, with
        ' the postal code split across cells 16 and 17.
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(14), strDirName & "事業所の名称カタカナ", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(15), strDirName & "変更後/事業所名称", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(16), strDirName & "変更後/郵便番号/配達局番号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(17), strDirName & "変更後/郵便番号/町域番号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(18), strDirName & "変更後/事業所所在地", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cell 19, 変更理由, is a single element directly under the section prefix.
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(19), strDirName & "変更理由", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 20 to 22 are the three parts of the office telephone number. As with every field
        ' here, each part is skipped on its own when blank.
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(20), strDirName & "事業所の電話番号/市外局番", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(21), strDirName & "事業所の電話番号/市内局番", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(22), strDirName & "事業所の電話番号/加入者番号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 23 to 27 split 労働保険番号 into five elements, 府県, 所掌, 管轄, 基幹番号 and 枝番号, in that column
        ' order.
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(23), strDirName & "労働保険番号/府県", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(24), strDirName & "労働保険番号/所掌", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(25), strDirName & "労働保険番号/管轄", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(26), strDirName & "労働保険番号/基幹番号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(27), strDirName & "労働保険番号/枝番号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 28 to 33 fill six elements under 変更事項/事業主. They alternate a フリガナ element with its
        ' plain counterpart for 住所, 名称 and 氏名.
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(28), strDirName & "変更事項/事業主/住所フリガナ", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(29), strDirName & "変更事項/事業主/住所", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(30), strDirName & "変更事項/事業主/名称フリガナ", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(31), strDirName & "変更事項/事業主/名称", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(32), strDirName & "変更事項/事業主/氏名フリガナ", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(33), strDirName & "変更事項/事業主/氏名", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 34 to 38 mix paths directly under the section with paths under 変更前. The cell's
        ' position in the row, not the element name, decides which cell feeds which element.
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(34), strDirName & "変更後の事業の概要", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(35), strDirName & "変更前の事業所の名称フリガナ", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(36), strDirName & "変更前/事業所名称", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(37), strDirName & "変更前/事業所所在地", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(38), strDirName & "変更前の事業所の所在地フリガナ", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 39 to 42 are another four-part date, 事業の開始年月日. Single elements for cells 43 to 45
        ' follow it.
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(39), strDirName & "事業の開始年月日/年号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(40), strDirName & "事業の開始年月日/年", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(41), strDirName & "事業の開始年月日/月", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(42), strDirName & "事業の開始年月日/日", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(43), strDirName & "常用使用労働者数", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(44)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(44), strDirName & "雇用保険担当課名/課", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(45)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(45), strDirName & "雇用保険担当課名/係", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 46 to 48 each go to one element under 社会保険加入状況. The code writes whatever text the
        ' cell holds and does not translate the values in any way.
        If Trim(strFileLineData.strFileCellData(46)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(46), strDirName & "社会保険加入状況/健康保険", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(47)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(47), strDirName & "社会保険加入状況/厚生年金保険", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(48)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(48), strDirName & "社会保険加入状況/労災保険", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 49 and 50 are the two counts under 雇用保険被保険者数, and cells 51 to 53 are the three
        ' 賃金支払関係 fields. The counts are passed on as text, not converted to numbers.
        If Trim(strFileLineData.strFileCellData(49)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(49), strDirName & "雇用保険被保険者数/一般", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(50)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(50), strDirName & "雇用保険被保険者数/日雇", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(51)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(51), strDirName & "賃金支払関係/賃金締切日", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(52)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(52), strDirName & "賃金支払関係/賃金支払日当翌", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(53)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(53), strDirName & "賃金支払関係/賃金支払日", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cell 54 is the last field of the first section. strDirName is switched right after it,
        ' so any field added for the "_1" section must go before that switch.
        If Trim(strFileLineData.strFileCellData(54)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(54), strDirName & "備考", xmlParentNode)
            ctr = ctr + intRtn
        End If


        ' The second section uses the same prefix with "_2" and covers cells 55 to 83. Fields
        ' written from here on land under that section.
        strDirName = "G00002" & "-" & "A" & "-" & "250056" & "-" & "001" & "_" & "2" & "/"

        ' Cell 55 is the first field under the "_2" prefix. The same relative path written with
        ' the "_1" prefix would address a different element.
        If Trim(strFileLineData.strFileCellData(55)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(55), strDirName & "あて先", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 56 to 58 fill 事業主 住所, 名称 and 氏名 in the second section. These are separate elements
        ' from the 変更事項/事業主 ones written from cells 29, 31 and 33.
        If Trim(strFileLineData.strFileCellData(56)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(56), strDirName & "事業主/住所", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(57)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(57), strDirName & "事業主/名称", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(58)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(58), strDirName & "事業主/氏名", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 59 to 62 are the four parts of 提出年月日, in the usual 年号, 年, 月, 日 order.
        If Trim(strFileLineData.strFileCellData(59)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(59), strDirName & "提出年月日/年号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(60)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(60), strDirName & "提出年月日/年", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(61)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(61), strDirName & "提出年月日/月", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(62)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(62), strDirName & "提出年月日/日", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 63 to 65 fill the 所在地, 名称 and 代表者氏名 elements of 労働保険事務組合記載欄. Cells 66 to 73 then
        ' give two four-part dates under the same element.
        If Trim(strFileLineData.strFileCellData(63)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(63), strDirName & "労働保険事務組合記載欄/所在地", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(64)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(64), strDirName & "労働保険事務組合記載欄/名称", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(65)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(65), strDirName & "労働保険事務組合記載欄/代表者氏名", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(66)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(66), strDirName & "労働保険事務組合記載欄/委託開始年月日/年号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(67)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(67), strDirName & "労働保険事務組合記載欄/委託開始年月日/年", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(68)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(68), strDirName & "労働保険事務組合記載欄/委託開始年月日/月", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(69)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(69), strDirName & "労働保険事務組合記載欄/委託開始年月日/日", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 70 to 73 follow the same 年号, 年, 月, 日 order as cells 66 to 69. If a column is
        ' shifted in the input, each part lands in the wrong element and no error is raised.
        If Trim(strFileLineData.strFileCellData(70)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(70), strDirName & "労働保険事務組合記載欄/委託解除年月日/年号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(71)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(71), strDirName & "労働保険事務組合記載欄/委託解除年月日/年", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(72)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(72), strDirName & "労働保険事務組合記載欄/委託解除年月日/月", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(73)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(73), strDirName & "労働保険事務組合記載欄/委託解除年月日/日", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cells 74 to 83 all fall under 社会保険労務士記載欄. They are a four-part 作成年月日, two text fields, a
        ' three-part telephone number and a free 付記欄.
        If Trim(strFileLineData.strFileCellData(74)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(74), strDirName & "社会保険労務士記載欄/作成年月日/年号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(75)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(75), strDirName & "社会保険労務士記載欄/作成年月日/年", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(76)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(76), strDirName & "社会保険労務士記載欄/作成年月日/月", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(77)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(77), strDirName & "社会保険労務士記載欄/作成年月日/日", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(78)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(78), strDirName & "社会保険労務士記載欄/提出代行者事務代理者の表示", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(79)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(79), strDirName & "社会保険労務士記載欄/氏名", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(80)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(80), strDirName & "社会保険労務士記載欄/電話番号/市外番号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(81)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(81), strDirName & "社会保険労務士記載欄/電話番号/市内番号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(82)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(82), strDirName & "社会保険労務士記載欄/電話番号/加入者番号", xmlParentNode)
            ctr = ctr + intRtn
        End If
        ' Cell 83 is the highest index read. Cells 0 to 2 are never read by this function.
        If Trim(strFileLineData.strFileCellData(83)) <> "" Then
            intRtn = XMLItemWrite(strFileLineData.strFileCellData(83), strDirName & "社会保険労務士記載欄/付記欄", xmlParentNode)
            ctr = ctr + intRtn
        End If

        ' Any nonzero total means at least one field could not be written. The form is then
        ' abandoned without saving, and the function returns -1.
        If ctr <> 0 Then
            ' No partial form is kept. The working file on disk is still the unedited template
            ' copy, because XMLSave has not run yet.
            Call ErrLogMake(-40, intSinseiNum, "")
            ' Dropping both references releases the in-memory document; it has no effect on the
            ' file at Path1.
            xmlParentNode = Nothing
            xmlDom = Nothing
            GoTo SetXML10534_Over
        End If

        'XMLファイル保存
        intRtn = XMLSave(Path1, xmlDom)
        ' A save failure also returns -1. In that case strSinseiUnit is left unchanged.
        If intRtn <> 0 Then
            ' The edits existed only in xmlDom until this save. If it fails, AppointSetFolder is
            ' never called for this row.
            Call ErrLogMake(-46, intSinseiNum, "")
            xmlParentNode = Nothing
            xmlDom = Nothing
            GoTo SetXML10534_Over
        End If

        '申請書ファイル名取得
        strSinseiFileName = GetFileName(Path1)

        '申請書ファイル格納
        intRtn = AppointSetFolder(Path1, intSinSetNum + 1, strSinseiFileName)
        ' The set number passed on is 1-based. intSinSetNum 0 files into set 1.
        If intRtn <> 0 Then
            ' The save has already succeeded at this point, yet the caller is not given the file
            ' name and the function still returns -1.
            Call ErrLogMake(-41, intSinseiNum, "")
            xmlParentNode = Nothing
            xmlDom = Nothing
            GoTo SetXML10534_Over
        End If
        ' The caller receives the file name only after the file has been saved and filed. On every
        ' failure path this field keeps its previous value.
        strSinseiUnit.strSinseiFileName = strSinseiFileName

        ' The message uses the same 1-based set number as the folder, so set 0 logs as "1 セット目".
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        '解放処理
        xmlParentNode = Nothing
        ' The DOM references are dropped before the success code is set. Failures after the load
        ' go through the same release steps before jumping out.
        xmlDom = Nothing

        '正常終了
        SetXML10534 = 0

' Every error path jumps here with the return value still -1.
SetXML10534_Over:

    End Function
End Module
