' Wraps two basXMLAccess writers so that empty values and a return code of 1 are both reported as
' 0. Callers then see nonzero only for other codes.
Option Strict Off
Option Explicit On

Module basSetXMLCom
    ''' <summary>
    ''' Only an exact empty string is skipped; unlike the form builders, a value of spaces is
    ''' written.
    ''' </summary>
    Public Function SetXMLItemWrite(ByVal XmlItemData As String, ByVal XmlItemName As String, ByRef Nodes As MSXML2.IXMLDOMNode) As Integer
        Dim wRetCode As Integer

        'NULL以外の項目をXMLに書く
        If XmlItemData <> "" Then
            '項目名と項目名を一つだけ指定して子要素を取得して設定
            wRetCode = basXMLAccess.XMLItemWrite(XmlItemData, XmlItemName, Nodes)
        Else
            'データがない場合は処理をとばす
            wRetCode = 0
        End If
        'リターンコードが「1」の場合処理をとばす
        If wRetCode = 1 Then
            ' Code 1 becomes 0; every other code from XMLItemWrite passes through unchanged.
            wRetCode = 0
        End If
        SetXMLItemWrite = wRetCode
    End Function

    Public Function SetXMLItemAcc2(ByVal SyoriMode As Short, ByRef XmlItemData As String, ByVal XmlItemName1 As String, ByVal NodesPoint As Short, ByVal XmlItemName2 As String, ByRef Nodes As MSXML2.IXMLDOMNode) As Integer
        Dim wRetCode As Integer
        '段落と項目名を一つだけ指定して子要素を取得して設定

        'NULL以外の項目をXMLに書く
        If XmlItemData <> "" Then
            '項目名と項目名を一つだけ指定して子要素を取得して設定
            Call basIkkatu.GSDebugLogOut(XmlItemName1 & "/" & XmlItemName2)
            ' SyoriMode and NodesPoint are forwarded unchanged. The call is bracketed by debug
            ' logs of the element path, the second including the raw return code before 1 is
            ' mapped to 0.
            wRetCode = basXMLAccess.XMLItemAcc2(SyoriMode, XmlItemData, XmlItemName1, NodesPoint, XmlItemName2, Nodes)
            Call basIkkatu.GSDebugLogOut(XmlItemName1 & "/" & XmlItemName2 & " : Rtn = " & wRetCode.ToString())
        Else
            'データがない場合は処理をとばす
            wRetCode = 0
        End If

        'リターンコードが「1」の場合処理をとばす
        If wRetCode = 1 Then
            wRetCode = 0
        End If

        SetXMLItemAcc2 = wRetCode

    End Function

End Module
