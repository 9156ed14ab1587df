' Parses a received XmlDocument by keeping its root element in xRoot for subclasses to read
' further, and copying the text of the first Result element's Code and Message into a
' caller-supplied Result. ResultCls clears both before reuse, XmlResultAnalyze fills them, and
' GetItem is the shared helper that reads a node's text.
Imports XmlInterface

Imports System.Xml

Public Class XmlBaseR

    ''' <summary>
    ''' 返回接收到的xml文件的引用，可用于交由子类分析
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property xRoot() As XmlElement

    ''' <summary>
    ''' Any exception here is swallowed, so callers never see a failure from the reset.
    ''' </summary>
    Public Sub ResultCls(ByRef ResultTag As Result)

        Try

            xRoot = Nothing
            ResultTag.Code = ""
            ResultTag.Message = ""
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' 对基础部分xml文件进行解析，拆分成子类易解析的，并把ResultTag填入相应的值
    ''' </summary>
    ''' <param name="xDocument">需要解析的xml文件</param>
    ''' <param name="ResultTag">解析结果Result</param>
    ''' <returns>0表示成功，-1表示没有返回任何，-2表示解析失败</returns>
    ''' <remarks></remarks>
    Public Function XmlResultAnalyze(ByVal xDocument As XmlDocument, ByRef ResultTag As Result) As Integer

        Dim nReturn As Integer = -1

        Try

            xRoot = xDocument.DocumentElement

            ' A document without a root leaves the return value at -1, while a root with no Result
            ' element still counts as success (0) and leaves ResultTag unchanged.
            If Not xRoot Is Nothing Then
                Dim xResultList As XmlNodeList = xRoot.GetElementsByTagName("Result")

                If Not xResultList Is Nothing AndAlso xResultList.Count > 0 Then
                    ' GetElementsByTagName searches all descendants, so only the first Result
                    ' found anywhere under the root is read.
                    Dim xResult As XmlElement = TryCast(xResultList.Item(0), XmlElement)

                    'Result/Code
                    ResultTag.Code = GetItem(xResult.GetElementsByTagName("Code"))

                    'Result/Message
                    ResultTag.Message = GetItem(xResult.GetElementsByTagName("Message"))

                End If

                nReturn = 0
            End If

        Catch ex As Exception
            nReturn = -2
        End Try

        Return nReturn
    End Function

    Protected Function GetItem(ByVal xItemList As XmlNodeList) As String
        Dim sReturn As String = ""

        Try
            ' Each check guards the next dereference: for <Code>42</Code> the first child is the
            ' text node whose Value is "42", and an empty <Code/> has no first child, so the
            ' result stays "".
            If Not xItemList Is Nothing AndAlso xItemList.Count > 0 _
            AndAlso Not xItemList.Item(0).FirstChild Is Nothing _
            AndAlso Not xItemList.Item(0).FirstChild.Value Is Nothing _
            Then

                sReturn = xItemList.Item(0).FirstChild.Value
            End If

        Catch ex As Exception

        End Try

        Return sReturn
    End Function

End Class
