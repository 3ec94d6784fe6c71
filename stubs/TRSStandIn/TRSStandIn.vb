' A stand-in for the TRS service, which can't be had here: a small SOAP 1.1 server (RPC/literal,
' namespace http://trs.helex.gr/) on localhost that answers the four operations of the client's
' proxy (TRSService.IFWS). It keeps the submissions in memory while it runs and works out each
' answer from what it was sent. Start: mono TRSStandIn.exe PORT
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography.Pkcs
Imports System.Text
Imports System.Threading
Imports System.Xml

Public Module TRSStandIn
    Private Const TRS_NAMESPACE As String = "http://trs.helex.gr/"
    Private Const SOAP_NAMESPACE As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const VERSION As String = "TRS Stand-in 1.0"
    Private Const STATUS_ACCEPTED As Integer = 4
    Private Const STATUS_REJECTED As Integer = 5

    Private ReadOnly Submissions As New Dictionary(Of String, XmlDocument)
    Private LastRefNo As Integer = 0

    Public Sub Main(ByVal args As String())
        Start(CInt(args(0)))
        Console.WriteLine("TRS stand-in listening on http://localhost:" & args(0) & "/")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Listens on localhost at the port and answers a POST at any path and query, on a thread of
    ''' its own.
    ''' </summary>
    Public Sub Start(ByVal aPort As Integer)
        Dim aListener As New HttpListener
        aListener.Prefixes.Add("http://localhost:" & aPort & "/")
        aListener.Start()
        Dim aThread As New Thread(Sub()
                                      Do
                                          Answer(aListener.GetContext())
                                      Loop
                                  End Sub)
        aThread.IsBackground = True
        aThread.Start()
    End Sub

    Private Sub Answer(ByVal aContext As HttpListenerContext)
        Try
            Dim aRequest As New XmlDocument
            aRequest.Load(aContext.Request.InputStream)
            Dim ns As New XmlNamespaceManager(aRequest.NameTable)
            ns.AddNamespace("soap", SOAP_NAMESPACE)
            Dim aCall As XmlNode = aRequest.SelectSingleNode("/soap:Envelope/soap:Body/*", ns)
            Dim aOperation As String = aCall.LocalName
            Dim aArgument As XmlNode = aCall.SelectSingleNode("*[local-name()='String_1']")
            Dim aReply As String = Reply(aOperation, If(aArgument Is Nothing, "", aArgument.InnerText))
            Send(aContext, 200, "<" & aOperation & "Response xmlns=""" & TRS_NAMESPACE & """><result>" & Global.System.Security.SecurityElement.Escape(aReply) & "</result></" & aOperation & "Response>")
        Catch ex As Exception
            Send(aContext, 500, "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & Global.System.Security.SecurityElement.Escape(ex.Message) & "</faultstring></soap:Fault>")
        End Try
    End Sub

    Private Sub Send(ByVal aContext As HttpListenerContext, ByVal aStatus As Integer, ByVal aBody As String)
        Dim aBytes As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & SOAP_NAMESPACE & """><soap:Body>" & aBody & "</soap:Body></soap:Envelope>")
        aContext.Response.StatusCode = aStatus
        aContext.Response.ContentType = "text/xml; charset=utf-8"
        aContext.Response.OutputStream.Write(aBytes, 0, aBytes.Length)
        aContext.Response.Close()
    End Sub

    Private Function Reply(ByVal aOperation As String, ByVal aArgument As String) As String
        Select Case aOperation
            Case "getVersion"
                Return VERSION
            Case "submitTransactionReport"
                Return Submit(aArgument)
            Case "querySubmissionStatus"
                Return If(Review(Find(aArgument), Nothing, Nothing) = "", STATUS_ACCEPTED, STATUS_REJECTED)
            Case "getSubmissionResults"
                Return Results(aArgument)
        End Select
        Throw New InvalidOperationException("Unknown operation: " & aOperation)
    End Function

    ''' <summary>
    ''' Keeps an EKSubmission and answers its new reference number.
    ''' </summary>
    Private Function Submit(ByVal aXml As String) As String
        Dim aSubmission As New XmlDocument
        Try
            aSubmission.LoadXml(aXml)
        Catch ex As XmlException
            Throw New InvalidDataException("The submission is not XML: " & ex.Message)
        End Try
        For Each aPart As String In {"ReportingFirmIdentification", "ReportingFirmSubmissionKey", "SubmissionData"}
            If aSubmission.SelectSingleNode("/EKSubmission/" & aPart) Is Nothing Then
                Throw New InvalidDataException("The submission is not an EKSubmission with " & aPart & ".")
            End If
        Next
        SyncLock Submissions
            LastRefNo += 1
            Dim aRefNo As String = "TRS" & LastRefNo.ToString("000000")
            Submissions(aRefNo) = aSubmission
            Return aRefNo
        End SyncLock
    End Function

    Private Function Find(ByVal aRefNo As String) As XmlDocument
        SyncLock Submissions
            If Not Submissions.ContainsKey(aRefNo) Then
                Throw New KeyNotFoundException("Unknown submission reference: " & aRefNo)
            End If
            Return Submissions(aRefNo)
        End SyncLock
    End Function

    ''' <summary>
    ''' Empty when the submission is accepted, else why it is rejected. Hands back the signer's
    ''' subject, where signed, and the reported data.
    ''' </summary>
    Private Function Review(ByVal aSubmission As XmlDocument, ByRef aSigner As String, ByRef aData As String) As String
        Dim aUnsigned As XmlNode = aSubmission.SelectSingleNode("/EKSubmission/SubmissionData/UnsignedData")
        Dim aSigned As XmlNode = aSubmission.SelectSingleNode("/EKSubmission/SubmissionData/SignedData")
        aData = ""
        If aUnsigned IsNot Nothing Then
            aData = aUnsigned.InnerText
        ElseIf aSigned IsNot Nothing Then
            Try
                Dim aCms As New SignedCms
                aCms.Decode(Convert.FromBase64String(aSigned.InnerText))
                aCms.CheckSignature(True)
                aSigner = aCms.SignerInfos(0).Certificate.Subject
                aData = Encoding.UTF8.GetString(aCms.ContentInfo.Content)
            Catch ex As Exception
                Return "the signature does not verify: " & ex.Message
            End Try
        End If
        Return If(aData.Trim = "", "there is no data", "")
    End Function

    Private Function Results(ByVal aRefNo As String) As String
        Dim aSubmission As XmlDocument = Find(aRefNo)
        Dim aSigner As String = ""
        Dim aData As String = ""
        Dim aReason As String = Review(aSubmission, aSigner, aData)
        Dim aText As New StringBuilder
        aText.AppendLine("Submission: " & aRefNo)
        aText.AppendLine("Reporting firm: " & aSubmission.SelectSingleNode("/EKSubmission/ReportingFirmIdentification").InnerText)
        aText.AppendLine("Submission key: " & aSubmission.SelectSingleNode("/EKSubmission/ReportingFirmSubmissionKey").InnerText)
        aText.AppendLine(If(aReason = "", "ACCEPTED", "REJECTED: " & aReason))
        If aSigner <> "" Then aText.AppendLine("Signed by: " & aSigner)
        aText.AppendLine("Lines reported: " & aData.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Length)
        Return aText.ToString()
    End Function
End Module
