' Builds an outgoing verification request from a DataRootVerify. ApplData holds an ArriveID child
' and a nested Upload element with FileName, FileData and SigVerificationXMLFileName children.
' XmlCreate calls cls, assembles the tree, attaches it to the base class's data root, and returns
' XmlAdd's code.
Imports XmlInterface


Imports System.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography

Public Class XmlVerifyS
    Inherits XmlBaseS
    Public Sub New()

    End Sub
    Public Overrides Sub cls()

        Try
            MyBase.cls()

        Catch ex As Exception

        End Try

    End Sub
    Public Function XmlCreate(ByRef sendPara As DataRootVerify) As Integer
        Dim nReturn As Integer = -1

        Try
            cls()

            Dim xApplData As XmlElement = xDocument.CreateElement("ApplData")

            'ApplData
            SetItem(xApplData, "ArriveID", sendPara.ApplData_ArriveID)

            'ApplData/Upload
            Dim xUpload As XmlElement = xDocument.CreateElement("Upload")

            'ApplData/Upload/FileName
            SetItem(xUpload, "FileName", sendPara.ApplData_Upload_FileName)

            'ApplData/Upload/FileData
            SetItem(xUpload, "FileData", sendPara.ApplData_Upload_FileData)

            'ApplData/Upload/SigVerificationXMLFileName
            SetItem(xUpload, "SigVerificationXMLFileName", sendPara.ApplData_Upload_SigVerificationXMLFileName)


            ' Upload is filled before it is appended, and ApplData is appended to xDataRoot last,
            ' so the whole subtree is complete before XmlAdd runs.
            xApplData.AppendChild(xUpload)

            xDataRoot.AppendChild(xApplData)

            nReturn = XmlAdd()

        Catch ex As Exception
            ' Any exception while building, or from XmlAdd, gives -2; otherwise XmlAdd's own
            ' return value passes through.
            nReturn = -2
        End Try

        Return nReturn
    End Function
End Class
