' Builds outgoing application XML documents with a DataRoot root and an ApplData child, and can
' add an XML digital signature whose reference covers that ApplData element. XmlBaseS holds the
' shared state: the document, its DataRoot element (created detached), and the last computed
' Signature element. Each subclass fills ApplData from a different XmlInterface structure. The
' expected order is XmlCreate, which resets through cls, builds ApplData and calls XmlAdd to
' attach the declaration and root. Then CreateSig signs a copy of the document with a certificate
' from the current user's personal store, and XmlSigAdd imports that signature under DataRoot.
' Each function catches its own exceptions and reports an integer code instead of throwing: 0 on
' success, -1 when nothing was produced, -2 when an exception was caught.
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Text
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography

''' <summary>
''' ユーザ情報取得申請データ設定クラス
''' </summary>
''' <remarks></remarks>
Public Class XmlUserS
    Inherits XmlBaseS
    ''' <summary>
    ''' クリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub cls()
        ' No behaviour is added beyond the base reset, and the base body already catches its own
        ' exceptions.
        Try
            MyBase.cls()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' XMLデータ作成(Body部)
    ''' </summary>
    ''' <param name="sendPara">設定データ</param>
    ''' <returns>
    ''' 0:作成終了
    ''' 0以外：以下の通り
    ''' -1:作成なし
    ''' -2:例外発生
    ''' </returns>
    ''' <remarks></remarks>
    Public Function XmlCreate(ByVal sendPara As XmlInterface.DataRootUser) As Integer
        ' -1 is only a starting value: the Try either ends by taking XmlAdd's code or the Catch
        ' replaces it with -2.
        XmlCreate = -1
        Try
            ' Resetting first gives every call a fresh XmlDocument and DataRoot, so building twice
            ' on one instance never stacks two ApplData elements or two declarations.
            cls()

            ' The Id attribute set below is what the reference "#ApplData" in CreateSig is
            ' resolved against, so ApplData_Id has to equal that fragment or ComputeSignature
            ' cannot find the element and CreateSig returns -2.
            Dim xElem_ApplData As XmlElement

            'ApplData要素
            xElem_ApplData = xDocument.CreateElement("ApplData")
            'アプリケーションデータ共通属性情報を設定
            SetAttr(xElem_ApplData, "Id", sendPara.ApplData_Id)

            '要素追加項目を書き込み
            SetItem(xElem_ApplData, "UserID", sendPara.ApplData_UserID)

            ' ApplData joins DataRoot only after its attribute and child are filled, and DataRoot
            ' is still detached from xDocument until XmlAdd appends it.
            xDataRoot.AppendChild(xElem_ApplData)
            ' The result is XmlAdd's code, so 0 means the declaration and root were attached; the
            ' codes from SetAttr and SetItem are not consulted.
            XmlCreate = XmlAdd()

        Catch ex As Exception
            '例外エラー
            XmlCreate = -2
        End Try
    End Function

End Class
''' <summary>
''' XML操作基礎クラス
''' </summary>
''' <remarks></remarks>
Public Class XmlBaseS

    ''' <summary>
    ''' Replaced wholesale by cls, so a reference to an earlier document taken through xDocument no
    ''' longer points at the one being built.
    ''' </summary>
    Private _xDocument As XmlDocument
    ''' <summary>
    ''' Created by cls but attached to the document only by XmlAdd; subclasses append ApplData to it
    ''' in between.
    ''' </summary>
    Private _xDataRoot As XmlElement
    ''' <summary>
    ''' Set by CreateSig and owned by a different XmlDocument than xDocument, which is why XmlSigAdd
    ''' imports it instead of appending it.
    ''' </summary>
    Private _xSigElement As XmlElement

    Public Property xDocument() As XmlDocument
        Get
            Return _xDocument
        End Get
        Set(ByVal Value As XmlDocument)
            _xDocument = Value
        End Set
    End Property
    Public Property xDataRoot() As XmlElement
        Get
            Return _xDataRoot
        End Get
        Set(ByVal Value As XmlElement)
            _xDataRoot = Value
        End Set
    End Property

    Public Property xSigElement() As XmlElement
        Get
            Return _xSigElement
        End Get
        Set(ByVal Value As XmlElement)
            _xSigElement = Value
        End Set
    End Property

    ''' <summary>
    ''' クリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub cls()
        Try
            xDocument = New XmlDocument
            ' PreserveWhitespace keeps whitespace text nodes, so the OuterXml that CreateSig
            ' reparses with the same setting has the same content as this document.
            xDocument.PreserveWhitespace = True

            ' CreateElement only makes the node owned by xDocument without placing it in the tree,
            ' which leaves room for XmlAdd to put the XML declaration ahead of it.
            xDataRoot = xDocument.CreateElement("DataRoot")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' XML取り込み
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function XmlAdd() As Integer
        ' Call once per document, after the body is built, because the declaration and the root
        ' are appended here in that order.
        XmlAdd = -1
        Try
            'ドキュメント情報 設定
            Dim utf8 As Encoding = Encoding.GetEncoding(65001)
            ' Code page 65001 is UTF-8, whose BodyName is "utf-8", giving <?xml version="1.0"
            ' encoding="utf-8"?>; passing Nothing leaves out the standalone part.
            Dim docDec As XmlDeclaration = xDocument.CreateXmlDeclaration("1.0", utf8.BodyName, Nothing)
            ' The declaration goes in first because XmlDocument accepts it only ahead of the root
            ' element; DataRoot, appended next, becomes DocumentElement.
            xDocument.AppendChild(docDec)
            'ルート要素「DataRoot」の追加
            xDocument.AppendChild(xDataRoot)
            XmlAdd = 0
        Catch ex As Exception
            '例外エラー
            XmlAdd = -2
        End Try
    End Function
    ''' <summary>
    ''' XML署名情報付与
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function XmlSigAdd() As Integer
        ' Run after both XmlAdd and CreateSig: before XmlAdd DocumentElement is Nothing, and
        ' before CreateSig xSigElement is Nothing, and either case ends in the -2 branch.
        XmlSigAdd = -1
        ' ImportNode with deep set to True copies the Signature and its whole subtree into this
        ' document, since a node owned by another XmlDocument cannot be appended directly; the
        ' copy becomes the last child of DataRoot, after ApplData.
        Try
            'PSD申請用XMLの作成
            xDocument.DocumentElement.AppendChild(xDocument.ImportNode(xSigElement, True))
            XmlSigAdd = 0
        Catch ex As Exception
            '例外エラー
            XmlSigAdd = -2
        End Try
    End Function
    ''' <summary>
    ''' XMLへの電子署名作成
    ''' </summary>
    ''' <param name="sigkey"></param>
    ''' <param name="sigDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateSig(ByVal sigkey As String, ByVal sigDate As String) As Integer

        ' sigkey is compared with each certificate's full Subject string, and sigDate becomes the
        ' Id attribute of the Signature element.
        CreateSig = -1
        Try
            Dim x509 As X509Certificate2 = Nothing
            ' The return code is not read here. If no certificate matches, x509 stays Nothing, the
            ' KeyInfoX509Data or private-key step below throws, and the method returns -2.
            GetX509(sigkey, x509)
            '署名データ作成
            'SignedXmlにDocumentオブジェクトを渡す。
            Dim xd As XmlDocument = New XmlDocument()
            xd.PreserveWhitespace = True

            ' The signature is computed over a reparsed copy, not over xDocument itself. With
            ' whitespace preserved in both, the ApplData digested here matches the one in
            ' xDocument, so the signature imported later by XmlSigAdd still verifies against it.
            xd.LoadXml(xDocument.OuterXml)

            Dim SignXml As SignedXml = New SignedXml(xd)

            Dim SignatureId As String
            SignatureId = sigDate 'SignatureIdには一意になる値を設定
            SignXml.Signature.Id = SignatureId    'ここで、ID属性を設定できる。
            ' Inclusive C14N without comments is used both for SignedInfo here and as the
            ' reference transform below, so the signed bytes do not depend on attribute order or
            ' quoting in the serialized text.
            SignXml.SignedInfo.CanonicalizationMethod = SignedXml.XmlDsigC14NTransformUrl     '署名データに含めるCanonicalizationMethodを設定
            'Referenceタグで包まれる部分を作るための準備をする。

            Dim RefNode As Reference
            ' SignedXml resolves "#ApplData" to the element whose Id, ID or id attribute equals
            ' ApplData, so only that subtree is digested; the Signature added under DataRoot later
            ' does not change it.
            RefNode = New Reference
            'これは必須。
            RefNode.Uri = "#ApplData"

            'DigestMethodはここで設定する。
            '2008/1/18SHA1->SHA256へ
            RefNode.DigestMethod = EncryptedXml.XmlEncSHA256Url

            RefNode.AddTransform(New XmlDsigC14NTransform)

            SignXml.AddReference(RefNode)
            '鍵に関する情報はKeyInfoクラスにたくわえておく。

            Dim KeyInfo As KeyInfo

            ' KeyInfo carries the signing certificate as X509Data, so a receiver can check the
            ' signature with the certificate in the document itself.
            KeyInfo = New KeyInfo
            Dim key As KeyInfoX509Data

            'KeyInfoX509Dataを生成する
            key = New KeyInfoX509Data(x509)
            'KeyInfoX509Dataを、KeyInfoクラスのAddClauseで指定する。
            KeyInfo.AddClause(key)

            SignXml.KeyInfo = KeyInfo

            ' The private key must convert to RSACryptoServiceProvider. A certificate without an
            ' accessible private key, or with another key type, makes this cast or
            ' ComputeSignature throw, and the result is -2.
            Dim rsa As RSACryptoServiceProvider
            'プライベートキーを用意する。
            rsa = CType(x509.PrivateKey, RSACryptoServiceProvider)

            SignXml.SigningKey = rsa
            ' ComputeSignature digests the referenced ApplData with SHA-256, then signs the
            ' canonicalized SignedInfo with the RSA key.
            SignXml.ComputeSignature()

            ' GetXml returns the complete Signature element (SignedInfo, SignatureValue and
            ' KeyInfo), which XmlSigAdd later imports into xDocument.
            xSigElement = SignXml.GetXml()
            x509 = Nothing
            xd = Nothing
            SignXml = Nothing
            RefNode = Nothing
            rsa = Nothing
            KeyInfo = Nothing

            CreateSig = 0
        Catch ex As Exception
            '例外エラー
            CreateSig = -2
        End Try
    End Function
    ''' <summary>
    ''' 雛形作成(共通部)
    ''' </summary>
    ''' <param name="xElem"></param>
    ''' <param name="ItemName"></param>
    ''' <param name="ItemData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function SetItem(ByRef xElem As XmlElement, ByVal ItemName As String, ByVal ItemData As String) As Integer
        ' ItemData is written as a text node, so characters such as < and & are escaped on
        ' output, not read as markup. Child order follows the order of the calls.
        SetItem = -1
        Try
            Dim xItem As XmlElement

            ' CreateElement uses ItemName as the element name, so a name that is not valid XML
            ' throws and the function returns -2; an empty ItemData still yields an element with
            ' an empty text node.
            xItem = xDocument.CreateElement(ItemName)
            Dim ItemText As XmlText
            ItemText = xDocument.CreateTextNode(ItemData)
            '値設定
            xItem.AppendChild(ItemText)
            '要素追加
            xElem.AppendChild(xItem)

            SetItem = 0
        Catch ex As Exception
            '例外エラー
            SetItem = -2
        End Try
    End Function

    ''' <summary>
    ''' 共通属性情報設定部
    ''' </summary>
    ''' <param name="xElem"></param>
    ''' <param name="ItemName"></param>
    ''' <param name="ItemData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function SetAttr(ByRef xElem As XmlElement, ByVal ItemName As String, ByVal ItemData As String) As Integer
        ' Attributes.Append replaces an existing attribute of the same name, so calling SetAttr
        ' twice with one ItemName keeps only the last value.
        SetAttr = -1
        Try
            Dim xAttr As XmlAttribute
            '属性宣言とノードの生成
            xAttr = xDocument.CreateAttribute(ItemName)
            '属性の内容を設定
            xAttr.Value = ItemData
            '生成したノードを要素に追加
            xElem.Attributes.Append(xAttr)
            SetAttr = 0
        Catch ex As Exception
            '例外エラー
            SetAttr = -2
        End Try
    End Function

    ''' <summary>
    ''' 証明書検索・取得
    ''' </summary>
    ''' <returns>
    ''' 0:正常
    ''' 0以外：以下の通り
    ''' -1:なし
    ''' -2:例外発生
    ''' </returns>
    ''' <remarks></remarks>
    Public Function GetX509(ByVal sigkey As String, ByRef x509 As X509Certificate2) As Integer
        ' Returns 0 with x509 set to the first certificate whose Subject equals sigkey, -1 with
        ' x509 untouched when none matches, or -2 on any exception.
        GetX509 = -1
        Try
            '署名指定
            'ストアを開く
            Dim store As X509Store = New X509Store("My", StoreLocation.CurrentUser)
            Dim collection As X509Certificate2Collection
            Dim Item As X509Certificate2
            ' OpenExistingOnly makes Open throw instead of creating the store when it does not
            ' exist, which lands in the -2 branch.
            store.Open(OpenFlags.OpenExistingOnly)
            collection = New X509Certificate2Collection()

            store.AddRange(collection)

            ' The match is plain string equality on the whole distinguished name, so "CN=A, O=B"
            ' does not match "CN=A,O=B".
            For Each Item In store.Certificates
                '証明書の発行先が同じものであれば、そこから秘密鍵を取り出す。

                If Item.Subject = sigkey Then
                    x509 = Item
                    GetX509 = 0
                    ' Exit For keeps the first match, so when several certificates share a
                    ' subject, the store's enumeration order decides which one signs.
                    Exit For
                End If
            Next
            store.RemoveRange(collection)
            store.Close()
            store = Nothing
            collection = Nothing
        Catch ex As Exception
            GetX509 = -2
        End Try
    End Function

End Class

''' <summary>
''' 印の登録申請データ設定クラス
''' </summary>
''' <remarks></remarks>
Public Class XmlApplyS
    Inherits XmlBaseS

    ''' <summary>
    ''' クリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub cls()
        Try
            MyBase.cls()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' XMLデータ作成(Body部)
    ''' </summary>
    ''' <param name="sendPara">設定データ</param>
    ''' <returns>
    ''' 0:作成終了
    ''' 0以外：以下の通り
    ''' -1:作成なし
    ''' -2:例外発生
    ''' </returns>
    ''' <remarks></remarks>
    Public Function XmlCreate(ByRef sendPara As XmlInterface.DataRootApply) As Integer
        XmlCreate = -1
        Try
            ' The reset makes each call build ApplData and Upload from scratch in a new document.
            cls()

            'XML作成
            Dim xElem_ApplData As XmlElement
            Dim xElem_Upload As XmlElement

            'ApplData要素
            xElem_ApplData = xDocument.CreateElement("ApplData")

            'Upload
            xElem_Upload = xDocument.CreateElement("Upload")
            ' SetItem appends in call order, so FileName precedes FileData inside Upload.
            SetItem(xElem_Upload, "FileName", sendPara.ApplData_Upload_FileName)
            SetItem(xElem_Upload, "FileData", sendPara.ApplData_Upload_FileData)
            ' Upload is attached to ApplData only after both children are in place.
            xElem_ApplData.AppendChild(xElem_Upload)


            xDataRoot.AppendChild(xElem_ApplData)
            XmlCreate = XmlAdd()

        Catch ex As Exception
            '例外エラー
            XmlCreate = -2
        End Try
    End Function

End Class


''' <summary>
''' 印の登録解除申請データ設定クラス
''' </summary>
''' <remarks></remarks>
Public Class XmlWithdrawalS
    Inherits XmlBaseS

    ''' <summary>
    ''' クリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub cls()
        Try
            MyBase.cls()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' XMLデータ作成(Body部)
    ''' </summary>
    ''' <param name="sendPara">設定データ</param>
    ''' <returns>
    ''' 0:作成終了
    ''' 0以外：以下の通り
    ''' -1:作成なし
    ''' -2:例外発生
    ''' </returns>
    ''' <remarks></remarks>
    Public Function XmlCreate(ByRef sendPara As XmlInterface.DataRootWithdrawal) As Integer
        XmlCreate = -1
        Try
            ' As in the other builders, the reset prevents a second call from adding a second
            ' ApplData.
            cls()

            'XML作成
            Dim xElem_ApplData As XmlElement
            Dim xElem_Upload As XmlElement

            'ApplData要素
            xElem_ApplData = xDocument.CreateElement("ApplData")
            '受付ID
            SetItem(xElem_ApplData, "ArriveID", sendPara.ApplData_ArriveID)

            'Upload
            xElem_Upload = xDocument.CreateElement("Upload")
            ' Unlike the registration request, Upload here carries only FileData and sits after
            ' ArriveID, because ArriveID was appended to ApplData first.
            SetItem(xElem_Upload, "FileData", sendPara.ApplData_Upload_FileData)
            xElem_ApplData.AppendChild(xElem_Upload)


            xDataRoot.AppendChild(xElem_ApplData)
            XmlCreate = XmlAdd()

        Catch ex As Exception
            '例外エラー
            XmlCreate = -2
        End Try
    End Function

End Class

''' <summary>
''' 印の一部変更申請データ設定クラス
''' </summary>
''' <remarks></remarks>
Public Class XmlPartamendS
    Inherits XmlBaseS

    ''' <summary>
    ''' クリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub cls()
        Try
            MyBase.cls()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' XMLデータ作成(Body部)
    ''' </summary>
    ''' <param name="sendPara">設定データ</param>
    ''' <returns>
    ''' 0:作成終了
    ''' 0以外：以下の通り
    ''' -1:作成なし
    ''' -2:例外発生
    ''' </returns>
    ''' <remarks></remarks>
    Public Function XmlCreate(ByRef sendPara As XmlInterface.DataRootPartamend) As Integer
        XmlCreate = -1
        Try
            cls()

            'XML作成
            Dim xElem_ApplData As XmlElement
            Dim xElem_Target As XmlElement
            Dim xElem_Upload As XmlElement

            'ApplData要素
            xElem_ApplData = xDocument.CreateElement("ApplData")
            '受付ID
            SetItem(xElem_ApplData, "ArriveID", sendPara.ApplData_ArriveID)

            '一部変更対象
            xElem_Target = xDocument.CreateElement("Target")
            ' BasicFormFlag and AttachedFlag are written as plain text, exactly as they are held
            ' in sendPara.
            SetItem(xElem_Target, "BasicFormFlag", sendPara.ApplData_Target_BasicFormFlag)
            SetItem(xElem_Target, "AttachedFlag", sendPara.ApplData_Target_AttachedFlag)


            'Upload
            xElem_Upload = xDocument.CreateElement("Upload")
            SetItem(xElem_Upload, "FileData", sendPara.ApplData_Upload_FileData)

            'appendChild
            xElem_ApplData.AppendChild(xElem_Target)
            ' AppendChild adds at the end, so the order inside ApplData is ArriveID, then Target,
            ' then Upload, whatever order they were filled in.
            xElem_ApplData.AppendChild(xElem_Upload)

            xDataRoot.AppendChild(xElem_ApplData)
            XmlCreate = XmlAdd()

        Catch ex As Exception
            '例外エラー
            XmlCreate = -2
        End Try
    End Function

End Class
