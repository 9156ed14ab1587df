Imports System.Xml

''' <summary>
''' 利用者登録応答データ解析クラス
''' </summary>
Public Class XmlUserR
    Inherits XmlBaseR

    ''' <summary>
    ''' Blanks both fields. A Nothing argument throws on the first assignment, and the empty Catch
    ''' swallows it.
    ''' </summary>
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataUser)
        Try
            ApplDataTag.UserID = ""
            ApplDataTag.LastAuthenticationDate = ""
        Catch ex As Exception
        End Try
    End Sub

    '***********************************************************************************
    ' 戻値： 0:成功　-1:なし　-2:例外発生
    '***********************************************************************************
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, ByRef ResultTag As XmlInterface.Result, ByRef ApplDataTag As XmlInterface.ApplDataUser) As Integer
        ' The final value is XmlResultAnalyze's return, or -2 if any step throws. Whether ApplData
        ' is present never changes it.
        XmlAnalyze = -1
        Try
            ResultCls(ResultTag)
            ' Both outputs are reset before parsing, so a reply without ApplData leaves empty
            ' strings rather than the values from an earlier call.
            Cls(ApplDataTag)
            '結果情報解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)

            Dim xElemNodeList As XmlNodeList = xRoot.GetElementsByTagName("ApplData")
            ' Two nested checks skip parsing when there is no ApplData, leaving the fields as Cls
            ' blanked them.
            If (xElemNodeList IsNot Nothing) Then
                If (0 < xElemNodeList.Count) Then
                    Dim xElem As XmlElement = TryCast(xElemNodeList.Item(0), XmlElement)

                    ApplDataTag.UserID = GetItem(xElem.GetElementsByTagName("UserID"))
                    ApplDataTag.LastAuthenticationDate = GetItem(xElem.GetElementsByTagName("LastAuthenticationDate"))
                End If
            End If

        Catch ex As Exception
            '例外エラー
            XmlAnalyze = -2
        End Try
    End Function
End Class

''' <summary>
''' ログイン応答データ解析クラス（AccessKey は以後の要求に付ける）
''' </summary>
Public Class XmlLoginR
    Inherits XmlBaseR

    ''' <summary>
    ''' All three fields are blanked first. ReaderTests relies on this when an error reply follows a
    ''' successful login.
    ''' </summary>
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataLogin)
        Try
            ApplDataTag.UserID = ""
            ApplDataTag.AccessKey = ""
            ApplDataTag.LastAuthenticationDate = ""
        Catch ex As Exception
        End Try
    End Sub

    '***********************************************************************************
    ' 戻値： 0:成功　-1:なし　-2:例外発生
    '***********************************************************************************
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, ByRef ResultTag As XmlInterface.Result, ByRef ApplDataTag As XmlInterface.ApplDataLogin) As Integer
        ' As in XmlUserR, this becomes XmlResultAnalyze's return or -2. A server-side error code
        ' in Result does not make it nonzero.
        XmlAnalyze = -1
        Try
            ResultCls(ResultTag)
            Cls(ApplDataTag)
            '結果情報解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)

            Dim xElemNodeList As XmlNodeList = xRoot.GetElementsByTagName("ApplData")
            If (xElemNodeList IsNot Nothing) Then
                If (0 < xElemNodeList.Count) Then
                    ' The list holds only elements, so TryCast yields the first ApplData element
                    ' itself.
                    Dim xElem As XmlElement = TryCast(xElemNodeList.Item(0), XmlElement)

                    ApplDataTag.UserID = GetItem(xElem.GetElementsByTagName("UserID"))
                    ' Read from the same first ApplData element as UserID and the authentication
                    ' date.
                    ApplDataTag.AccessKey = GetItem(xElem.GetElementsByTagName("AccessKey"))
                    ApplDataTag.LastAuthenticationDate = GetItem(xElem.GetElementsByTagName("LastAuthenticationDate"))
                End If
            End If

        Catch ex As Exception
            '例外エラー
            XmlAnalyze = -2
        End Try
    End Function
End Class
