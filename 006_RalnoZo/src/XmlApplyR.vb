Imports System.Xml

''' <summary>
''' 申請応答データ解析クラス（送信番号と Error 要素ごとの ErrorContentsApply）
''' </summary>
Public Class XmlApplyR : Inherits XmlBaseR

    ''' <summary>
    ''' Blanks the send number and date and gives ErrorItem a new ArrayList instead of clearing the
    ''' old one, so a list a caller kept from an earlier call keeps its items. A Nothing argument
    ''' makes the first assignment throw, and the empty Catch swallows it.
    ''' </summary>
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataApply)
        Try
            ApplDataTag.SendNumber = ""
            ApplDataTag.SendDate = ""
            ApplDataTag.ErrorItem = New ArrayList
        Catch ex As Exception
        End Try
    End Sub

    '***********************************************************************************
    ' 戻値： 0:成功　-1:なし　-2:例外発生
    '***********************************************************************************
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, _
                                ByRef ResultTag As XmlInterface.Result, _
                                    ByRef ApplDataTag As XmlInterface.ApplDataApply) As Integer
        Dim i As Integer
        ' This -1 is always replaced, either by XmlResultAnalyze's return or by -2 on an
        ' exception. The ApplData part below never changes the value, so a reply with no ApplData
        ' still returns whatever the Result part gave.
        XmlAnalyze = -1

        Try
            Call ResultCls(ResultTag)
            ' Both outputs are reset before parsing, so any element absent from this reply reads
            ' as empty rather than keeping an earlier call's value.
            Call Cls(ApplDataTag)

            ' Xml解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)

            ''' ApplData 解析
            Dim xNodeList As XmlNodeList = xRoot.GetElementsByTagName("ApplData")
            ' GetElementsByTagName searches every descendant of the root, and only the first
            ' ApplData in document order is read.
            If (xNodeList IsNot Nothing) AndAlso (xNodeList.Count > 0) Then
                Dim xElement As XmlElement = TryCast(xNodeList.Item(0), XmlElement)

                ApplDataTag.SendNumber = GetItem(xElement.GetElementsByTagName("SendNumber"))          '　送信番号
                ApplDataTag.SendDate = GetItem(xElement.GetElementsByTagName("SendDate"))              '　送信日時

                ''' Error 解析
                Dim xErrorList As XmlNodeList = xElement.GetElementsByTagName("Error")
                ' Each Error element under ApplData becomes one ErrorContentsApply, appended in
                ' document order. A reply without Error leaves ErrorItem as the empty list Cls
                ' made.
                For i = 0 To xErrorList.Count - 1
                    Dim xError As XmlElement = TryCast(xErrorList.Item(i), XmlElement)

                    Dim ErrorContentsItem As New XmlInterface.ErrorContentsApply
                    ErrorContentsItem.FileName = GetItem(xError.GetElementsByTagName("FileName"))     ' ファイル名
                    ErrorContentsItem.Content = GetItem(xError.GetElementsByTagName("Content"))       ' エラーの内容
                    ApplDataTag.ErrorItem.Add(ErrorContentsItem)
                Next
            End If

        Catch ex As Exception
            XmlAnalyze = -2
        End Try

    End Function
End Class
