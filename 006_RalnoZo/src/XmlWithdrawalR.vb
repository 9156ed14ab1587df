' Turns a withdrawal response XML into an ApplDataWithdrawal structure. XmlAnalyze clears the
' caller's Result and structure, lets the inherited XmlResultAnalyze handle the document and
' supply the return code, then reads the first ApplData found under xRoot. Ten single values are
' read straight from ApplData. Error, ApplyForm, ApplyFile, OrgDist and ApplyPay elements each
' become entries in their own list, filled by five loops that run one after another. An exception
' at any step returns -2 and leaves the values and entries already written in the ByRef structure.
Imports System.Xml

Public Class XmlWithdrawalR : Inherits XmlBaseR

    '***********************************************************************************
    ' 機能： 取下げ構造体の初期化
    '
    ' 引数： ApplDataWithdrawal   ApplDataTag
    '***********************************************************************************
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataWithdrawal)
        Try
            ApplDataTag.ArriveID = ""
            ApplDataTag.ProcName = ""
            ApplDataTag.ArriveDate = ""
            ApplDataTag.NewArriveID = ""
            ApplDataTag.ErrorItem = New ArrayList
            ApplDataTag.ArriveResult = ""
            ApplDataTag.ApplyType = ""
            ApplDataTag.MinistryName = ""
            ApplDataTag.ReceptionDesk = ""
            ApplDataTag.ApplicantName = ""
            ApplDataTag.ApplyFormItem = New ArrayList
            ApplDataTag.ApplyFileItem = New ArrayList
            ApplDataTag.OrgDistItem = New ArrayList
            ApplDataTag.OrgDistFileSend = ""
            ' Ten strings are emptied and five lists replaced, since XmlAnalyze only appends to
            ' the lists and leaves every field alone when there is no ApplData.
            ApplDataTag.ApplyPayItem = New ArrayList
        Catch ex As Exception
        End Try
    End Sub

    '***********************************************************************************
    ' 機能： XMLから解析された取下げ結果を取得
    '
    ' 引数： XmlDocument　   xDocument
    '        Result          ResultTag
    '
    ' 戻値： 0:成功　0以外:失敗
    '***********************************************************************************
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, _
                                ByRef ResultTag As XmlInterface.Result, _
                                    ByRef ApplDataTag As XmlInterface.ApplDataWithdrawal) As Integer

        ' One counter serves all five loops; each For restarts it at 0, and none of the loops is
        ' nested.
        Dim i As Integer

        ' Preset only; it is overwritten by XmlResultAnalyze's value or by -2.
        XmlAnalyze = -1

        Try

            ' 戻り用構造体初期化
            Call ResultCls(ResultTag)
            Call Cls(ApplDataTag)


            ' Xml解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)


            ''' ApplData 解析
            Dim xNodeList As XmlNodeList
            ' ApplData is read whatever XmlResultAnalyze returned.
            xNodeList = xRoot.GetElementsByTagName("ApplData")
            If Not (xNodeList Is Nothing) Then
                ' Only the first ApplData is used; with none, the values from Cls remain.
                If (xNodeList.Count > 0) Then

                    Dim xElement As XmlElement = TryCast(xNodeList.Item(0), XmlElement)

                    ' ApplData 内のタグを解析
                    ApplDataTag.ArriveID = GetItem(xElement.GetElementsByTagName("ArriveID"))                       '　到達ID
                    ' Lookups search all descendants of ApplData. Names match exactly, so the
                    ' ArriveID lookup does not pick up NewArriveID.
                    ApplDataTag.ProcName = GetItem(xElement.GetElementsByTagName("ProcName"))                       '　手続名
                    ApplDataTag.ArriveDate = GetItem(xElement.GetElementsByTagName("ArriveDate"))                       '　受付日時
                    ApplDataTag.NewArriveID = GetItem(xElement.GetElementsByTagName("NewArriveID"))                       '　新しい到達ID

                    ''' Error 解析
                    Dim xErrorList As XmlNodeList
                    Dim xError As XmlElement

                    ' Error elements at any depth under ApplData are collected in document order,
                    ' and an absent tag leaves ErrorItem empty.
                    xErrorList = xElement.GetElementsByTagName("Error")
                    If (xErrorList IsNot Nothing) Then
                        For i = 0 To xErrorList.Count - 1

                            xError = TryCast(xErrorList.Item(i), XmlElement)

                            ' Error 内のタグを解析
                            Dim ErrorContentsItem As New XmlInterface.ErrorContentsWithdrawal
                            ' FileName also appears under ApplyFile, but this lookup searches only
                            ' below this Error, so FileName elements from a separate ApplyFile are
                            ' not seen.
                            ErrorContentsItem.FileName = GetItem(xError.GetElementsByTagName("FileName"))           ' ファイル名
                            ErrorContentsItem.Type = GetItem(xError.GetElementsByTagName("Type"))           ' エラーの種類
                            ErrorContentsItem.Content = GetItem(xError.GetElementsByTagName("Content"))           ' エラーの内容  

                            ' 構造体に格納
                            ApplDataTag.ErrorItem.Add(ErrorContentsItem)
                        Next
                    End If
                    ' These are read after the Error loop, but each lookup is independent, so the
                    ' order of these assignments does not change the stored values.
                    ApplDataTag.ArriveResult = GetItem(xElement.GetElementsByTagName("ArriveResult"))                       '　受付結果 
                    ApplDataTag.ApplyType = GetItem(xElement.GetElementsByTagName("ApplyType"))                       '　申請種類 
                    ApplDataTag.MinistryName = GetItem(xElement.GetElementsByTagName("MinistryName"))                       '　申請所属局名 
                    ApplDataTag.ReceptionDesk = GetItem(xElement.GetElementsByTagName("ReceptionDesk"))                       '　取次計 
                    ApplDataTag.ApplicantName = GetItem(xElement.GetElementsByTagName("ApplicantName"))                       '　申請者名

                    ''' ApplyForm 解析
                    Dim xApplyForm As XmlNodeList
                    Dim xApplyFormItem As XmlElement

                    ' Each ApplyForm contributes one ApplyFormContents holding only its FormName.
                    xApplyForm = xElement.GetElementsByTagName("ApplyForm")
                    If (xApplyForm IsNot Nothing) Then
                        For i = 0 To xApplyForm.Count - 1
                            xApplyFormItem = TryCast(xApplyForm.Item(i), XmlElement)
                            ' ApplyForm 内のタグを解析
                            Dim ApplyFormContentsItem As New XmlInterface.ApplyFormContents
                            ApplyFormContentsItem.FormName = GetItem(xApplyFormItem.GetElementsByTagName("FormName"))           ' 申請書名
                            ' 構造体に格納
                            ApplDataTag.ApplyFormItem.Add(ApplyFormContentsItem)
                        Next
                    End If

                    ''' ApplyFile 解析
                    Dim xApplyFileList As XmlNodeList
                    Dim xApplyFile As XmlElement
                    ' Example: two ApplyFile elements give ApplyFileItem.Count = 2, each FileName
                    ' taken from below its own ApplyFile.
                    xApplyFileList = xElement.GetElementsByTagName("ApplyFile")
                    If (xApplyFileList IsNot Nothing) Then
                        For i = 0 To xApplyFileList.Count - 1
                            xApplyFile = TryCast(xApplyFileList.Item(i), XmlElement)
                            ' ApplyFile 内のタグを解析
                            Dim ApplyFileContentsItem As New XmlInterface.ApplyFileContents
                            ApplyFileContentsItem.FileName = GetItem(xApplyFile.GetElementsByTagName("FileName"))           ' ファイル名
                            ' 構造体に格納
                            ApplDataTag.ApplyFileItem.Add(ApplyFileContentsItem)
                        Next
                    End If

                    ''' OrgDist 解析
                    Dim xOrgDistList As XmlNodeList
                    Dim xOrgDist As XmlElement

                    ' Each OrgDist becomes one OrgDistContents with No and DocName.
                    xOrgDistList = xElement.GetElementsByTagName("OrgDist")
                    If (xOrgDistList IsNot Nothing) Then
                        For i = 0 To xOrgDistList.Count - 1

                            xOrgDist = TryCast(xOrgDistList.Item(i), XmlElement)

                            ' OrgDist 内のタグを解析
                            Dim OrgDistContentsItem As New XmlInterface.OrgDistContents
                            ' No is also a tag inside ApplyPay, but this search covers only this
                            ' OrgDist's descendants, so the No of a separate ApplyPay is not seen.
                            OrgDistContentsItem.No = GetItem(xOrgDist.GetElementsByTagName("No"))           '　No
                            OrgDistContentsItem.DocName = GetItem(xOrgDist.GetElementsByTagName("DocName"))           '　書面配布ファイル名

                            ' 構造体に格納
                            ApplDataTag.OrgDistItem.Add(OrgDistContentsItem)
                        Next
                    End If

                    ' OrgDistFileSend is a single value for the whole ApplData, read from its
                    ' descendants rather than from any one OrgDist.
                    ApplDataTag.OrgDistFileSend = GetItem(xElement.GetElementsByTagName("OrgDistFileSend"))                       '　到達書面配布ファイル送信要求

                    ''' ApplyPay 解析
                    Dim xApplyPayList As XmlNodeList
                    Dim xApplyPay As XmlElement

                    ' ApplyPay elements are collected last, in document order; with none,
                    ' ApplyPayItem stays empty.
                    xApplyPayList = xElement.GetElementsByTagName("ApplyPay")
                    If (xApplyPayList IsNot Nothing) Then
                        For i = 0 To xApplyPayList.Count - 1

                            xApplyPay = TryCast(xApplyPayList.Item(i), XmlElement)

                            ' ApplyPay 内のタグを解析
                            Dim ApplyPayContentsItem As New XmlInterface.ApplyPayContentsWithdrawal
                            ' All seven payment values come from below this ApplyPay only.
                            ' TotalFee and the other numbers are stored as GetItem returns them,
                            ' without conversion.
                            ApplyPayContentsItem.No = GetItem(xApplyPay.GetElementsByTagName("No"))                 ' No
                            ApplyPayContentsItem.PayNumber = GetItem(xApplyPay.GetElementsByTagName("PayNumber"))                 ' 支払い番号
                            ApplyPayContentsItem.ConfirmNumber = GetItem(xApplyPay.GetElementsByTagName("ConfirmNumber"))                 ' 確認番号
                            ApplyPayContentsItem.FacilityNumber = GetItem(xApplyPay.GetElementsByTagName("FacilityNumber"))                 ' 施設番号
                            ApplyPayContentsItem.PayNameKana = GetItem(xApplyPay.GetElementsByTagName("PayNameKana"))                 ' 支払い名よみ        
                            ApplyPayContentsItem.TotalFee = GetItem(xApplyPay.GetElementsByTagName("TotalFee"))                 ' 総額                
                            ApplyPayContentsItem.PayExpired = GetItem(xApplyPay.GetElementsByTagName("PayExpired"))                 ' 支払い期限          

                            ' 構造体に格納
                            ApplDataTag.ApplyPayItem.Add(ApplyPayContentsItem)
                        Next
                    End If

                End If
            End If

        Catch ex As Exception
            ' Lists filled before the failure keep their entries, and later lists stay empty as
            ' Cls left them.
            XmlAnalyze = -2
        End Try

    End Function
End Class
