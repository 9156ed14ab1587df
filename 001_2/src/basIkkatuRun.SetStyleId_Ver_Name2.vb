' Builds the style ID, version and display name for one application file code, and maps a style ID
' to its XML file name; both routines return results only through ByRef parameters.
Option Strict Off
Option Explicit On
Partial Module basIkkatuRun
    '
    ' e-Gov一括申請共通ツールを使用するための演算
    '
    Private Sub SetStyleId_Ver_Name2(ByVal strSinFileName As String, ByRef strStyleId As String, ByRef strStyleVersion As String, ByRef strStyleName As String, Optional ByVal intKey As Short = 0, Optional ByVal intKeyNum As Short = 0)
        Dim str As String = Nothing
        Dim dblTottyaku As String = Nothing
        Dim strName As String

        strName = Nothing

        ' Any other file code or key leaves all three outputs as Nothing; for intKeyNum 1 this
        ' branch yields "495001903203810018".
        If strSinFileName = "4950019900032000" And intKey = 2 Then
            str = "4950019032" _
                & (intKeyNum + 2).ToString("X2") _
                & "81" _
                & (intKeyNum - 1).ToString("D2") _
                & "18"
            dblTottyaku = "0026"
            ' StrConv Wide turns the number into full-width digits so it matches the full-width
            ' name text.
            strName = "第３種特別加入保険料申告内訳名簿（海外派遣者）" & StrConv(CStr(intKeyNum), VbStrConv.Wide)
        ElseIf strSinFileName = "4950019900032000" And intKey = 3 Then
            '特別加入保険料特例計算対象者内訳票追加の場合
            str = "4950019032" _
                & (intKeyNum + 67).ToString("X2") _
                & "81" _
                & (intKeyNum - 1).ToString("D2") _
                & "19"
            dblTottyaku = "0026"
            strName = "特別加入保険料算定基礎額特例計算対象者内訳" & StrConv(CStr(intKeyNum), VbStrConv.Wide)
        End If
        strStyleId = str
        strStyleVersion = dblTottyaku
        strStyleName = strName
    End Sub
    Private Sub EditSinXmlFileName(ByVal strStyleId As String, ByRef strSinXmlFileName As String)
        Dim str As String

        If strStyleId = "999000000000000003" Then
            str = "torisageirai.xml"
        ElseIf strStyleId = "999000000000000008" Then
            str = "torisageshinsei.xml"
        Else
            ' Every other ID gets "_01.xml" appended, so Nothing becomes "_01.xml".
            str = strStyleId & "_01.xml"
        End If
        strSinXmlFileName = str
    End Sub
End Module
