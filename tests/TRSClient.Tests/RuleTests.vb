Imports System.Xml

''' <summary>
''' The rules and error paths that the jobs rest on.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' The form's warning texts are compared whole, so any change of wording in the form breaks
    ''' these tests.
    ''' </summary>
    Private Const NO_URL As String = "Παρακαλώ συμπληρώστε το URL για το WSDL του WEB SERVICE! (TRS Service WSDL URL) "
    Private Const NO_FILE As String = "Παρακαλώ επιλέξτε αρχείο!"
    Private Const NO_ROW As String = "Παρακαλώ επιλέξτε κάποια εγγράφή πρώτα!"
    Private Const NO_FOLDER As String = "Παρακαλώ ορίστε το ΣΩΣΤΟ Φάκελο Αποτελεσμάτων! (TRS Service WSDL URL)"

    ''' <summary>
    ''' PrepareSubmissionXML takes the data and a byte flag: 1 puts the data under SignedData and 0
    ''' under UnsignedData. The firm and key come from the fresh defaults.
    ''' </summary>
    <Fact>
    Public Sub PrepareSubmissionXML_SignedUnsignedAndBlank()
        Using aForm As frmMain = OpenForm()
            Dim aSubmission As New XmlDocument
            aSubmission.LoadXml(Invoke(aForm, "PrepareSubmissionXML", "U0lHTkVE", CByte(1)))
            Assert.Equal("EXMPGRAAXXX", aSubmission.SelectSingleNode("/EKSubmission/ReportingFirmIdentification").InnerText)
            Assert.Equal("R0000000001", aSubmission.SelectSingleNode("/EKSubmission/ReportingFirmSubmissionKey").InnerText)
            Assert.Equal("U0lHTkVE", aSubmission.SelectSingleNode("/EKSubmission/SubmissionData/SignedData").InnerText)
            ' The "<" and "&" in the data must survive parsing, so the method has to escape them
            ' and not paste them in raw.
            aSubmission.LoadXml(Invoke(aForm, "PrepareSubmissionXML", "T1;<buy>&100", CByte(0)))
            Assert.Equal("T1;<buy>&100", aSubmission.SelectSingleNode("/EKSubmission/SubmissionData/UnsignedData").InnerText)
            ' Data that is only a space and CRLF gives an empty string instead of a submission.
            Assert.Equal("", Invoke(aForm, "PrepareSubmissionXML", " " & vbCrLf, CByte(0)))
        End Using
    End Sub

    ''' <summary>
    ''' FixPath runs on a window that was never shown. It trims spaces and leaves exactly one
    ''' trailing backslash, whether or not one was there.
    ''' </summary>
    <Fact>
    Public Sub FixPath_EndsWithOneBackslash()
        Using aForm As New frmMain
            Assert.Equal("C:\Data\", aForm.FixPath(" C:\Data "))
            Assert.Equal("C:\Data\", aForm.FixPath("C:\Data\"))
        End Using
    End Sub

    <Fact>
    Public Sub ConditionIcon_IsZeroBelowFourAndOneFromFour()
        Using aForm As frmMain = OpenForm()
            Invoke(aForm, "AddNewRef", "TRS000401", "3")
            Invoke(aForm, "AddNewRef", "TRS000402", "4")
            ' The icon index follows the condition: 3 gives 0 and 4 gives 1.
            Assert.Equal({"TRS000401;3;0", "TRS000402;4;1"}, Rows(aForm))
            ' ChangeItemCondition takes the row index and updates the text and the icon in both
            ' directions.
            Invoke(aForm, "ChangeItemCondition", 0, "4")
            Invoke(aForm, "ChangeItemCondition", 1, "3")
            Assert.Equal({"TRS000401;4;1", "TRS000402;3;0"}, Rows(aForm))
        End Using
    End Sub

    <Fact>
    Public Sub GetResults_RefusesRowsBelowFourAndRemovesOnlySavedRows()
        Using aForm As frmMain = OpenForm()
            ChooseReport(aForm, "T1;buy;100")
            Click(aForm.btnSendData)
            Click(aForm.btnSendData)
            Dim aSent As String() = aForm.lsvRefNos.Items.Cast(Of ListViewItem).Select(Function(r) r.Text).ToArray()
            For Each aRow As ListViewItem In aForm.lsvRefNos.Items
                aRow.Selected = True
            Next
            Click(aForm.btnCheckStatus)
            Invoke(aForm, "AddNewRef", "TRS999998", "0")
            Invoke(aForm, "AddNewRef", "TRS999999", "4")
            For Each aRow As ListViewItem In aForm.lsvRefNos.Items
                aRow.Selected = True
            Next
            aForm.txtSaveDir.Text = NewFolder()
            Dim aShown As List(Of String) = Click(aForm.btnGetResults)
            Assert.Equal(2, aShown.Count)
            Assert.Equal("Δεν μπορείτε να καλέσετε για τα αποτελέσματα αποστολής με κατάσταση 0", aShown(0))
            Assert.EndsWith("TRS999999" & vbCrLf & "Error:Unknown submission reference: TRS999999", aShown(1))
            ' The last 14 characters are "_" plus the 9-character reference (TRS and six digits)
            ' plus ".txt": 1 + 9 + 4 = 14. Only the two real submissions are saved.
            Assert.Equal(aSent.Select(Function(r) "_" & r & ".txt"), Directory.GetFiles(aForm.txtSaveDir.Text).OrderBy(Function(f) f).Select(Function(f) f.Substring(f.Length - 14)))
            ' Rows that were refused or failed stay in the list, while saved rows are removed.
            Assert.Equal({"TRS999998;0;0", "TRS999999;4;1"}, Rows(aForm))
        End Using
    End Sub

    <Fact>
    Public Sub LoadList_YesReplacesNoAddsCancelLeaves()
        Using aForm As frmMain = OpenForm()
            Dim aFolder As String = ChooseFolder(aForm)
            Invoke(aForm, "AddNewRef", "TRS000301", "0")
            Invoke(aForm, "AddNewRef", "TRS000302", "4")
            Dim aSaved As String() = Rows(aForm)
            Click(aForm.btnSaveSubmissions)
            aForm.OpenFileDialog1.FileName = Directory.GetFiles(Path.Combine(aFolder, "SubmissionList")).Single()
            ' No appends the loaded rows, so the two saved rows appear twice. Yes then replaces
            ' the list with the file's rows.
            Click(aForm.btnLoadSubMissions, DialogResult.OK, DialogResult.No)
            Assert.Equal(aSaved.Concat(aSaved), Rows(aForm))
            Click(aForm.btnLoadSubMissions, DialogResult.OK, DialogResult.Yes)
            Assert.Equal(aSaved, Rows(aForm))
            ' Cancel on the question still counts two windows, the open dialog and the question,
            ' and leaves the rows as they were.
            Assert.Equal(2, Click(aForm.btnLoadSubMissions, DialogResult.OK, DialogResult.Cancel).Count)
            Assert.Equal(aSaved, Rows(aForm))
        End Using
    End Sub

    <Fact>
    Public Sub MissingInput_IsRefusedWithAMessage()
        Using aForm As frmMain = OpenForm()
            ' Cancelling the file dialog first reports the dialog's title "Open", then the warning
            ' box.
            Assert.Equal({"Open", "Πρέπει να επιλέξτε αρχείο!!!"}, Click(aForm.btnSelectFile, DialogResult.Cancel))
            For Each aSend As Button In {aForm.btnCAPICOMSign, aForm.btnNETSign, aForm.btnSendData}
                Assert.Equal({NO_FILE}, Click(aSend))
            Next
            Assert.Equal({NO_ROW}, Click(aForm.btnCheckStatus))
            ' A folder that does not exist is refused before any row check. With a real folder,
            ' GetResults then reaches the row check.
            aForm.txtSaveDir.Text = "/nonexistent/results"
            For Each aButton As Button In {aForm.btnGetResults, aForm.btnExportMessages, aForm.btnLoadSubMissions}
                Assert.Equal({NO_FOLDER}, Click(aButton))
            Next
            aForm.txtSaveDir.Text = NewFolder()
            Assert.Equal({NO_ROW}, Click(aForm.btnGetResults))
            ' With a blank URL, each of the six buttons shows the URL warning even though no file
            ' or row is chosen, so the URL check comes first.
            aForm.txtTRSWSDL.Text = " "
            For Each aButton As Button In {aForm.btnCheckServiceStatus, aForm.btnCAPICOMSign, aForm.btnNETSign, aForm.btnSendData, aForm.btnCheckStatus, aForm.btnGetResults}
                Assert.Equal({NO_URL}, Click(aButton))
            Next
            ' None of the refused actions added a row.
            Assert.Empty(Rows(aForm))
        End Using
    End Sub

    <Fact>
    Public Sub ServiceErrors_ReachTheMessages()
        Using aForm As frmMain = OpenForm()
            Invoke(aForm, "AddNewRef", "TRS999999", "0")
            aForm.lsvRefNos.Items(0).Selected = True
            Assert.EndsWith("Error:Unknown submission reference: TRS999999", Click(aForm.btnCheckStatus).Single())
            Assert.EndsWith("TRS999999 Error:Unknown submission reference: TRS999999", aForm.lstinfo.Items(0).ToString())
            Assert.Equal({"TRS999999;0;0"}, Rows(aForm))
            ' Nothing listens on port 1, so the connection fails. The box shows the handler name,
            ' a CRLF, then the reason, and the log joins the two with " - ".
            aForm.txtTRSWSDL.Text = "http://localhost:1/trs/IFWSSoapHttpPort?wsdl"
            Dim aReason As String = Click(aForm.btnCheckServiceStatus).Single()
            Assert.StartsWith("btnCheckServiceStatus_Click" & vbCrLf, aReason)
            Assert.EndsWith("btnCheckServiceStatus_Click - " & aReason.Split({vbCrLf}, StringSplitOptions.None)(1), aForm.lstinfo.Items(1).ToString())
            Assert.Equal(Color.FromArgb(255, 255, 128, 128).ToArgb(), aForm.btnCheckServiceStatus.BackColor.ToArgb())
            Assert.Equal("TRS Client", aForm.Text)
            ChooseReport(aForm, "T1;buy;100")
            ' Sending to the dead URL shows the send error and adds no row.
            Assert.StartsWith("Λάθος κατά την αποστολή των δεδομένων!", Click(aForm.btnSendData).Single())
            Assert.Equal({"TRS999999;0;0"}, Rows(aForm))
        End Using
    End Sub

    <Fact>
    Public Sub SigningFailures_GiveTheReasonAndSendNothing()
        Using aForm As frmMain = OpenForm()
            ChooseReport(aForm, "T1;buy;100")
            ' Cancel in the picker makes frmSigner.SignData return False with "No certificate was
            ' chosen.", which the form appends to its own text.
            Assert.Equal({"Επιλογή Πιστοποιητικού", "btnNETSign_Click.Ανεπιτυχής προσπάθεια υπογραφής!No certificate was chosen."},
                         Click(aForm.btnNETSign, DialogResult.Cancel))
            ' Mono keeps the current user's My store in this folder. Moving it aside leaves both
            ' signing paths with no certificate that has a private key.
            Dim aStore As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ".mono", "certs", "My")
            Directory.Move(aStore, aStore & ".aside")
            Try
                Assert.Equal({"ΑΝΕΠΙΤΥΧΗΣ ΠΡΟΣΠΑΘΕΙΑ ΥΠΟΓΡΑΦΗΣ!!!No HERMES certificate with a private key in the personal store."}, Click(aForm.btnCAPICOMSign))
                Assert.Equal({"btnNETSign_Click.Ανεπιτυχής προσπάθεια υπογραφής!No certificate with a private key in the personal store."}, Click(aForm.btnNETSign))
            Finally
                ' The Finally block restores the store even when an assertion fails. Any store
                ' made in the meantime is deleted first, so the Move back does not fail on an
                ' existing folder.
                If Directory.Exists(aStore) Then Directory.Delete(aStore, True)
                Directory.Move(aStore & ".aside", aStore)
            End Try
            Assert.Empty(Rows(aForm))
        End Using
    End Sub
End Class
