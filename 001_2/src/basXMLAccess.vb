' Wraps the MSXML 6 DOM to load and save XML data files and to read or write the text of single
' elements. Results come back as Short status codes instead of raised errors. XMLLoad fills the
' caller's document and returns the first node matching a block path. The item read/write wrappers
' hand that node and a path to XMLItemAcc, which descends one path segment at a time through
' XMLGetNode before getting or setting the found node's text, and XMLSave writes the document
' back. Each routine traps runtime errors and maps them to its own negative code, so callers must
' check every return value.
Option Strict Off
Option Explicit On

Imports MSXML2

Module basXMLAccess
	'XML アクセス処理群
	'処理モード区分
	Public Const XMLACC_READ As Short = 1
	Public Const XMLACC_WRITE As Short = 2
	
	'------------------------------------------------------------------------------------------
	'XML データファイルの読込み
	'
	'  String  strFileName  (I )  データファイル名（正確なファイル名を付与すること）
	'  String  strNodeName  (I )  データ格納ブロックノード名（"ルート/ブロック１/ブロック２..."）
	'  DOMDocument xDoc     (I/O) DOMDocument 返却
	'  IXMLDOMNode xNode    (I/O) Node 返却
	'返り値
	'          0 : 正常終了
	'         -1 : XML ファイルが不正状態
	'         -2 : ブロックが存在せず
	'         -100番台:指定引数に異常有り
	'
	Public Function XMLLoad(ByVal strFileName As String, ByVal strNodeName As String, ByRef xDoc As DOMDocument60, ByRef xNode As IXMLDOMNode) As Short
		
		Dim strFile As String
		Dim xNodes As IXMLDOMNodeList
		
		On Error GoTo ErrorHandler

        '引数チェック
        strFile = strFileName
        ' Any nonzero result from the file check stops here with -101, before the document is
        ' touched.
        If GFlngFopenCk(strFile) <> 0 Then
            Call GSLogOut("× XMLLoad 指定ファイルの有無異常：" & strFile)
            XMLLoad = -101
            Exit Function
        End If

        'XML ファイルの読込み
        xDoc.validateOnParse = False
		' Synchronous loading makes load return only after parsing ends, so selectNodes below sees
		' the whole document; validateOnParse off means only well-formedness decides success.
		xDoc.async = False
		If xDoc.load(strFileName) Then
			'ブロック（ノード）の存在チェック
			xNodes = xDoc.selectNodes(strNodeName)
			' An empty match list means the block path is absent (-2); with several matches only
			' the first is handed back in xNode.
			If xNodes.length = 0 Then
				XMLLoad = -2
				GoTo End_Renamed
			End If
            'xNode作成
            xNode = xNodes.Item(0)
            XMLLoad = 0
		Else
			XMLLoad = -1
		End If
End_Renamed: 
		'オブジェクト開放
		xNodes = Nothing

		Exit Function
		
ErrorHandler: 
		
		' The caller must pass an already created document, because a Nothing xDoc fails on its
		' first member access and ends here with -100.
		XMLLoad = -100
		
	End Function
	
	'------------------------------------------------------------------------------------------
	'XML データファイルの書込み
	'
	'  String  strFileName  (I )  データファイル名（正確なファイル名を付与すること）
	'  DOMDocument xDoc     (I/O) DOMDocument 返却
	'返り値
	'          0 : 正常終了
	'         -100番台:指定引数に異常有り
	'
	Public Function XMLSave(ByVal strFileName As String, ByRef xDoc As DOMDocument60) As Short
		
		On Error GoTo ErrorHandler
		
		'XML ファイルの書込み
		xDoc.save(strFileName)
		XMLSave = 0
        Exit Function
		
ErrorHandler: 
		
		' Any save failure, such as an unwritable path or a Nothing document, is reported only as
		' -102, and the cause is discarded.
		XMLSave = -102
		
	End Function
	
	'------------------------------------------------------------------------------------------
	'XML リストノードの入手
	'
	'  String  strNodeName  (I )  データ格納リストノード名
	'  Integer intNodePoint (I/ ) リストノード出力位置（1 OffSet）
	'  IXMLDOMNode xNode    (I/O) Node 返却
	'返り値
	'         1 : 該当リストに子が存在する
	'         0 : 該当リストに子が存在しない
	'         -2 : 該当リストが存在せず
	'         -100番台:指定引数に異常有り
	'
	Public Function XMLGetNode(ByVal strNodeName As String, ByVal intNodePoint As Short, ByRef xNode As IXMLDOMNode) As Short
		
		Dim xNodes As IXMLDOMNodeList
		
		On Error GoTo ErrorHandler
		
		'ノード存在チェック
		xNodes = xNode.selectNodes(strNodeName)
		' intNodePoint is 1-based, so with 3 matches a point of 4 gives -2 and a point of 3
		' selects Item(2).
		If xNodes.length < intNodePoint Then
			XMLGetNode = -2
			'UPGRADE_NOTE: オブジェクト xNodes をガベージ コレクションで回収できるようにするため、Nothing に設定されました。詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
			xNodes = Nothing
			Exit Function
		End If
		
		' xNode is ByRef and is overwritten with the selected child, which lets callers descend
		' the tree by calling this repeatedly on the same variable.
		xNode = xNodes.Item(intNodePoint - 1)
		' A text node counts as a child, so an element holding only text returns 1; callers treat
		' both 0 and 1 as success.
		If xNode.hasChildNodes() Then
			XMLGetNode = 1
		Else
			XMLGetNode = 0
		End If
		'UPGRADE_NOTE: オブジェクト xNodes をガベージ コレクションで回収できるようにするため、Nothing に設定されました。詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
		xNodes = Nothing
		Exit Function
		
ErrorHandler: 
		
		XMLGetNode = -202
		
	End Function
	
	'------------------------------------------------------------------------------------------
	'XML ノード出力ライブラリ
	'
	'  Short   intSyoriMode   (I )
	'          処理モード指定 XMLACC_READ(1) : 読込み
	'                         XMLACC_WRITE(2): 書込み
	'  String  strItemData    (I/O) ノード出力／格納値
	'  String  strNodeName1   (I )  データ格納ノード名(メイン)
	'  Integer intNodesPoint  (I ) リストノード出力位置（1 OffSet）
	'  String  strNodeName2   (I )  データ格納ノード名(サブ：Option 省略可能 ""指定)
	'          >データ格納ノード指定は "/"にて複数指定可能
	'          >リスト指定は :リスト名@要素属性名=値 形式指定(@値：ノード内文字での検索)
	'  IXMLDOMNode xNode      (I/O) Node 返却
	'返り値
	'         0 : 正常終了
	'        -1 : 処理モード異常
	'        -2 : データ格納ノード（メイン／サブ）異常
	'        -100番台:指定引数に異常あり
	'
	Public Function XMLItemRead(ByRef strItemData As String, ByVal strNodeName As String, ByRef xNode As IXMLDOMNode) As Short
		'単一項目読出しラッパー（入力パラメータの追加無し）
		XMLItemRead = XMLItemAcc(XMLACC_READ, strItemData, strNodeName, 1, "", xNode)
	End Function
	
	Public Function XMLItemRead2(ByRef strItemData As String, ByVal strNodeName1 As String, ByVal intNodesPoint As Short, ByVal strNodeName2 As String, ByRef xNode As IXMLDOMNode) As Short
		'リストノード対応項目読出しラッパー（入力パラメータの追加無し）
		XMLItemRead2 = XMLItemAcc(XMLACC_READ, strItemData, strNodeName1, intNodesPoint, strNodeName2, xNode)
	End Function
	
	'文字列をXMLテキストに差し込めるよう、&, <, > を実体参照にする
	Public Function EscapeXmlText(ByVal strText As String) As String
		' The ampersand is replaced first so the entities added afterwards are not escaped again;
		' "a<b&c" becomes "a&lt;b&amp;c".
		Return Replace(Replace(Replace(strText, "&", "&amp;"), "<", "&lt;"), ">", "&gt;")
	End Function
	
	Public Function XMLItemWrite(ByVal strItemData As String, ByVal strNodeName As String, ByRef xNode As IXMLDOMNode) As Short
		'単一項目書込みラッパー（入力パラメータの追加無し）
		Dim iRet As Short
		' The path is logged before and after the access, so a failing write can be matched to its
		' return code.
		Call GSDebugLogOut(strNodeName)
		iRet = XMLItemAcc(XMLACC_WRITE, strItemData, strNodeName, 1, "", xNode)
		Call GSDebugLogOut(strNodeName & " : Rtn = " & CStr(iRet))
		XMLItemWrite = iRet
	End Function

    Public Function XMLItemWrite2(ByVal strItemData As String, ByVal strNodeName1 As String, ByVal intNodesPoint As Short, ByVal strNodeName2 As String, ByRef xNode As IXMLDOMNode) As Short
		'リストノード対応項目書込みラッパー（入力パラメータの追加無し）
		Dim iRet As Short
		' Main and sub paths are logged joined by "/", which is the combined path that XMLItemAcc
		' walks.
		Call GSDebugLogOut(strNodeName1 & "/" & strNodeName2)
		iRet = XMLItemAcc(XMLACC_WRITE, strItemData, strNodeName1, intNodesPoint, strNodeName2, xNode)
		Call GSDebugLogOut(strNodeName1 & "/" & strNodeName2 & " : Rtn = " & CStr(iRet))
		XMLItemWrite2 = iRet

	End Function

    Private Function XMLItemAcc(ByVal intSyoriMode As Short, ByRef strItemData As String, ByVal strNodeName1 As String, ByVal intNodesPoint As Short, ByVal strNodeName2 As String, ByRef xNode As IXMLDOMNode) As Short

        Dim i As Short
        Dim xWorks As IXMLDOMNode
        Dim strNodeNameW As String
        Dim strNodeNameL As String

        On Error GoTo ErrorHandler

        '処理モードチェック
        If intSyoriMode <> XMLACC_READ And intSyoriMode <> XMLACC_WRITE Then
            XMLItemAcc = -1
            Exit Function
        End If

        'リストノード出力位置チェック
        If intNodesPoint < 1 Then
            XMLItemAcc = -2
            Exit Function
        End If

        'データノード設定
        xWorks = xNode
        ' Working on the copy xWorks keeps the caller's xNode unchanged while XMLGetNode replaces
        ' the node at each step.
        strNodeNameW = strNodeName1

        'メインノード上位構造取出し
        XMLItemAcc = 0
        ' For main "A/B/C", point 3, and sub "D/E", the loop selects A(1), B(1), C(3), D(1), then
        ' E(1), so the list position applies only to the last main segment.
        Do
            i = InStr(1, strNodeNameW, "/")
            If i > 0 Then
                strNodeNameL = Left(strNodeNameW, i - 1)
                ' Keeps the text after the first "/": for "A/B/C" with "A" removed, 5 - 1 - 1 = 3
                ' characters give "B/C".
                strNodeNameW = Right(strNodeNameW, Len(strNodeNameW) - Len(strNodeNameL) - 1)
                XMLItemAcc = XMLGetNode(strNodeNameL, 1, xWorks)
            Else
                strNodeNameL = strNodeNameW
                XMLItemAcc = XMLGetNode(strNodeNameL, intNodesPoint, xWorks)
                If Len(strNodeName2) > 0 Then
                    strNodeNameW = strNodeName2
                    strNodeName2 = ""
                    intNodesPoint = 1
                    ' Setting i to -1 keeps the Loop While condition true, so the sub path is
                    ' walked next; clearing strNodeName2 makes this switch happen only once.
                    i = -1
                End If
            End If
            ' The first missing or failing segment stops the walk, so the target's text is never
            ' read or written on a partial path.
            If XMLItemAcc < 0 Then
                xWorks = Nothing
                Exit Function
            End If
        Loop While i

        ' Reading returns the concatenated text of the node and its descendants, while writing
        ' replaces all its children with one text node.
        If intSyoriMode = XMLACC_READ Then
            '読込み処理
            strItemData = xWorks.text
        Else
            xWorks.text = strItemData
        End If
        XMLItemAcc = XMLItemAcc
        xWorks = Nothing
        Exit Function

ErrorHandler:

        ' On success the result is the last XMLGetNode code, 0 or 1, not always 0.
        XMLItemAcc = -201
    End Function

    Public Function XMLItemAcc2(ByVal intSyoriMode As Short, ByRef strItemData As String, ByVal strNodeName1 As String, ByVal intNodesPoint As Short, ByVal strNodeName2 As String, ByRef xNode As IXMLDOMNode) As Short

        Dim i As Short
        Dim xWorks As IXMLDOMNode
        Dim strNodeNameW As String
        Dim strNodeNameL As String

        On Error GoTo ErrorHandler

        '処理モードチェック
        If intSyoriMode <> XMLACC_READ And intSyoriMode <> XMLACC_WRITE Then
            XMLItemAcc2 = -1
            Exit Function
        End If

        'リストノード出力位置チェック
        If intNodesPoint < 1 Then
            XMLItemAcc2 = -2
            Exit Function
        End If

        'メインノード上位構造取出し
        XMLItemAcc2 = 0

        xWorks = xNode
        intNodesPoint = intNodesPoint
        strNodeNameW = strNodeName1

        If Len(strNodeNameW) < 0 Then
            XMLItemAcc2 = -2
            xWorks = Nothing
            Exit Function
        End If

        ' Unlike XMLItemAcc, the whole main path goes to selectNodes at once as a single XPath
        ' expression, and the list position is applied to that expression's matches.
        XMLItemAcc2 = XMLGetNode(strNodeNameW, intNodesPoint, xWorks)
        intNodesPoint = 1

        If XMLItemAcc2 < 0 Then
            XMLItemAcc2 = XMLItemAcc2
            xWorks = Nothing
            Exit Function
        End If

        'サブノード上位構造取出し
        strNodeNameW = strNodeName2
        ' Only the sub path is split on "/", and each of its segments takes its first match.
        If Len(strNodeNameW) <> 0 Then

            Do
                i = InStr(1, strNodeNameW, "/")

                '"/"のよる指定
                If i > 0 Then

                    strNodeNameL = Left(strNodeNameW, i - 1)
                    strNodeNameW = Right(strNodeNameW, Len(strNodeNameW) - Len(strNodeNameL) - 1)

                    XMLItemAcc2 = XMLGetNode(strNodeNameL, 1, xWorks)
                Else
                    strNodeNameL = strNodeNameW
                    XMLItemAcc2 = XMLGetNode(strNodeNameL, 1, xWorks)
                End If

                If XMLItemAcc2 < 0 Then
                    XMLItemAcc2 = XMLItemAcc2
                    xWorks = Nothing
                    Exit Function
                End If

            Loop While i
        End If

        If intSyoriMode = XMLACC_READ Then
            '読込み処理
            strItemData = xWorks.text
        Else
            xWorks.text = strItemData
        End If

        XMLItemAcc2 = XMLItemAcc2
        xWorks = Nothing

        Exit Function

ErrorHandler:

        XMLItemAcc2 = -201
    End Function
	
	'------------------------------------------------------------------------------------------
	'元号変換
	'
	Public Function CnvGengo(ByVal intMode As Short, ByVal strGengo As String) As String
		' Both directions share one table per mode, so the input may be a code or an era name; an
		' unknown mode or value returns an empty string.
		CnvGengo = ""
		Select Case intMode
			' Mode 1 uses the odd codes 1, 3, 5, 7 and 9, so CnvGengo(1, "7") gives "平成" and
			' CnvGengo(1, "平成") gives "7".
			Case 1
				Select Case strGengo
					Case "1"
						CnvGengo = "明治"
					Case "3"
						CnvGengo = "大正"
					Case "5"
						CnvGengo = "昭和"
					Case "7"
						CnvGengo = "平成"
					Case "9"
						CnvGengo = "令和"
					Case "明治"
						CnvGengo = "1"
					Case "大正"
						CnvGengo = "3"
					Case "昭和"
						CnvGengo = "5"
					Case "平成"
						CnvGengo = "7"
					Case "令和"
						CnvGengo = "9"
				End Select
			' Mode 2 numbers the same five eras consecutively from 1 to 5, so CnvGengo(2, "平成")
			' gives "4".
			Case 2
				Select Case strGengo
					Case "1"
						CnvGengo = "明治"
					Case "2"
						CnvGengo = "大正"
					Case "3"
						CnvGengo = "昭和"
					Case "4"
						CnvGengo = "平成"
					Case "5"
						CnvGengo = "令和"
					Case "明治"
						CnvGengo = "1"
					Case "大正"
						CnvGengo = "2"
					Case "昭和"
						CnvGengo = "3"
					Case "平成"
						CnvGengo = "4"
					Case "令和"
						CnvGengo = "5"
				End Select
		End Select
	End Function

End Module
