' Builds one filled-in XML application file from a row of bulk-input cell data. A template XML
' named after FileID is copied to a work file, loaded, filled field by field, saved, and then
' passed to basIkkatuRun.AppointSetFolder for the current set. SetXML20721_1 is the only routine
' here; it uses XMLLoad, SetXMLItemWrite and basXMLAccess.XMLSave for DOM access, and
' basErrLogMake.ErrLogMake to record which stage failed. Values come from
' strFileLineData.strFileCellData by fixed column indexes and are written under three page nodes
' (P1_, P2_, P3_) below the loaded node. The caller gets 0 and a file name in strSinseiUnit only
' when every stage succeeds.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
''' <summary>
''' FileID is the base name of the template file, the base name of the work file (FileID &amp;
''' "_01.xml") and the marker logged at entry, so changing it moves all three together.
''' </summary>
Module basSetXML20721_1
	
	'================================================================================
	' MODULE : basSetXML20721_1.bas (495000020721030520)
	'
	' GS3 離職証明書作成 一括用ワークファイル
	'
	'================================================================================
	
	Private Const FileID As String = "495000020721030520"
	
	'================================================================================
	' XMLファイル作成
	'
	' 戻り値   0           : 正常終了
	'          0以外       : 異常終了
	'================================================================================
	Public Function SetXML20721_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		'UPGRADE_NOTE: オブジェクト domDoc をクリーンアップ処理するコードを追加しました。詳細は 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をご覧ください。
		'UPGRADE_NOTE: オブジェクト domNode をクリーンアップ処理するコードを追加しました。詳細は 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をご覧ください。
		Dim domDoc As New MSXML2.DOMDocument60
		' domNode is filled by reference from XMLLoad, and every SetXMLItemWrite path below is
		' relative to it, so it must stay set until the last write.
		Dim domNode As MSXML2.IXMLDOMNode
		' intRtn holds the result of each single-stage call (load, save, folder assignment); each
		' one is tested against 0 for success.
		Dim intRtn As Short
		' intSetRtn adds up the return values of all SetXMLItemWrite calls, so one check after the
		' last write covers the whole batch and a failing write does not stop the later ones.
		Dim intSetRtn As Short
		' strSetNo is the page prefix put before each relative path; it is reassigned when the
		' writes move from page 1 to page 2 and then to page 3.
		Dim strSetNo As String
		' strWork keeps the file name returned by GetFileName; it is passed to AppointSetFolder
		' and reported back through strSinseiUnit.
		Dim strWork As String
        ' strMyNo is reused for every identification number and is reassigned just before each
        ' write that uses it.
        Dim strMyNo As String
        Dim strPath As String
        ' strXMLFileFullPath is the work copy that is loaded, filled and saved; the template at
        ' strPath is used only as the source of the copy.
        Dim strXMLFileFullPath As String
		
		' Both COM references are set back to Nothing on every branch that follows a successful
		' load.
		domNode = Nothing
		' -1 is the default result; only the final success branch replaces it with 0, so every
		' other path reports failure.
		SetXML20721_1 = -1
		
		Call basIkkatu.GSLogOut("====> " & FileID)
		
		'ワークパス設定
        strPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The writes and the save go to a separate _01 work file, so the template itself is never
        ' changed. The function has no error handler, so an exception from FileCopy leaves the
        ' function instead of becoming a return code.
        FileCopy(strPath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        strXMLFileFullPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' XMLLoad gets the work file path and the node path DataRoot/A-330393-001_1, and fills
        ' domDoc and domNode by reference; a non-zero result skips all writes.
        intRtn = XMLLoad(strXMLFileFullPath, "DataRoot/A-330393-001_1", domDoc, domNode)
        If intRtn <> 0 Then
            ' A load failure is logged as -42 against basIkkatuRun.intSinseiNum, and the function
            ' keeps its default result of -1.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
        Else

            'ノード書込み
            intSetRtn = 0
            ' Page 1 paths; for example, the first write below targets
            ' P1_A-330393-001_1/P1_提出年月日/P1_年 relative to domNode.
            strSetNo = "P1_A-330393-001_1/"


            ' Column indexes are fixed positions in the input row and do not follow page order:
            ' the submission date comes from cells 12 to 14, while the prefecture code two writes
            ' later comes from cell 264. Each value is trimmed before it is written.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strSetNo & "P1_提出年月日/P1_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strSetNo & "P1_提出年月日/P1_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strSetNo & "P1_提出年月日/P1_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), strSetNo & "P1_事業所整理記号x都道府県コード", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strSetNo & "P1_事業所整理記号x郡市区記号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strSetNo & "P1_事業所整理記号x事業所記号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strSetNo & "P1_事業所所在地x郵便番号x親番号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strSetNo & "P1_事業所所在地x郵便番号x子番号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strSetNo & "P1_事業所所在地", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strSetNo & "P1_事業所名称", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strSetNo & "P1_事業主氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strSetNo & "P1_電話番号/P1_市外局番", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strSetNo & "P1_電話番号/P1_局番", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strSetNo & "P1_電話番号/P1_番号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strSetNo & "P1_社会保険労務士の提出代行者名", domNode)
            ' Cells 163 to 166 supply the employer confirmation and reception date, far from the
            ' neighbouring employer columns 4 to 15 in the input row.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(163)), strSetNo & "P1_事業主確認欄", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(164)), strSetNo & "P1_事業主等受付年月日/P1_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(165)), strSetNo & "P1_事業主等受付年月日/P1_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(166)), strSetNo & "P1_事業主等受付年月日/P1_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strSetNo & "P1_申請区分", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strSetNo & "P1_被保険者整理番号", domNode)
            ' The kana name comes from cell 167 and the kanji name from cell 23, so the two name
            ' parts are not next to each other in the row.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(167)), strSetNo & "P1_被保険者氏名xカナ氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strSetNo & "P1_被保険者氏名x漢字氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strSetNo & "P1_被保険者生年月日/P1_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strSetNo & "P1_被保険者生年月日/P1_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strSetNo & "P1_被保険者生年月日/P1_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strSetNo & "P1_被保険者生年月日/P1_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strSetNo & "P1_被保険者x性別", domNode)

            ' Insured person's number: when cell 19 is not blank after trimming, its untrimmed
            ' value goes through MyNoEnDec.MyNoDec; otherwise cell 18 is used as it is. Unlike
            ' most fields, the chosen value is written without Trim.
            If Trim(strFileLineData.strFileCellData(19)) <> "" Then
                strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(19))
            Else
                strMyNo = strFileLineData.strFileCellData(18)
            End If
            intSetRtn = intSetRtn + SetXMLItemWrite(strMyNo, strSetNo & "P1_被保険者x個人番号または基礎年金番号", domNode)
            ' The era of the acquisition date comes from cell 168, while its year, month and day
            ' come from cells 30 to 32.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(168)), strSetNo & "P1_被保険者x取得年月日/P1_元号", domNode)

            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strSetNo & "P1_被保険者x取得年月日/P1_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strSetNo & "P1_被保険者x取得年月日/P1_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strSetNo & "P1_被保険者x取得年月日/P1_日", domNode)
            ' Cell 17 supplies the insured person's income amount; cell 16, just before it in the
            ' row, is used much later for the third-category person's income.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strSetNo & "P1_被保険者x収入額", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strSetNo & "P1_被保険者x住所x郵便番号x親番号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strSetNo & "P1_被保険者x住所x郵便番号x子番号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strSetNo & "P1_被保険者x住所", domNode)
            ' The third-category insured person's fields come mostly from the unbroken block of
            ' cells 169 to 210; the income in cell 16 is the only exception.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(169)), strSetNo & "P1_第3号被保険者x届出年月日/P1_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(170)), strSetNo & "P1_第3号被保険者x届出年月日/P1_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(171)), strSetNo & "P1_第3号被保険者x届出年月日/P1_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(172)), strSetNo & "P1_第3号被保険者氏名xカナ氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(173)), strSetNo & "P1_第3号被保険者氏名x漢字氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(174)), strSetNo & "P1_第3号関係提出届委任区分", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(175)), strSetNo & "P1_第3号被保険者x生年月日/P1_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(176)), strSetNo & "P1_第3号被保険者x生年月日/P1_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(177)), strSetNo & "P1_第3号被保険者x生年月日/P1_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(178)), strSetNo & "P1_第3号被保険者x生年月日/P1_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(179)), strSetNo & "P1_第3号被保険者x性別", domNode)

            ' Same choice as for the insured person, with cell 181 as the value passed to MyNoDec
            ' and cell 180 as the fallback. For example, a blank cell 181 with cell 180 filled
            ' writes cell 180 unchanged.
            If Trim(strFileLineData.strFileCellData(181)) <> "" Then
                strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(181))
            Else
                strMyNo = strFileLineData.strFileCellData(180)
            End If
            intSetRtn = intSetRtn + SetXMLItemWrite(strMyNo, strSetNo & "P1_第3号被保険者x個人番号または基礎年金番号", domNode)

            ' Cells 182 to 184 hold the foreign-nationality item and the alias names in kana and
            ' kanji.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(182)), strSetNo & "P1_第3号被保険者x外国籍", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(183)), strSetNo & "P1_第3号被保険者x外国人通称名xカナ氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(184)), strSetNo & "P1_第3号被保険者x外国人通称名x漢字氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(185)), strSetNo & "P1_第3号被保険者x同居区分", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(186)), strSetNo & "P1_第3号被保険者x住所x郵便番号x親番号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(187)), strSetNo & "P1_第3号被保険者x住所x郵便番号x子番号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(188)), strSetNo & "P1_第3号被保険者x住所", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(189)), strSetNo & "P1_第3号被保険者x電話番号区分", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(190)), strSetNo & "P1_第3号被保険者x電話番号/P1_市外局番", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(191)), strSetNo & "P1_第3号被保険者x電話番号/P1_局番", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(192)), strSetNo & "P1_第3号被保険者x電話番号/P1_番号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(193)), strSetNo & "P1_第3号被保険者になった日/P1_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(194)), strSetNo & "P1_第3号被保険者になった日/P1_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(195)), strSetNo & "P1_第3号被保険者になった日/P1_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(196)), strSetNo & "P1_第3号被保険者になった日/P1_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(197)), strSetNo & "P1_第3号被保険者でなくなった日/P1_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(198)), strSetNo & "P1_第3号被保険者でなくなった日/P1_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(199)), strSetNo & "P1_第3号被保険者でなくなった日/P1_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(200)), strSetNo & "P1_第3号被保険者でなくなった日/P1_日", domNode)
            ' The reason item (cell 201) and its free-text other reason (cell 205) are separated
            ' in the row by the date cells 202 to 204.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(201)), strSetNo & "P1_第3号被保険者x該当非該当理由", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(202)), strSetNo & "P1_第3号被保険者x死亡年月日/P1_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(203)), strSetNo & "P1_第3号被保険者x死亡年月日/P1_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(204)), strSetNo & "P1_第3号被保険者x死亡年月日/P1_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(205)), strSetNo & "P1_第3号被保険者x該当非該当理由xその他", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(206)), strSetNo & "P1_第3号被保険者x職業", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(207)), strSetNo & "P1_第3号被保険者職業xその他", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strSetNo & "P1_第3号被保険者x収入額", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(208)), strSetNo & "P1_第3号被保険者x備考", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(209)), strSetNo & "P1_第3号被保険者x種別", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(210)), strSetNo & "P1_被扶養者でない配偶者の収入額", domNode)

            ' The page-1 title is taken from cell 3 and written after all other page-1 items.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strSetNo & "P1_標題", domNode)


            ' Page 2 holds three dependent blocks whose element names differ only in the number 1,
            ' 2 or 3. Each block takes its base fields from a run of cells starting at 39, 62 or
            ' 85, 23 apart, and its remaining fields from cells 211 to 234.
            strSetNo = "P2_A-330393-001_2/"
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strSetNo & "P2_その他の被扶養者1x氏名xカナ氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strSetNo & "P2_その他の被扶養者1x氏名x漢字氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strSetNo & "P2_その他の被扶養者1x生年月日/P2_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strSetNo & "P2_その他の被扶養者1x生年月日/P2_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strSetNo & "P2_その他の被扶養者1x生年月日/P2_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strSetNo & "P2_その他の被扶養者1x生年月日/P2_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strSetNo & "P2_その他の被扶養者1x性別", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strSetNo & "P2_その他の被扶養者1x続柄", domNode)

            ' The dependent's number is split across two cells, and each half goes through MyNoDec
            ' separately before the results are joined. Block 1 uses cells 211 and 212, block 2
            ' uses 213 and 214, and block 3 uses 215 and 216. There is no blank check, fallback
            ' cell or Trim here.
            strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(211)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(212))
            intSetRtn = intSetRtn + SetXMLItemWrite(strMyNo, strSetNo & "P2_その他の被扶養者1x個人番号", domNode)

            ' The cohabitation item comes from cells 217, 218 and 219 for blocks 1 to 3, while the
            ' separate-address text stays in the base run (cells 56, 79 and 102).
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(217)), strSetNo & "P2_その他の被扶養者1x住所x同居区分", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strSetNo & "P2_その他の被扶養者1x別居x住所", domNode)
            ' Era codes for the start and end dates come from cells 220 to 222 and 229 to 231,
            ' while year, month and day stay in the base run. For block 1, the start date is cell
            ' 220 with cells 50, 51 and 52.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(220)), strSetNo & "P2_その他の被扶養者になった日1/P2_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strSetNo & "P2_その他の被扶養者になった日1/P2_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strSetNo & "P2_その他の被扶養者になった日1/P2_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strSetNo & "P2_その他の被扶養者になった日1/P2_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strSetNo & "P2_その他の被扶養者1x職業", domNode)
            ' Grade (cells 223 to 225) and other occupation (cells 226 to 228) also come from the
            ' 211 to 234 range, one cell per block.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(223)), strSetNo & "P2_その他の被扶養者1x学年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(226)), strSetNo & "P2_その他の被扶養者1x職業xその他", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strSetNo & "P2_その他の被扶養者1x収入額", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(229)), strSetNo & "P2_その他の被扶養者でなくなった日1/P2_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strSetNo & "P2_その他の被扶養者でなくなった日1/P2_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strSetNo & "P2_その他の被扶養者でなくなった日1/P2_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strSetNo & "P2_その他の被扶養者でなくなった日1/P2_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strSetNo & "P2_その他の被扶養者1x該当非該当理由", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(232)), strSetNo & "P2_その他の被扶養者1x理由xその他", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strSetNo & "P2_その他の被扶養者1x備考", domNode)

            ' Block 2 repeats block 1's layout shifted by 23 cells: kana name 39 becomes 62 and
            ' remarks 57 becomes 80. Its other fields use the second cell of each group in the 211
            ' to 234 range.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strSetNo & "P2_その他の被扶養者2x氏名xカナ氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strSetNo & "P2_その他の被扶養者2x氏名x漢字氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strSetNo & "P2_その他の被扶養者2x生年月日/P2_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strSetNo & "P2_その他の被扶養者2x生年月日/P2_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strSetNo & "P2_その他の被扶養者2x生年月日/P2_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strSetNo & "P2_その他の被扶養者2x生年月日/P2_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strSetNo & "P2_その他の被扶養者2x性別", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strSetNo & "P2_その他の被扶養者2x続柄", domNode)

            ' Block 2's number halves come from cells 213 and 214.
            strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(213)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(214))
            intSetRtn = intSetRtn + SetXMLItemWrite(strMyNo, strSetNo & "P2_その他の被扶養者2x個人番号", domNode)

            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(218)), strSetNo & "P2_その他の被扶養者2x住所x同居区分", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strSetNo & "P2_その他の被扶養者2x別居x住所", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strSetNo & "P2_その他の被扶養者になった日2/P2_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strSetNo & "P2_その他の被扶養者になった日2/P2_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strSetNo & "P2_その他の被扶養者になった日2/P2_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strSetNo & "P2_その他の被扶養者になった日2/P2_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strSetNo & "P2_その他の被扶養者2x職業", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(224)), strSetNo & "P2_その他の被扶養者2x学年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(227)), strSetNo & "P2_その他の被扶養者2x職業xその他", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strSetNo & "P2_その他の被扶養者2x収入額", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(230)), strSetNo & "P2_その他の被扶養者でなくなった日2/P2_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strSetNo & "P2_その他の被扶養者でなくなった日2/P2_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strSetNo & "P2_その他の被扶養者でなくなった日2/P2_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strSetNo & "P2_その他の被扶養者でなくなった日2/P2_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strSetNo & "P2_その他の被扶養者2x該当非該当理由", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(233)), strSetNo & "P2_その他の被扶養者2x理由xその他", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strSetNo & "P2_その他の被扶養者2x備考", domNode)

            ' Block 3 shifts block 1 by 46 cells (39 becomes 85, 57 becomes 103) and uses the
            ' third cell of each group, such as 219 for cohabitation and 234 for the other reason.
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), strSetNo & "P2_その他の被扶養者3x氏名xカナ氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strSetNo & "P2_その他の被扶養者3x氏名x漢字氏名", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strSetNo & "P2_その他の被扶養者3x生年月日/P2_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strSetNo & "P2_その他の被扶養者3x生年月日/P2_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strSetNo & "P2_その他の被扶養者3x生年月日/P2_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strSetNo & "P2_その他の被扶養者3x生年月日/P2_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strSetNo & "P2_その他の被扶養者3x性別", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strSetNo & "P2_その他の被扶養者3x続柄", domNode)

            strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(215)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(216))
            intSetRtn = intSetRtn + SetXMLItemWrite(strMyNo, strSetNo & "P2_その他の被扶養者3x個人番号", domNode)

            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(219)), strSetNo & "P2_その他の被扶養者3x住所x同居区分", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), strSetNo & "P2_その他の被扶養者3x別居x住所", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), strSetNo & "P2_その他の被扶養者になった日3/P2_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), strSetNo & "P2_その他の被扶養者になった日3/P2_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), strSetNo & "P2_その他の被扶養者になった日3/P2_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strSetNo & "P2_その他の被扶養者になった日3/P2_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strSetNo & "P2_その他の被扶養者3x職業", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(225)), strSetNo & "P2_その他の被扶養者3x学年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(228)), strSetNo & "P2_その他の被扶養者3x職業xその他", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), strSetNo & "P2_その他の被扶養者3x収入額", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(231)), strSetNo & "P2_その他の被扶養者でなくなった日3/P2_元号", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strSetNo & "P2_その他の被扶養者でなくなった日3/P2_年", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strSetNo & "P2_その他の被扶養者でなくなった日3/P2_月", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), strSetNo & "P2_その他の被扶養者でなくなった日3/P2_日", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), strSetNo & "P2_その他の被扶養者3x該当非該当理由", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(234)), strSetNo & "P2_その他の被扶養者3x理由xその他", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(103)), strSetNo & "P2_その他の被扶養者3x備考", domNode)

            ' Page 3 holds the notice format choice (cell 162) and the attachment items. These
            ' come from cells 154 to 159, 235 and 236, and 161, with the other-attachment name in
            ' cell 160.
            strSetNo = "P3_A-330393-001_3/"
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(162)), strSetNo & "P3_通知書希望形式", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(154)), strSetNo & "P3_添付書類/P3_被保険者証", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(155)), strSetNo & "P3_添付書類/P3_被扶養者証", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(156)), strSetNo & "P3_添付書類/P3_非課税証明書", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(157)), strSetNo & "P3_添付書類/P3_在学証明書など", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(158)), strSetNo & "P3_添付書類/P3_年金手帳", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(159)), strSetNo & "P3_添付書類/P3_生計維持を確認できる書類", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(235)), strSetNo & "P3_添付書類/P3_事業主等証明書", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(236)), strSetNo & "P3_添付書類/P3_医療保険者証明書", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(161)), strSetNo & "P3_添付書類/P3_その他", domNode)
            intSetRtn = intSetRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(160)), strSetNo & "P3_添付書類/P3_その他名称", domNode)

            ' A non-zero total means at least one write returned non-zero. In that case the work
            ' file is not saved, -40 is logged and the COM references are released.
            If intSetRtn <> 0 Then
                Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
                domNode = Nothing
                domDoc = Nothing
            Else
				
				'書込み終了
				intRtn = basXMLAccess.XMLSave(strXMLFileFullPath, domDoc)
				' The filled DOM is saved over the work file; a save failure is logged as -46 and
				' the result stays -1.
				If intRtn <> 0 Then 
					Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
					domNode = Nothing
					domDoc = Nothing
				Else
					' The name from GetFileName is used both as the target name for
					' AppointSetFolder and as the name reported to the caller.
					strWork = basIkkatuRun.GetFileName(strXMLFileFullPath)
					' The set number passed and logged is intSinSetNum + 1, so intSinSetNum = 2
					' passes 3. CShort turns the Integer sum back into a Short.
					intRtn = basIkkatuRun.AppointSetFolder(strXMLFileFullPath, CShort(intSinSetNum + 1), strWork)
					If intRtn <> 0 Then 
						' A failure to place the file in its set folder is logged as -41.
						Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
						domNode = Nothing
						domDoc = Nothing
					Else
						
						' The file name reaches the caller only after load, writes, save and
						' placement have all succeeded.
						strSinseiUnit.strSinseiFileName = strWork
						' The completion log line uses the same set number plus one, e.g. "1 セット目
						' ..." when intSinSetNum is 0.
						Call basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
						' The COM references are released here, as on the failure branches, before
						' the result is set to 0.
						domNode = Nothing
						domDoc = Nothing
						
						'正常終了
						SetXML20721_1 = 0
					End If
				End If
			End If
		End If
	End Function
End Module
