Imports System.Xml

''' <summary>
''' 送付情報応答データ解析クラス。PackageApply 要素ごとに PackageApplyContents を一つ作り、
''' その中の Apply 要素を XmlApplylistR と同じく ApplyContents として読む。
''' </summary>
Public Class XmlSendListR : Inherits XmlBaseR

    ''' <summary>
    ''' Only the package list is reset, and it is replaced rather than cleared, so a list held from
    ''' an earlier call keeps its packages. A Nothing argument throws here, and the empty Catch
    ''' swallows it.
    ''' </summary>
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataSendList)
        Try
            ApplDataTag.PackageApplyItem = New ArrayList
        Catch ex As Exception
        End Try
    End Sub

    '***********************************************************************************
    ' 戻値： 0:成功　-1:なし　-2:例外発生
    '***********************************************************************************
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, _
                                ByRef ResultTag As XmlInterface.Result, _
                                    ByRef ApplDataTag As XmlInterface.ApplDataSendList) As Integer
        Dim i As Integer
        Dim j As Integer
        ' XmlResultAnalyze's return replaces this -1, and only a later exception changes it again,
        ' to -2. Whether ApplData or any PackageApply exists has no effect on the value.
        XmlAnalyze = -1

        Try
            Call ResultCls(ResultTag)
            ' Without this reset, packages from this reply would be appended after those of the
            ' previous call.
            Call Cls(ApplDataTag)

            ' Xml解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)

            ''' ApplData 解析
            Dim xNodeList As XmlNodeList = xRoot.GetElementsByTagName("ApplData")
            ' Only the first ApplData in document order is used, and GetElementsByTagName finds it
            ' at any depth below the root.
            If (xNodeList IsNot Nothing) AndAlso (xNodeList.Count > 0) Then
                Dim xElement As XmlElement = TryCast(xNodeList.Item(0), XmlElement)

                ''' PackageApply 解析
                Dim xPackageList As XmlNodeList = xElement.GetElementsByTagName("PackageApply")
                ' Each PackageApply under ApplData becomes one PackageApplyContents, in document
                ' order. With none, PackageApplyItem stays empty and the return is unaffected.
                For i = 0 To xPackageList.Count - 1
                    Dim xPackage As XmlElement = TryCast(xPackageList.Item(i), XmlElement)

                    Dim PackageItem As New XmlInterface.PackageApplyContents
                    ' These lookups are scoped to xPackage, so a later package's SendNumber or
                    ' SendDate cannot leak into this one. ReaderTests keeps S1 and S2 apart this
                    ' way.
                    PackageItem.SendNumber = GetItem(xPackage.GetElementsByTagName("SendNumber"))     '　送信番号
                    PackageItem.SendDate = GetItem(xPackage.GetElementsByTagName("SendDate"))         '　送信日時
                    ' The counts are copied as text and never checked against how many Apply
                    ' elements the loop below actually reads.
                    PackageItem.ErrorCount = GetItem(xPackage.GetElementsByTagName("ErrorCount"))     '　エラーファイル数
                    PackageItem.ErrorFile = GetItem(xPackage.GetElementsByTagName("ErrorFile"))       '　エラーファイルパス
                    PackageItem.ApplyCount = GetItem(xPackage.GetElementsByTagName("ApplyCount"))     '　申請数
                    ' The field initialiser already created a list, but a fresh one per package
                    ' guarantees each package's applies start from zero.
                    PackageItem.ApplyItem = New ArrayList

                    ''' Apply 解析
                    Dim xApplyList As XmlNodeList = xPackage.GetElementsByTagName("Apply")
                    ' Apply elements are searched only inside this package. In ReaderTests, A1
                    ' ends up under S1 and B1, B2 under S2.
                    For j = 0 To xApplyList.Count - 1
                        Dim xApply As XmlElement = TryCast(xApplyList.Item(j), XmlElement)

                        Dim ApplyContentsItem As New XmlInterface.ApplyContents
                        ' All seventeen ApplyContents fields are read, each from the element with
                        ' the same name inside this Apply. The ReaderTests fragments supply only
                        ' some of them.
                        ApplyContentsItem.No = GetItem(xApply.GetElementsByTagName("No"))                                     '   No
                        ApplyContentsItem.ArriveID = GetItem(xApply.GetElementsByTagName("ArriveID"))                         '   到達ID
                        ApplyContentsItem.MinistryName = GetItem(xApply.GetElementsByTagName("MinistryName"))                 '   申請所属局課
                        ApplyContentsItem.ProcName = GetItem(xApply.GetElementsByTagName("ProcName"))                         '   手続名
                        ApplyContentsItem.ProcFolderName = GetItem(xApply.GetElementsByTagName("ProcFolderName"))             '   手続名上位フォルダ
                        ApplyContentsItem.ApplicantName = GetItem(xApply.GetElementsByTagName("ApplicantName"))               '   申請者名
                        ApplyContentsItem.CorporationtName = GetItem(xApply.GetElementsByTagName("CorporationtName"))         '   事業者名
                        ApplyContentsItem.DepartmentName = GetItem(xApply.GetElementsByTagName("DepartmentName"))             '   事業所名
                        ApplyContentsItem.Status = GetItem(xApply.GetElementsByTagName("Status"))                             '   申請状態
                        ApplyContentsItem.StatusDate = GetItem(xApply.GetElementsByTagName("StatusDate"))                     '   申請状態最終更新日時
                        ApplyContentsItem.PayStatus = GetItem(xApply.GetElementsByTagName("PayStatus"))                       '   支払い完了フラグ
                        ApplyContentsItem.PayWaitCount = GetItem(xApply.GetElementsByTagName("PayWaitCount"))                 '   未納情報数
                        ApplyContentsItem.CorrectStatus = GetItem(xApply.GetElementsByTagName("CorrectStatus"))               '   補正可能フラグ
                        ApplyContentsItem.CommentCountNotRead = GetItem(xApply.GetElementsByTagName("CommentCountNotRead"))   '   未読コメント数
                        ApplyContentsItem.CommentCount = GetItem(xApply.GetElementsByTagName("CommentCount"))                 '   コメント数
                        ApplyContentsItem.DocCountNotDownload = GetItem(xApply.GetElementsByTagName("DocCountNotDownload"))   '   未取得有効公文書数
                        ApplyContentsItem.DocCount = GetItem(xApply.GetElementsByTagName("DocCount"))                         '   公文書数
                        PackageItem.ApplyItem.Add(ApplyContentsItem)
                    Next

                    ' The package is appended only after its Apply loop finishes, so a package
                    ' that throws part-way is never added.
                    ApplDataTag.PackageApplyItem.Add(PackageItem)
                Next
            End If

        Catch ex As Exception
            ' -2 overwrites the Result code. Packages completed before the exception remain in
            ' PackageApplyItem, so the list may be partial when -2 comes back.
            XmlAnalyze = -2
        End Try

    End Function
End Class
