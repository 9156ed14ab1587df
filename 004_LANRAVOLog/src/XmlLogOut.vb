' Writes diagnostic dumps of data objects to the console and to a log file. VB6Inf is an instance
' class whose methods each forward unchanged to the matching shared method of XmlLogOut, so
' callers that can only use instances reach the same code. In XmlLogOut, ClassOutput uses
' reflection to write each public field that holds a String as one "prefix + name = value" line,
' and every line passes through OutMsg. Each typed Out method first dumps the top-level object. It
' then walks that object's child collections and dumps every element with a 1-based position
' prefix, because ClassOutput itself skips fields that are not strings.
Imports RalnoZo
Imports System.IO

''' <summary>
''' Holds no state. Each method passes its argument straight to XmlLogOut, so output format, side
''' effects and exceptions are exactly those of the shared method.
''' </summary>
Public Class VB6Inf
    '***********************************
    ' VB6との連携用
    ' Com登録し参照設定後、使用できます。
    '***********************************

    ''' <summary>
    ''' ClassObject内の全項目を出力します
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub ClassOutput(ByVal OutObj As Object)
        XmlLogOut.ClassOutput(OutObj)
    End Sub

    ''' <summary>
    ''' ClassObject内の全項目を出力します
    ''' </summary>
    ''' <param name="Head"></param> 任意のメッセージ
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub ClassOutput(ByVal Head As String, ByVal OutObj As Object)
        XmlLogOut.ClassOutput(Head, OutObj)
    End Sub

    ''' <summary>
    ''' 送信要求の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub OutSendlist(ByVal OutObj As XmlInterface.ApplDataSendList)
        XmlLogOut.OutSendlist(OutObj)
    End Sub

    ''' <summary>
    ''' 適用結果通知の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub OutApplylist(ByVal OutObj As XmlInterface.ApplDataApplyList)
        XmlLogOut.OutApplylist(OutObj)
    End Sub

    ''' <summary>
    ''' 出力互換用の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub OutReference(ByVal OutObj As XmlInterface.ApplDataReference)
        XmlLogOut.OutReference(OutObj)
    End Sub

    ''' <summary>
    ''' 追納入力の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub OutAmend(ByVal OutObj As XmlInterface.ApplDataAmend)
        XmlLogOut.OutAmend(OutObj)
    End Sub

    ''' <summary>
    ''' 通知（１）入力の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub OutNotice(ByVal OutObj As XmlInterface.ApplDataNotice)
        XmlLogOut.OutNotice(OutObj)
    End Sub

    ''' <summary>
    ''' 審査結果通知の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub OutVerify(ByVal OutObj As XmlInterface.ApplDataVerify)
        XmlLogOut.OutVerify(OutObj)
    End Sub

    ''' <summary>
    ''' 公文書入力の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub OutOfficialDocument(ByVal OutObj As XmlInterface.ApplDataOfficialDocument)
        XmlLogOut.OutOfficialDocument(OutObj)
    End Sub

    ''' <summary>
    ''' 信託銀行入力の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub OutBank(ByVal OutObj As XmlInterface.ApplDataBank)
        XmlLogOut.OutBank(OutObj)
    End Sub

    ''' <summary>
    ''' 受取人データ入力(支出)の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub OutPayment(ByVal OutObj As XmlInterface.ApplDataPayment)
        XmlLogOut.OutPayment(OutObj)
    End Sub

    ''' <summary>
    ''' 払渡入力の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub OutApply(ByVal OutObj As XmlInterface.ApplDataApply)
        XmlLogOut.OutApply(OutObj)
    End Sub

    ''' <summary>
    ''' 抽出情報の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Sub Outwithdrawal(ByVal OutObj As XmlInterface.ApplDataWithdrawal)
        XmlLogOut.Outwithdrawal(OutObj)
    End Sub

    ''' <summary>
    ''' ログにメッセージを出力します
    ''' </summary>
    ''' <param name="oMsg"></param>
    ''' <remarks></remarks>
    Public Sub OutMsg(ByVal oMsg As String)
        XmlLogOut.OutMsg(oMsg)
    End Sub
End Class

''' <summary>
''' All members are Shared and the class keeps no fields. Its only side effects are console output
''' and appends to the log file in OutMsg.
''' </summary>
Public Class XmlLogOut
    '***********************************
    ' Xmlの出力
    '***********************************

    ''' <summary>
    ''' ClassObject内の全項目を出力します
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub ClassOutput(ByVal OutObj As Object)
        ' Delegates with an empty prefix, so each line comes out as just "Name = value".
        ClassOutput("", OutObj)
    End Sub

    ''' <summary>
    ''' ClassObject内の全項目を出力します
    ''' </summary>
    ''' <param name="Head"></param> 任意のメッセージ
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub ClassOutput(ByVal Head As String, ByVal OutObj As Object)
        ' Enumerates the public instance and static members of the runtime type rather than the
        ' declared type, so fields declared on a derived class are included. Properties, methods
        ' and non-public fields are dropped by the test below. A Nothing OutObj makes GetType
        ' throw here.
        For Each cInfo As System.Reflection.MemberInfo In OutObj.GetType().GetMembers(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public)
            If cInfo.MemberType = System.Reflection.MemberTypes.Field Then
                ' Looks the field up again by name. GetField with no binding flags searches public
                ' instance and static fields, so it returns the field found by the loop.
                Dim myField As System.Reflection.FieldInfo = OutObj.GetType().GetField(cInfo.Name)
                ' Only fields whose current value is a non-null string are written. Numbers,
                ' dates, arrays and nested objects are dropped, which is why the Out methods below
                ' walk child collections by hand. The value is read through reflection separately
                ' for the null check, the type check and the output.
                If myField.GetValue(OutObj) IsNot Nothing AndAlso myField.GetValue(OutObj).GetType().Name = "String" Then
                    ' The & operator converts the Object value to text. For example, Head "1 : "
                    ' and a field Code holding "A1" give the line "1 : Code = A1".
                    OutMsg(Head & cInfo.Name & " = " & myField.GetValue(OutObj))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' 送信要求の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutSendlist(ByVal OutObj As XmlInterface.ApplDataSendList)
        'インスタンス自体のでの取り込みができないため各項目別に明示的に出力する
        ClassOutput(OutObj)

        '***************
        ' ここはプロジェクト別に記述
        '***************

        Dim cnt As Integer = 0
        ' A PackageApplyItem or ApplyItem that is Nothing makes its For Each throw, so callers
        ' must supply initialised collections. An empty collection simply writes nothing. The same
        ' holds for every collection loop below.
        For Each classinfo1 As XmlInterface.PackageApplyContents In OutObj.PackageApplyItem
            ' & binds more loosely than +, so cnt + 1 is computed first and the first package gets
            ' the prefix "1 : ".
            ClassOutput(cnt + 1 & " : ", classinfo1)
            Dim cnt2 As Integer = 0
            For Each classinfo2 As XmlInterface.ApplyContents In classinfo1.ApplyItem
                ' Two-level prefix made of the outer position and then the inner position, both
                ' 1-based. The second ApplyContents of the first package is written as "1 : 2 :
                ' Name = value".
                ClassOutput(cnt + 1 & " : " & cnt2 + 1 & " : ", classinfo2)
                cnt2 += 1
            Next
            ' cnt is increased only after the inner loop, so every inner line shares the number of
            ' its parent package.
            cnt += 1
        Next

    End Sub

    ''' <summary>
    ''' 適用結果通知の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutApplylist(ByVal OutObj As XmlInterface.ApplDataApplyList)
        'インスタンス自体のでの取り込みができないため各項目別に明示的に出力する
        ClassOutput(OutObj)

        '***************
        ' ここはプロジェクト別に記述
        '***************
        Dim cnt As Integer = 0
        ' Each ApplyContents element is dumped under its 1-based position, for example "3 : " for
        ' the third.
        For Each classinfo As XmlInterface.ApplyContents In OutObj.ApplyItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next

    End Sub

    ''' <summary>
    ''' 出力互換用の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutReference(ByVal OutObj As XmlInterface.ApplDataReference)
        'インスタンス自体のでの取り込みができないため各項目別に明示的に出力する
        ClassOutput(OutObj)

        '***************
        ' ここはプロジェクト別に記述
        '***************
        Dim cnt As Integer = 0
        ' Same single-level numbering, applied to the history items.
        For Each classinfo As XmlInterface.ApplyHistoryContents In OutObj.ApplyHistoryItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next

    End Sub

    ''' <summary>
    ''' 追納入力の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutAmend(ByVal OutObj As XmlInterface.ApplDataAmend)
        'インスタンス自体のでの取り込みができないため各項目別に明示的に出力する
        ClassOutput(OutObj)

        '***************
        ' ここはプロジェクト別に記述
        '***************
        Dim cnt As Integer = 0
        ' Only the string fields of each AmendDocContents are written; any nested list inside it
        ' would need a loop of its own.
        For Each classinfo1 As XmlInterface.AmendDocContents In OutObj.AmendDocItem
            ClassOutput(cnt + 1 & " : ", classinfo1)
            cnt += 1
        Next

        ' Resetting cnt restarts the numbering at 1 for the next collection. Prefixes do not name
        ' the collection, so lines from different collections are told apart only by their field
        ' names and their order.
        cnt = 0
        For Each classinfo1 As XmlInterface.OfficialContentsAmend In OutObj.OfficialItem
            ClassOutput(cnt + 1 & " : ", classinfo1)
            Dim cnt2 As Integer = 0
            ' Each official item's FileItem is walked with its own counter cnt2, which starts
            ' again at 0 for every parent.
            For Each classinfo2 As XmlInterface.FileContents In classinfo1.FileItem
                ClassOutput(cnt + 1 & " : " & cnt2 + 1 & " : ", classinfo2)
                cnt2 += 1
            Next
            cnt += 1
        Next
    End Sub

    ''' <summary>
    ''' 通知（１）入力の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutNotice(ByVal OutObj As XmlInterface.ApplDataNotice)
        'インスタンス自体のでの取り込みができないため各項目別に明示的に出力する
        ClassOutput(OutObj)

        '***************
        ' ここはプロジェクト別に記述
        '***************
        Dim cnt As Integer = 0
        ' Two collections are dumped in turn, OfficialItem and then CommentItem, and each element
        ' of either has a nested FileItem list.
        For Each classinfo1 As XmlInterface.OfficialContentsNotice In OutObj.OfficialItem
            ClassOutput(cnt + 1 & " : ", classinfo1)
            Dim cnt2 As Integer = 0
            For Each classinfo2 As XmlInterface.FileContents In classinfo1.FileItem
                ClassOutput(cnt + 1 & " : " & cnt2 + 1 & " : ", classinfo2)
                cnt2 += 1
            Next
            cnt += 1
        Next

        cnt = 0
        For Each classinfo1 As XmlInterface.CommentContents In OutObj.CommentItem
            ClassOutput(cnt + 1 & " : ", classinfo1)
            Dim cnt2 As Integer = 0
            ' Comment files use the same "outer : inner : " prefix as the official files above.
            For Each classinfo2 As XmlInterface.FileContents In classinfo1.FileItem
                ClassOutput(cnt + 1 & " : " & cnt2 + 1 & " : ", classinfo2)
                cnt2 += 1
            Next
            cnt += 1
        Next
    End Sub

    ''' <summary>
    ''' 審査結果通知の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutVerify(ByVal OutObj As XmlInterface.ApplDataVerify)
        'インスタンス自体のでの取り込みができないため各項目別に明示的に出力する
        ClassOutput(OutObj)

        '***************
        ' ここはプロジェクト別に記述
        '***************
        Dim cnt As Integer = 0
        ' Error items are flat, so they get one prefix level.
        For Each classinfo1 As XmlInterface.ErrorContentsVerify In OutObj.ErrorItem
            ClassOutput(cnt + 1 & " : ", classinfo1)
            cnt += 1
        Next

        cnt = 0
        ' The VerifyResultContents element itself is never passed to ClassOutput, so its own
        ' string fields are not written. Only its two nested lists appear, numbered under the
        ' outer position.
        For Each classinfo1 As XmlInterface.VerifyResultContents In OutObj.VerifyResultItem
            Dim cnt2 As Integer = 0
            For Each classinfo2 As XmlInterface.OfficialContentsVerify In classinfo1.OfficialItem
                ClassOutput(cnt + 1 & " : " & cnt2 + 1 & " : ", classinfo2)
                cnt2 += 1
            Next
            ' cnt2 goes back to 0, so GovernmentItem numbering restarts at 1 under the same outer
            ' position. For example, the first result's first official entry and first government
            ' entry both get "1 : 1 : ".
            cnt2 = 0
            For Each classinfo2 As XmlInterface.GovernmentContents In classinfo1.GovernmentItem
                ClassOutput(cnt + 1 & " : " & cnt2 + 1 & " : ", classinfo2)
                cnt2 += 1
            Next
            cnt += 1
        Next
    End Sub

    ''' <summary>
    ''' 公文書入力の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutOfficialDocument(ByVal OutObj As XmlInterface.ApplDataOfficialDocument)
        'インスタンス自体のでの取り込みができないため各項目別に明示的に出力する
        ClassOutput(OutObj)

        '***************
        ' ここはプロジェクト別に記述
        '***************
        Dim cnt As Integer = 0
        ' Single-level dump of each download entry.
        For Each classinfo As XmlInterface.DownloadContents In OutObj.DownloadItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next
    End Sub

    ''' <summary>
    ''' 信託銀行入力の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutBank(ByVal OutObj As XmlInterface.ApplDataBank)
        'インスタンス自体のでの取り込みができないため各項目別に明示的に出力する
        ClassOutput(OutObj)

        '***************
        ' ここはプロジェクト別に記述
        '***************
        Dim cnt As Integer = 0
        ' Five collections are written in order: TrustBankItem with its nested InitialBankItem,
        ' then four flat lists.
        For Each classinfo As XmlInterface.InitialContents In OutObj.TrustBankItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            Dim cnt2 As Integer = 0
            For Each classinfo2 As XmlInterface.BankContents In classinfo.InitialBankItem
                ClassOutput(cnt + 1 & " : " & cnt2 + 1 & " : ", classinfo2)
                cnt2 += 1
            Next
            cnt += 1
        Next

        ' The four flat lists share the element type Bank2Contents and each restarts at 1, so
        ' their lines have the same shape and only the output order separates them.
        cnt = 0
        For Each classinfo As XmlInterface.Bank2Contents In OutObj.ShinkinBankItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next

        cnt = 0
        For Each classinfo As XmlInterface.Bank2Contents In OutObj.CreditUnionItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next

        cnt = 0
        For Each classinfo As XmlInterface.Bank2Contents In OutObj.NorinchukinBankItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next

        cnt = 0
        For Each classinfo As XmlInterface.Bank2Contents In OutObj.LabourBankItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next

    End Sub

    ''' <summary>
    ''' 受取人データ入力(支出)の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutPayment(ByVal OutObj As XmlInterface.ApplDataPayment)
        'インスタンス自体のでの取り込みができないため各項目別に明示的に出力する
        ClassOutput(OutObj)

        '***************
        ' ここはプロジェクト別に記述
        '***************
        Dim cnt As Integer = 0
        ' Each payment entry is dumped under its 1-based position.
        For Each classinfo As XmlInterface.ApplyPayContentsPayment In OutObj.ApplyPayItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next
    End Sub

    ''' <summary>
    ''' 払渡入力の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutApply(ByVal OutObj As XmlInterface.ApplDataApply)
        'インスタンス自体のでの取り込みができないため各項目別に明示的に出力する
        ClassOutput(OutObj)

        '***************
        ' ここはプロジェクト別に記述
        '***************
        Dim cnt As Integer = 0
        ' Only the error list is walked here.
        For Each classinfo As XmlInterface.ErrorContentsApply In OutObj.ErrorItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next
    End Sub

    ''' <summary>
    ''' 抽出情報の出力をします
    ''' </summary>
    ''' <param name="OutObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub Outwithdrawal(ByVal OutObj As XmlInterface.ApplDataWithdrawal)
        'インスタンス自体のでの取り込みができないため各項目別に明示的に出力する
        ClassOutput(OutObj)

        '***************
        ' ここはプロジェクト別に記述
        '***************
        Dim cnt As Integer = 0
        ' Five flat collections are dumped in sequence, and each restarts its numbering at 1.
        For Each classinfo As XmlInterface.ErrorContentsWithdrawal In OutObj.ErrorItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next

        cnt = 0
        For Each classinfo As XmlInterface.ApplyFormContents In OutObj.ApplyFormItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next

        cnt = 0
        For Each classinfo As XmlInterface.ApplyFileContents In OutObj.ApplyFileItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next

        cnt = 0
        For Each classinfo As XmlInterface.OrgDistContents In OutObj.OrgDistItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next

        cnt = 0
        For Each classinfo As XmlInterface.ApplyPayContentsWithdrawal In OutObj.ApplyPayItem
            ClassOutput(cnt + 1 & " : ", classinfo)
            cnt += 1
        Next
    End Sub

    ''' <summary>
    ''' ログにメッセージを出力します
    ''' </summary>
    ''' <param name="oMsg"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutMsg(ByVal oMsg As String)
        ' The console write comes first, so the message is shown even if opening the log file then
        ' fails.
        Console.WriteLine(oMsg)
        ' Opens the file in append mode and creates it if absent. The relative path resolves
        ' against the process's current directory, and the file encoding is whatever
        ' Encoding.Default gives on the running system.
        Dim sw As New StreamWriter(".\PSDEXE.log", True, System.Text.Encoding.Default)
        sw.WriteLine(oMsg)
        ' The writer is opened and closed for every message, so each line reaches the file at once
        ' and no handle is held between calls, at the cost of one file open per line.
        sw.Close()
    End Sub
End Class
