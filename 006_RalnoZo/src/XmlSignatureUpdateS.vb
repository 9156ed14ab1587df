' Builds an outgoing request that replaces a user's certificate. A DataRootSignatureUpdate
' supplies the Id attribute and the UserID and X509Certificate children of ApplData. XmlCreate
' calls cls, appends ApplData under xDataRoot, and returns XmlAdd's code, or -2 on an exception.
Imports XmlInterface

Imports System.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography

Public Class XmlSignatureUpdateS
    Inherits XmlBaseS
    Public Sub New()

    End Sub
    Public Overrides Sub cls()

        Try
            MyBase.cls()

        Catch ex As Exception

        End Try

    End Sub
    Public Function XmlCreate(ByVal sendPara As DataRootSignatureUpdate) As Integer
        Dim nReturn As Integer = -1

        Try
            cls()

            Dim xApplData As XmlElement = xDocument.CreateElement("ApplData")
            SetAttr(xApplData, "Id", sendPara.ApplData_Id)

            SetItem(xApplData, "UserID", sendPara.ApplData_UserID)

            SetItem(xApplData, "X509Certificate", sendPara.ApplData_X509Certificate)

            xDataRoot.AppendChild(xApplData)
            nReturn = XmlAdd()

        Catch ex As Exception
            nReturn = -2
        End Try

        Return nReturn
    End Function
End Class
