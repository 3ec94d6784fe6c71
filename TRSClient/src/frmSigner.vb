Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates

Public Class frmSigner
    Private mSignedData As String = ""
    Private mErrMessage As String = ""

    ''' <summary>
    ''' The Base64 of the last PKCS#7 message that SignData made.
    ''' </summary>
    Public ReadOnly Property SignedData() As String
        Get
            Return mSignedData
        End Get
    End Property

    Public ReadOnly Property ErrMessage() As String
        Get
            Return mErrMessage
        End Get
    End Property

    ''' <summary>
    ''' Lists the personal certificates that have a private key, lets the user pick one, and signs
    ''' the bytes as they are with the content attached. False, with the reason in ErrMessage,
    ''' when there is no such certificate, on Cancel or with nothing picked.
    ''' </summary>
    Public Function SignData(ByVal aData As Byte()) As Boolean
        Dim aStore As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        mSignedData = ""
        lstCertificates.Items.Clear()
        Try
            aStore.Open(OpenFlags.ReadOnly)
            For Each aCert As X509Certificate2 In aStore.Certificates
                If aCert.HasPrivateKey Then lstCertificates.Items.Add(aCert)
            Next
            If lstCertificates.Items.Count = 0 Then
                mErrMessage = "No certificate with a private key in the personal store."
            ElseIf ShowDialog() <> DialogResult.OK OrElse lstCertificates.SelectedItem Is Nothing Then
                mErrMessage = "No certificate was chosen."
            Else
                Dim aCms As New SignedCms(New ContentInfo(aData), False)
                aCms.ComputeSignature(New CmsSigner(CType(lstCertificates.SelectedItem, X509Certificate2)))
                mSignedData = Convert.ToBase64String(aCms.Encode())
                Return True
            End If
        Catch ex As Exception
            mErrMessage = ex.Message
        Finally
            aStore.Close()
        End Try
        Return False
    End Function
End Class
