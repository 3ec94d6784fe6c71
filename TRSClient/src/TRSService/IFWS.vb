Namespace TRSService

    ''' <summary>
    ''' The form's calls to the service. Each points Url at the address it is given, hands the
    ''' reply back through its ByRef argument and returns True; on any failure it keeps the reason
    ''' in ErrMessage and returns False.
    ''' </summary>
    Partial Public Class IFWS

        Private mErrMessage As String = ""

        Public ReadOnly Property ErrMessage() As String
            Get
                Return mErrMessage
            End Get
        End Property

        Public Function CheckServiceCondition(ByVal aUrl As String, ByRef aVersion As String) As Boolean
            Return Attempt(aUrl, Function() getVersion(), aVersion)
        End Function

        Public Function SubmitData(ByVal aUrl As String, ByVal aSubmission As String, ByRef aRefNo As String) As Boolean
            Return Attempt(aUrl, Function() submitTransactionReport(aSubmission), aRefNo)
        End Function

        Public Function CheckItemCondition(ByVal aUrl As String, ByVal aRefNo As String, ByRef aCondition As String) As Boolean
            Return Attempt(aUrl, Function() querySubmissionStatus(aRefNo), aCondition)
        End Function

        Public Function GetSubmisionResults(ByVal aUrl As String, ByVal aRefNo As String, ByRef aResults As String) As Boolean
            Return Attempt(aUrl, Function() getSubmissionResults(aRefNo), aResults)
        End Function

        Private Function Attempt(ByVal aUrl As String, ByVal aCall As Func(Of Object), ByRef aReply As String) As Boolean
            Try
                Me.Url = aUrl
                aReply = aCall()
                Return True
            Catch ex As Exception
                mErrMessage = ex.Message
                Return False
            End Try
        End Function
    End Class
End Namespace
