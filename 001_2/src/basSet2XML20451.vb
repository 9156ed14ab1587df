' Builds the data for one application XML from a single CSV record and hands it to
' basSet2XMLCom.Set2XML. The data is a template file ID, the base node path inside that template,
' and four mapping tables. The first table maps CSV cell indices 3 through 48 to element paths
' under the base node. The third table adds one fixed value. The second and fourth tables hold
' only a closing row, so their passes write nothing. The function returns Set2XML's result code
' unchanged: 0 on success and -1 on any failure.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Each table ends with a row flagged -99. Set2XML skips that row because its flag is negative, not
''' because it ends the loop, since only flag 99 exits early; the loops simply run to the array
''' length. Every real row in XmlData uses flag 0, so a non-blank cell is written as it stands, with
''' no decoding or joining.
''' </summary>
Module basSet2XML20451
	'申請書XML作成プログラム
	
	Private Const XmlFileID As String = "495000020451029995"    'XMLファイルID(17桁)
	''' <summary>
	''' XmlFileID names the template XmlFileID.xml in the application's XML folder and its working
	''' copy XmlFileID_01.xml. XmlBaseID is the path given to XMLLoad, and the same BaseNode is then
	''' passed to every write of the table names below.
	''' </summary>
	Private Const XmlBaseID As String = "DataRoot/G00005-A-250050-001_1"
	
	'------------------------------------------------------------------------
	
	'基本入力項目
	'   XMLタグ最上位階層から見た 名前(漢字)
	'   CSVファイルの１行の中での値の位置
	Private XmlData() As basSet2XMLCom.T_XmlData = { _
	New basSet2XMLCom.T_XmlData(0, 3, "被保険者番号/被保険者番号4桁"), _
	New basSet2XMLCom.T_XmlData(0, 4, "被保険者番号/被保険者番号6桁"), _
	New basSet2XMLCom.T_XmlData(0, 5, "被保険者番号/被保険者番号CD"), _
	New basSet2XMLCom.T_XmlData(0, 6, "生年月日/年号"), _
	New basSet2XMLCom.T_XmlData(0, 7, "生年月日/年"), _
	New basSet2XMLCom.T_XmlData(0, 8, "生年月日/月"), _
	New basSet2XMLCom.T_XmlData(0, 9, "生年月日/日"), _
	New basSet2XMLCom.T_XmlData(0, 10, "被保険者漢字氏名"), _
	New basSet2XMLCom.T_XmlData(0, 11, "被保険者カナ氏名"), _
	New basSet2XMLCom.T_XmlData(0, 12, "被保険者氏名ローマ字"), _
	New basSet2XMLCom.T_XmlData(0, 13, "資格取得年月日/年号"), _
	New basSet2XMLCom.T_XmlData(0, 14, "資格取得年月日/年"), _
	New basSet2XMLCom.T_XmlData(0, 15, "資格取得年月日/月"), _
	New basSet2XMLCom.T_XmlData(0, 16, "資格取得年月日/日"), _
	New basSet2XMLCom.T_XmlData(0, 17, "事業所番号/事業所番号4桁"), _
	New basSet2XMLCom.T_XmlData(0, 18, "事業所番号/事業所番号6桁"), _
	New basSet2XMLCom.T_XmlData(0, 19, "事業所番号/事業所番号CD"), _
	New basSet2XMLCom.T_XmlData(0, 20, "転勤前の事業所番号/事業所番号4桁"), _
	New basSet2XMLCom.T_XmlData(0, 21, "転勤前の事業所番号/事業所番号6桁"), _
	New basSet2XMLCom.T_XmlData(0, 22, "転勤前の事業所番号/事業所番号CD"), _
	New basSet2XMLCom.T_XmlData(0, 23, "転勤年月日/年号"), _
	New basSet2XMLCom.T_XmlData(0, 24, "転勤年月日/年"), _
	New basSet2XMLCom.T_XmlData(0, 25, "転勤年月日/月"), _
	New basSet2XMLCom.T_XmlData(0, 26, "転勤年月日/日"), _
	New basSet2XMLCom.T_XmlData(0, 27, "転勤前事業所名称所在地"), _
	New basSet2XMLCom.T_XmlData(0, 28, "備考"), _
	New basSet2XMLCom.T_XmlData(0, 29, "事業主/住所"), _
	New basSet2XMLCom.T_XmlData(0, 30, "事業主/氏名"), _
	New basSet2XMLCom.T_XmlData(0, 31, "事業主/電話番号/市外局番"), _
	New basSet2XMLCom.T_XmlData(0, 32, "事業主/電話番号/市内局番"), _
	New basSet2XMLCom.T_XmlData(0, 33, "事業主/電話番号/加入者番号"), _
	New basSet2XMLCom.T_XmlData(0, 34, "届出年月日/年号"), _
	New basSet2XMLCom.T_XmlData(0, 35, "届出年月日/年"), _
	New basSet2XMLCom.T_XmlData(0, 36, "届出年月日/月"), _
	New basSet2XMLCom.T_XmlData(0, 37, "届出年月日/日"), _
	New basSet2XMLCom.T_XmlData(0, 38, "あて先"), _
	New basSet2XMLCom.T_XmlData(0, 39, "社会保険労務士記載欄/作成年月日/年号"), _
	New basSet2XMLCom.T_XmlData(0, 40, "社会保険労務士記載欄/作成年月日/年"), _
	New basSet2XMLCom.T_XmlData(0, 41, "社会保険労務士記載欄/作成年月日/月"), _
	New basSet2XMLCom.T_XmlData(0, 42, "社会保険労務士記載欄/作成年月日/日"), _
	New basSet2XMLCom.T_XmlData(0, 43, "社会保険労務士記載欄/提出代行者事務代理者の表示"), _
	New basSet2XMLCom.T_XmlData(0, 44, "社会保険労務士記載欄/氏名"), _
	New basSet2XMLCom.T_XmlData(0, 45, "社会保険労務士記載欄/電話番号/市外局番"), _
	New basSet2XMLCom.T_XmlData(0, 46, "社会保険労務士記載欄/電話番号/市内局番"), _
	New basSet2XMLCom.T_XmlData(0, 47, "社会保険労務士記載欄/電話番号/加入者番号"), _
	New basSet2XMLCom.T_XmlData(0, 48, "社会保険労務士記載欄/付記欄"), _
	New basSet2XMLCom.T_XmlData(-99, 0, "") _
	}
	'------------------------------------------------------------------------
	
	'繰り返し項目（合算）"五十音（CD）"を除く
	'   XMLタグ最上位階層から見た 名前(漢字)の繰り返し前
	'   XMLタグ最上位階層から見た 名前(漢字)の繰り返し後
	Private XmlData2() As basSet2XMLCom.T_XmlData2 = { _
	New basSet2XMLCom.T_XmlData2(-99, 0, "", "")}
	
	'------------------------------------------------------------------------
	
	'直接設定する基本項目
	'    XMLタグの"名前"
	Private XmlData3() As basSet2XMLCom.T_XmlData3 = { _
	New basSet2XMLCom.T_XmlData3(0, "令和", "備考欄/確認通知年月日/年号"), _
	New basSet2XMLCom.T_XmlData3(-99, "", "")}
	
	'------------------------------------------------------------------------
	
	'直接設定する繰り返し項目（合算）
	'   XMLタグの"名前"の繰り返し前
	'   XMLタグの"名前"の繰り返し後
	Private XmlData4() As basSet2XMLCom.T_XmlData4 = { _
	New basSet2XMLCom.T_XmlData4(-99, "", "", "")}
	
	
	'    申請書XML作成
	Public Function Set2XML20451(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		' The tables are passed ByRef, but Set2XML only reads them. strSinseiUnit receives the
		' saved file name only when this call returns 0.
		Set2XML20451 = basSet2XMLCom.Set2XML(strFileLineData, intSinSetNum, strSinseiUnit, XmlFileID, XmlBaseID, XmlData, XmlData2, XmlData3, XmlData4)
	End Function
End Module
