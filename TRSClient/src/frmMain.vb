' Runs a desktop client that sends a chosen file to a web service through the IFWS class, either
' signed (by Signer or by frmSigner) or unsigned, and tracks the reference numbers the service
' returns. All uploads build the same XML envelope in PrepareSubmissionXML and add the returned
' reference to lsvRefNos with a numeric condition code. Condition checks update those codes, and a
' results request is allowed only for rows at CONDITION_FIRST_VALID or above; rows whose results
' are saved are set to CONDITION_TO_REMOVE and then removed. Settings are read from the registry
' on Load and written back on closing. Each step also logs a timestamped line to lstinfo, which
' can be exported with the reference list under the save folder.
Imports System.IO
Imports Microsoft.Win32

Public Class frmMain
    ''' <summary>
    ''' Condition codes are held as text in the second column of lsvRefNos and compared as numbers:
    ''' 0 is given to every new upload, 4 and above allows a results request and the "valid" icon,
    ''' and 9 marks a row to be dropped after its results are saved.
    ''' </summary>
    Private Const CONDITION_INITIAL As Integer = 0
    Private Const CONDITION_FIRST_VALID As Integer = 4
    Private Const CONDITION_TO_REMOVE As Integer = 9
    ''' <summary>
    ''' Subfolder names under the save folder. FixPath adds a trailing backslash where a full path
    ''' is built from them.
    ''' </summary>
    Private Const FOLDER_LOGS As String = "Logs"
    Private Const FOLDER_SUBMISSIONS_LIST As String = "SubmissionList"

    Private Sub btnCheckServiceStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckServiceStatus.Click
        'Διαβάζει και ελέγχει τη διαθεσιμότητα του WEB SERVICE και επιστρέφει την έκδοση του 
        If txtTRSWSDL.Text.Trim = "" Then
            MsgBox("Παρακαλώ συμπληρώστε το URL για το WSDL του WEB SERVICE! (TRS Service WSDL URL) ")
        Else
            ' A new IFWS instance is made per click. xmlDoc starts empty, and whatever text the
            ' call leaves in it is shown in the title bar and the log.
            Dim C As New IFWS
            Dim xmlDoc As String = ""
            If C.CheckServiceCondition(txtTRSWSDL.Text.Trim, xmlDoc) Then
                ' The button turns light green on success and light red on failure, so the last
                ' check result stays visible.
                btnCheckServiceStatus.BackColor = Color.FromArgb(255, 192, 255, 192)
                Me.Text = "TRS Client - " & xmlDoc
                AddInfoItem("SYSTEM OK." + xmlDoc)
            Else
                btnCheckServiceStatus.BackColor = Color.FromArgb(255, 255, 128, 128)
                Me.Text = "TRS Client"
                MsgBox("btnCheckServiceStatus_Click" & vbCrLf & C.ErrMessage)
                AddInfoItem("btnCheckServiceStatus_Click - " + C.ErrMessage)
            End If
            C = Nothing
        End If
    End Sub

    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFile.Click
        'Επιλέγει το αρχείο που περιέχει τα προς υποβολή στοιχεία, το ανοίγει και προβάλει το περιεχόμενο του αρχείου στην οθόνη. 
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.ShowDialog()
        Dim aStream As IO.FileStream
        Dim rStream As IO.StreamReader

        ' A file is read only when FileName differs from the literal "OpenFileDialog1"; otherwise
        ' the selected-file box is cleared.
        If OpenFileDialog1.FileName <> "OpenFileDialog1" Then
            txtSelectedFile.Text = OpenFileDialog1.FileName
            ' The whole file is loaded into txtFileContent. The sign and send handlers test only
            ' that this box is not blank, then open the file again from txtSelectedFile.
            aStream = New IO.FileStream(txtSelectedFile.Text, IO.FileMode.Open, IO.FileAccess.Read)
            rStream = New IO.StreamReader(aStream)
            txtSelectedFile.Text = OpenFileDialog1.FileName
            Try
                txtFileContent.Text = rStream.ReadToEnd
                rStream.Close()
                aStream.Close()
            Catch ex As Exception
                MsgBox("Λάθος κατά το άνοιγμα του αρχείου!" & vbCrLf & ex.Message)
                AddInfoItem("btnSelectFile_Click.Error:" + ex.Message)
            Finally
                rStream = Nothing
                aStream = Nothing
            End Try
        Else
            txtSelectedFile.Text = ""
            MsgBox("Πρέπει να επιλέξτε αρχείο!!!")
        End If
    End Sub

    Private Sub btnCAPICOMSign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCAPICOMSign.Click

        If txtTRSWSDL.Text.Trim = "" Then
            MsgBox("Παρακαλώ συμπληρώστε το URL για το WSDL του WEB SERVICE! (TRS Service WSDL URL) ")
        ElseIf txtFileContent.Text.Trim = "" Then
            MsgBox("Παρακαλώ επιλέξτε αρχείο!")
        Else
            Dim aStream As IO.FileStream
            Dim rStream As IO.BinaryReader
            Dim theSignedData As String
            ' i is a step marker. It is set as each stage is reached, so the catch message shows
            ' in brackets how far the click got. For example, "(4)" means the file was opened and
            ' the signer options were set, but the bytes were not yet decoded.
            Dim i As String = "1"
            i = "2"
            Try
                Dim a As Boolean
                aStream = New IO.FileStream(txtSelectedFile.Text, IO.FileMode.Open, IO.FileAccess.Read)
                rStream = New IO.BinaryReader(aStream)
                i = "3"
                'true prints the cert but a dialog box appears.
                'False doesnt appear but still you dont see the certificate
                a = Signer.ViewData(True)
                ' These signer options are set before Sign is called, so they apply to this
                ' signing.
                a = Signer.UseOnlyHERMESCertificates(True)
                a = Signer.IsUtf8Encoded(True)
                i = "4"
                ' A VB array bound is the upper index, so Length - 1 gives exactly Length bytes. A
                ' 10-byte file gives indices 0 to 9, filled by the single Read that follows.
                Dim DataToSign As Byte() = New Byte(aStream.Length - 1) {}
                rStream.BaseStream.Read(DataToSign, 0, aStream.Length)
                i = "5"
                ' The bytes are decoded as UTF-8, as IsUtf8Encoded tells the signer, before they
                ' are passed to Sign as a string.
                Dim res As String = System.Text.Encoding.UTF8.GetString(DataToSign)

                i = "6"
                ' Sign counts as successful only when it returns 1. Any other value logs and shows
                ' Signer.ErrMessage and skips the upload.
                If Signer.Sign(res) <> 1 Then
                    AddInfoItem("btnCAPICOMSign.Click " & Signer.ErrMessage)
                    MsgBox("ΑΝΕΠΙΤΥΧΗΣ ΠΡΟΣΠΑΘΕΙΑ ΥΠΟΓΡΑΦΗΣ!!!" & Signer.ErrMessage)
                Else
                    i = "7"
                    theSignedData = Signer.SignedData()
                    Dim xmlDoc As String = ""
                    Dim xmlSubmissionToSend As String

                    i = "8"
                    ' Type 1 puts the signature text directly inside SignedData. An empty result
                    ' means the signature text was blank.
                    xmlSubmissionToSend = PrepareSubmissionXML(theSignedData, 1)
                    If xmlSubmissionToSend.Trim <> "" Then

                        Dim C As New IFWS
                        If C.SubmitData(txtTRSWSDL.Text.Trim, xmlSubmissionToSend, xmlDoc) Then
                            ' A successful upload adds the returned reference as a new row with
                            ' condition 0, the "not yet valid" icon.
                            AddNewRef(xmlDoc, CONDITION_INITIAL)
                            AddInfoItem("New Submission accepted.Refno:" & xmlDoc)
                        Else
                            MsgBox("Λάθος κατά την αποστολή των δεδομένων!" & vbCrLf & C.ErrMessage)
                            AddInfoItem("btnCAPICOMSign_ClickNew" & C.ErrMessage)
                        End If
                        C = Nothing
                    Else
                        AddInfoItem("btnCAPICOMSign.Click - PrepareSubmissionXML - NO XML CREATED!")
                    End If
                End If

                rStream.Close()
                aStream.Close()
            Catch ex As Exception
                MsgBox("btnCAPICOMSign_Click." & "Πρόβλημα στην δηνιουργία της υπογράφής!" & "(" + i + ")" & vbCrLf & ex.Message)
            Finally
                ' This runs on both the success and the exception path. Closing a FileStream that
                ' was already closed in the Try does nothing, so the stream is released either
                ' way.
                If aStream IsNot Nothing Then aStream.Close()
                rStream = Nothing
                aStream = Nothing
            End Try
        End If
    End Sub

    Private Sub btnNETSign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNETSign.Click
        If txtTRSWSDL.Text.Trim = "" Then
            MsgBox("Παρακαλώ συμπληρώστε το URL για το WSDL του WEB SERVICE! (TRS Service WSDL URL) ")
        ElseIf txtFileContent.Text.Trim = "" Then
            MsgBox("Παρακαλώ επιλέξτε αρχείο!")
        Else
            Dim aStream As IO.FileStream
            Dim rStream As IO.BinaryReader
            Dim i As String = "1"
            Try
                aStream = New IO.FileStream(txtSelectedFile.Text, IO.FileMode.Open, IO.FileAccess.Read)
                rStream = New IO.BinaryReader(aStream)
                i = "4"
                ' The raw file bytes go to frmSigner.SignData without decoding. Only after it
                ' reports success is frmSigner.SignedData read and wrapped as type 1.
                Dim DataToSign As Byte() = New Byte(aStream.Length - 1) {}
                rStream.BaseStream.Read(DataToSign, 0, aStream.Length)
                If Not frmSigner.SignData(DataToSign) Then
                    MsgBox("btnNETSign_Click.Ανεπιτυχής προσπάθεια υπογραφής!" + frmSigner.ErrMessage)
                    AddInfoItem(frmSigner.ErrMessage)
                Else
                    i = "5"
                    Dim xmlSubmissionToSend As String
                    xmlSubmissionToSend = PrepareSubmissionXML(frmSigner.SignedData, 1)
                    If xmlSubmissionToSend.Trim <> "" Then
                        Dim C As New IFWS
                        Dim xmlDoc As String

                        i = "6"
                        xmlDoc = ""
                        If C.SubmitData(txtTRSWSDL.Text.Trim, xmlSubmissionToSend, xmlDoc) Then
                            AddNewRef(xmlDoc, CONDITION_INITIAL)
                            AddInfoItem("New Submission accepted.Refno:" & xmlDoc)
                        Else
                            MsgBox("Λάθος κατά την αποστολή των δεδομένων!" & vbCrLf & C.ErrMessage)
                            AddInfoItem("btnNETSign_Click" & C.ErrMessage)
                        End If
                        C = Nothing
                    Else
                        AddInfoItem("btnNETSign_Click - PrepareSubmissionXML - NO XML CREATED!")
                    End If
                End If
                rStream.Close()
                rStream = Nothing
                aStream.Close()
            Catch ex As Exception
                MsgBox("btnNETSign_Click.Πρόβλημα στην υποβολή των στοιχείων!" + "(" + i + ")" + vbCrLf + ex.Message)
                AddInfoItem("btnNETSign_Click.Πρόβλημα στην υποβολή των στοιχείων!" + "(" + i + ")" + ex.Message)
            Finally
                If aStream IsNot Nothing Then aStream.Close()
                aStream = Nothing
            End Try
        End If
    End Sub

    Private Sub btnSendData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendData.Click
        'Αποστέλλει τα στοιχεία στο WEB SERVICE χωρίς να πραγματοποιηθεί ηλεκτρονική υπογραφή.

        If txtTRSWSDL.Text.Trim = "" Then
            MsgBox("Παρακαλώ συμπληρώστε το URL για το WSDL του WEB SERVICE! (TRS Service WSDL URL) ")
        ElseIf txtFileContent.Text.Trim = "" Then
            MsgBox("Παρακαλώ επιλέξτε αρχείο!")
        Else
            Dim i As String = "1"
            Dim aStream As IO.FileStream
            Try
                i = "2"
                aStream = New IO.FileStream(txtSelectedFile.Text, IO.FileMode.Open, IO.FileAccess.Read)
                i = "3"
                ' StreamReader decodes the file as text, detecting UTF-8 by default. The text is
                ' then wrapped as type 0, inside a CDATA section.
                Dim rStream As New IO.StreamReader(aStream)
                Dim theSubmissionData As String
                Dim xmlSubmissionToSend As String

                i = "4"
                theSubmissionData = rStream.ReadToEnd()
                i = "5"
                xmlSubmissionToSend = PrepareSubmissionXML(theSubmissionData, 0)
                If xmlSubmissionToSend.Trim <> "" Then
                    Dim C As New IFWS
                    Dim xmlDoc As String

                    i = "6"
                    xmlDoc = ""
                    If C.SubmitData(txtTRSWSDL.Text.Trim, xmlSubmissionToSend, xmlDoc) Then
                        AddNewRef(xmlDoc, CONDITION_INITIAL)
                        AddInfoItem("New Submission accepted.Refno:" & xmlDoc)
                    Else
                        MsgBox("Λάθος κατά την αποστολή των δεδομένων!" & vbCrLf & C.ErrMessage)
                        AddInfoItem("btnSendData_Click" & C.ErrMessage)
                    End If
                    C = Nothing
                Else
                    AddInfoItem("btnSendData_Click - PrepareSubmissionXML - NO XML CREATED!")
                End If

                rStream.Close()
                aStream.Close()
                rStream = Nothing
            Catch ex As Exception
                MsgBox("btnSendData_Click." & "Πρόβλημα στην υποβολή των στοιχείων!" + "(" + i + ")" & vbCrLf & ex.Message)
                AddInfoItem("btnSendData_Click." & "Πρόβλημα στην υποβολή των στοιχείων!" + "(" + i + ")" + ex.Message)
            Finally
                If aStream IsNot Nothing Then aStream.Close()
                aStream = Nothing
            End Try
        End If
    End Sub

    Private Sub btnCheckStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckStatus.Click
        'For each Αναφ.Αριθμό αποστολής
        'End For
        'Επιστρέφει την κατάσταση της αποστολής. 
        If txtTRSWSDL.Text.Trim = "" Then
            MsgBox("Παρακαλώ συμπληρώστε το URL για το WSDL του WEB SERVICE! (TRS Service WSDL URL) ")
        Else
            If lsvRefNos.SelectedItems.Count > 0 Then
                Dim xmlDoc As String
                Dim sRef As String
                Dim C As New IFWS
                ' Each selected row is checked on its own, and a failure on one row does not stop
                ' the others. xmlDoc is first set to the row's current condition and sent with the
                ' reference.
                For i As Integer = 0 To lsvRefNos.SelectedItems.Count - 1
                    sRef = lsvRefNos.SelectedItems(i).Text
                    xmlDoc = lsvRefNos.SelectedItems(i).SubItems(1).Text
                    If C.CheckItemCondition(txtTRSWSDL.Text.Trim, sRef, xmlDoc) Then
                        ' The text returned in xmlDoc becomes the row's new condition. For
                        ' example, a returned "4" switches the row to the "valid" icon.
                        ChangeItemCondition(lsvRefNos.SelectedItems(i).Index, xmlDoc)
                        AddInfoItem("Condition Check - " + lsvRefNos.SelectedItems(i).Text + " Condition : " + xmlDoc)
                    Else
                        MsgBox("btnCheckStatus_Click.Ανεπιτυχής έλεγχος κατάστασης υποβολής!" & sRef & vbCrLf & "Error:" & C.ErrMessage)
                        AddInfoItem("btnCheckStatus_Click.Unable to check status." & sRef & " Error:" + C.ErrMessage)
                    End If
                Next
                C = Nothing
            Else
                MsgBox("Παρακαλώ επιλέξτε κάποια εγγράφή πρώτα!")
            End If
        End If
    End Sub

    Private Sub btnGetResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetResults.Click
        'Ανακαλεί  τα αποτελέσματα που αφορούν το συγκεκριμένο αριθμό πρωτοκόλλου
        ' For each Αναφ.Αριθμό αποστολής
        ' End For
        If txtTRSWSDL.Text.Trim = "" Then
            MsgBox("Παρακαλώ συμπληρώστε το URL για το WSDL του WEB SERVICE! (TRS Service WSDL URL) ")
        ElseIf Not Directory.Exists(txtSaveDir.Text.Trim) Then
            MsgBox("Παρακαλώ ορίστε το ΣΩΣΤΟ Φάκελο Αποτελεσμάτων! (TRS Service WSDL URL)")
        ElseIf lsvRefNos.SelectedItems.Count > 0 Then
            Dim C As New IFWS
            Dim sCondition As String
            Dim sRef As String
            For i As Integer = 0 To lsvRefNos.SelectedItems.Count - 1
                sRef = lsvRefNos.SelectedItems(i).Text
                sCondition = lsvRefNos.SelectedItems(i).SubItems(1).Text
                Dim xmlDoc As String = ""
                ' Rows below CONDITION_FIRST_VALID are refused one by one, and the other selected
                ' rows still go ahead.
                If IsNumeric(sCondition) AndAlso CInt(sCondition) >= CONDITION_FIRST_VALID Then
                    If C.GetSubmisionResults(txtTRSWSDL.Text.Trim, sRef, xmlDoc) Then
                        AddInfoItem(lsvRefNos.SelectedItems(i).Text + " Submission Results Received")
                        ' A row is marked 9 only once its result file has been written. If the
                        ' save fails, the row keeps its condition and can be requested again.
                        If SaveResultFile(sRef, xmlDoc) Then
                            'Edo 9a diagrafw to Refno
                            ChangeItemCondition(lsvRefNos.SelectedItems(i).Index, CONDITION_TO_REMOVE)
                        End If
                    Else
                        MsgBox("btnGetResults_Click.Ανεπιτυχής έλεγχος ανάκλησης αποτελεσμάτων υποβολής!" & sRef & vbCrLf & "Error:" & C.ErrMessage)
                        AddInfoItem("btnGetResults_Click.Unable to check results." & sRef & " Error:" + C.ErrMessage)
                    End If
                Else
                    MsgBox("Δεν μπορείτε να καλέσετε για τα αποτελέσματα αποστολής με κατάσταση " & sCondition)
                End If
            Next
            C = Nothing
            ' Removal is done in a second pass after the index loop has finished, so the indexes
            ' used by ChangeItemCondition in the first loop still point at the right rows. Only
            ' rows now holding 9 are removed.
            For Each lwi As ListViewItem In lsvRefNos.SelectedItems
                If IsNumeric(lwi.SubItems(1).Text) AndAlso CDbl(lwi.SubItems(1).Text) = CONDITION_TO_REMOVE Then
                    lwi.Remove()
                End If
            Next
        Else
            MsgBox("Παρακαλώ επιλέξτε κάποια εγγράφή πρώτα!")
        End If

    End Sub

    ''' <summary>
    ''' Builds the same EKSubmission envelope for every upload, with firm identification and
    ''' submission key taken trimmed from the text boxes. atype 1 puts the data as-is inside
    ''' SignedData; any other value wraps it in CDATA inside UnsignedData. Blank or whitespace-only
    ''' data returns an empty string, which callers treat as "no XML created".
    ''' </summary>
    Private Function PrepareSubmissionXML(ByVal theSignedData As String, ByVal atype As Byte) As String
        'Fill up the Signed Data XML structure
        'Ftiaxnei to Submission file gia na apotalei
        Dim theRetVal As String = ""

        If theSignedData.Trim <> "" Then
            If atype = 1 Then
                theRetVal = "<?xml version=""1.0"" encoding=""UTF-8""?>" + vbCrLf + _
                            "<EKSubmission Version=""1.1"">" + vbCrLf + _
                            "<ReportingFirmIdentification>" + txtReportingFirmIdentification.Text.Trim + "</ReportingFirmIdentification>" + vbCrLf + _
                            "<ReportingFirmSubmissionKey>" + txtReportingFirmSubmissionKey.Text.Trim + "</ReportingFirmSubmissionKey>" + vbCrLf + _
                            "<SubmissionData>" + vbCrLf + _
                            "<SignedData>" + theSignedData + "</SignedData>" + vbCrLf + _
                            "</SubmissionData>" + vbCrLf + _
                            "</EKSubmission>"
            Else
                theRetVal = "<?xml version=""1.0"" encoding=""UTF-8""?>" + vbCrLf + _
                            "<EKSubmission Version=""1.1"">" + vbCrLf + _
                            "<ReportingFirmIdentification>" + txtReportingFirmIdentification.Text.Trim + "</ReportingFirmIdentification>" + vbCrLf + _
                            "<ReportingFirmSubmissionKey>" + txtReportingFirmSubmissionKey.Text.Trim + "</ReportingFirmSubmissionKey>" + vbCrLf + _
                            "<SubmissionData>" + vbCrLf + _
                            "<UnsignedData><![CDATA[" + theSignedData + "]]></UnsignedData>" + vbCrLf + _
                            "</SubmissionData>" + vbCrLf + _
                            "</EKSubmission>"
            End If
        End If
        Return theRetVal

    End Function

    Private Sub CreateNewDirectories()
        ' The path is normalised first so the folder names are joined after a backslash. For
        ' example, "D:\Out" gives "D:\Out\Logs".
        txtSaveDir.Text = FixPath(txtSaveDir.Text)
        ' On Error Resume Next lets the second MkDir run even when the first folder already exists
        ' or cannot be made. Err.Clear then drops that error.
        On Error Resume Next
        MkDir(txtSaveDir.Text & FOLDER_LOGS)
        MkDir(txtSaveDir.Text & FOLDER_SUBMISSIONS_LIST)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Trims the path and ensures it ends with a backslash. For example, "C:\Data " gives
    ''' "C:\Data\", while "C:\" is returned unchanged. After trimming the path must not be empty, or
    ''' Substring with a start of -1 throws.
    ''' </summary>
    Public Function FixPath(ByVal aPath As String) As String
        aPath = aPath.Trim
        If aPath.Substring(aPath.Length - 1, 1) <> "\" Then
            aPath &= "\"
        End If
        Return aPath
    End Function

    ''' <summary>
    ''' ReadEntries True loads the four settings into the text boxes, using the given defaults for
    ''' missing values. False writes the current trimmed box values. Either way, the key under
    ''' LocalMachine\SOFTWARE is created first if it cannot be opened.
    ''' </summary>
    Private Sub RegistryEntries(ByVal ReadEntries As Boolean)
        Dim pRegistry As RegistryKey
        If Not RegSubKeyExists() Then
            pRegistry = Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
            pRegistry.CreateSubKey("IFWS_Clent")
            pRegistry.Close()
        End If
        If ReadEntries Then
            pRegistry = Registry.LocalMachine.OpenSubKey("Software\IFWS_Clent", True)
            ' GetValue returns the second argument when the value name is absent, so a fresh key
            ' still fills every box.
            txtTRSWSDL.Text = pRegistry.GetValue("TRSWSDL", "https://trs-server.example/trs/IFWSSoapHttpPort?wsdl")
            txtReportingFirmIdentification.Text = pRegistry.GetValue("ReportingFirmIdentification", "EXMPGRAAXXX")
            txtReportingFirmSubmissionKey.Text = pRegistry.GetValue("ReportingFirmSubmissionKey", "R0000000001")
            txtSaveDir.Text = pRegistry.GetValue("SaveDir", "C:\")
            pRegistry.Close()
        Else
            pRegistry = Registry.LocalMachine.OpenSubKey("Software\IFWS_Clent", True)
            pRegistry.SetValue("TRSWSDL", txtTRSWSDL.Text.Trim)
            pRegistry.SetValue("ReportingFirmIdentification", txtReportingFirmIdentification.Text.Trim)
            pRegistry.SetValue("ReportingFirmSubmissionKey", txtReportingFirmSubmissionKey.Text.Trim)
            pRegistry.SetValue("SaveDir", txtSaveDir.Text.Trim)
            pRegistry.Close()
        End If
        pRegistry = Nothing
    End Sub

    ''' <summary>
    ''' Returns True only when the key opens and a value can be read from it. OpenSubKey returns
    ''' Nothing for a missing key, so GetValue then throws, the empty Catch swallows it, and the
    ''' result stays False. Any other exception, such as lack of write access for the True argument,
    ''' also gives False.
    ''' </summary>
    Private Function RegSubKeyExists() As Boolean
        Dim pRegistry As RegistryKey
        Dim url As String = ""
        Dim retVal As Boolean = False
        Try
            pRegistry = Registry.LocalMachine.OpenSubKey("Software\IFWS_Clent", True)
            url = pRegistry.GetValue("TRSWSDL", "https://trs-server.example/trs/IFWSSoapHttpPort?wsdl")
            retVal = True
            pRegistry.Close()
        Catch ex As Exception

        Finally
            pRegistry = Nothing
        End Try
        Return retVal
    End Function

    Private Function SaveResultFile(ByVal aRefNo As String, ByVal aResult As String) As Boolean
        'Για κάθε αποτέλεσμα που ανακαλούμε, δημιουργεί ένα αρχείο 
        'οπού σώζονται τα αποτελέσματα.
        Dim theFile As String = FixPath(txtSaveDir.Text.Trim) + Format(Date.Now, "yyyyMMdd_HHmmss") + "_" + aRefNo + ".txt"
        Dim res As Boolean = False
        Dim aStream As IO.FileStream
        Dim rStream As IO.StreamWriter
        Try
            aStream = New IO.FileStream(theFile, IO.FileMode.Create, IO.FileAccess.Write)
            rStream = New IO.StreamWriter(aStream)
            rStream.Write(aResult)
            rStream.Flush()
            rStream.Close()
            aStream.Close()
            ' res becomes True only after the writer is flushed and both streams are closed.
            ' btnGetResults relies on this to decide whether to mark the row for removal.
            res = True
        Catch ex As Exception
            MsgBox("SaveResultFile.Αδύνατη η εγγραφή του αποτελέσματος για την αποστολή " & aRefNo & vbCrLf & "Error:" & ex.Message)
            AddInfoItem("SaveResultFile.Unable to create result file for submission " & aRefNo & "Error:" + ex.Message)
        Finally
            rStream = Nothing
            aStream = Nothing
        End Try
        Return res
    End Function

    Private Sub btnSaveSubmissions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSubmissions.Click
        'V0.4: Exports the current Submission List to a temp file.

        Dim theList() As String
        ' With an empty list nothing happens, not even a message.
        If lsvRefNos.Items.Count > 0 Then
            If Not Directory.Exists(txtSaveDir.Text.Trim) Then
                MsgBox("Παρακαλώ ορίστε το ΣΩΣΤΟ Φάκελο Αποτελεσμάτων! (TRS Service WSDL URL)")
            Else
                For i As Integer = 0 To lsvRefNos.Items.Count - 1
                    ' The array grows by one slot per row and keeps the earlier entries. Each line
                    ' is "reference;condition", the format btnLoadSubMissions splits on ";".
                    ReDim Preserve theList(i)
                    theList(i) = lsvRefNos.Items(i).Text & ";" & lsvRefNos.Items(i).SubItems(1).Text
                Next
                ' Writes to <save folder>\SubmissionList\<timestamp>SubList.txt. The subfolder
                ' must already exist, as made by CreateNewDirectories; otherwise the FileStream
                ' throws and the catch reports it.
                Dim theFile As String = FixPath(txtSaveDir.Text.Trim) + FixPath(FOLDER_SUBMISSIONS_LIST) + Format(Date.Now, "yyyyMMdd_HHmmss") + "SubList.txt"
                Dim aStream As IO.FileStream
                Dim rStream As IO.StreamWriter
                Try
                    aStream = New IO.FileStream(theFile, IO.FileMode.Create, IO.FileAccess.Write)
                    rStream = New IO.StreamWriter(aStream)
                    For i As Integer = 0 To theList.Length - 1
                        rStream.Write(theList(i))
                        rStream.WriteLine()
                        rStream.Flush()
                    Next
                    rStream.Close()
                    aStream.Close()
                    MsgBox("EXPORT COMPLETED AS " & theFile)
                Catch ex As Exception
                    MsgBox("btnSaveSubmissions_Click.Αδύνατη η δημιουργία της λίστας αποστολών. " & theFile & vbCrLf & "Error:" & ex.Message)
                    AddInfoItem("btnSaveSubmissions_Click.Unable to create submissions file " & theFile & "Error:" + ex.Message)
                Finally
                    rStream = Nothing
                    aStream = Nothing
                End Try
            End If
        End If
    End Sub

    Private Sub btnLoadSubMissions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadSubMissions.Click
        ' Upload the Srings from Txt File to list
        Dim aStream As IO.FileStream
        Dim rStream As IO.StreamReader

        If Not Directory.Exists(txtSaveDir.Text.Trim) Then
            MsgBox("Παρακαλώ ορίστε το ΣΩΣΤΟ Φάκελο Αποτελεσμάτων! (TRS Service WSDL URL)")
        Else
            OpenFileDialog1.Multiselect = False
            ' The dialog opens in the SubmissionList subfolder, where btnSaveSubmissions writes
            ' its exports.
            OpenFileDialog1.InitialDirectory = FixPath(txtSaveDir.Text.Trim) & FOLDER_SUBMISSIONS_LIST
            OpenFileDialog1.ShowDialog()
            If OpenFileDialog1.FileName <> "OpenFileDialog1" Then
                Dim theFile = OpenFileDialog1.FileName
                aStream = New IO.FileStream(theFile, IO.FileMode.Open, IO.FileAccess.Read)
                rStream = New IO.StreamReader(aStream)
                ' Yes replaces the current rows, No appends the file's rows to them, and Cancel
                ' closes the reader and leaves without importing.
                Select Case MsgBox("Οι υπάρχουσες εγγραφές της λίστας να διαγραφούν;", MsgBoxStyle.YesNoCancel)
                    Case MsgBoxResult.Yes
                        lsvRefNos.Items.Clear()
                    Case MsgBoxResult.No

                    Case MsgBoxResult.Cancel
                        rStream.Close()
                        Exit Sub
                End Select
                Try
                    Dim vals() As String
                    Dim line As String
                    Do While Not rStream.EndOfStream
                        line = rStream.ReadLine
                        ' Each line must hold at least one ";" with a numeric condition after it.
                        ' A line without ";" makes vals(1) out of range, and non-numeric text
                        ' makes CInt in AddNewRef throw. Either way the import stops at that line,
                        ' and rows already added stay in the list.
                        vals = line.Split(";")
                        AddNewRef(vals(0), vals(1))
                    Loop
                    rStream.Close()
                    aStream.Close()
                    MsgBox("IMPORT OF FILE " & theFile & " COMPLETED")
                Catch ex As Exception
                    MsgBox("Λάθος κατά το άνοιγμα του αρχείου!" & vbCrLf & ex.Message)
                    AddInfoItem("btnLoadSubMissions_Click.Error:" + ex.Message)
                Finally
                    rStream.Close()
                    rStream = Nothing
                    aStream = Nothing
                End Try
            Else
                MsgBox("Πρέπει να επιλέξετε αρχείο!!!")
            End If
        End If
    End Sub

    Private Sub btnExportMessages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportMessages.Click
        ' Προσθήκη σε Txt αρχείο των περιεχόμενων της Λίστας
        If Not Directory.Exists(txtSaveDir.Text.Trim) Then
            MsgBox("Παρακαλώ ορίστε το ΣΩΣΤΟ Φάκελο Αποτελεσμάτων! (TRS Service WSDL URL)")
        Else
            If lstinfo.Items.Count > 0 Then

                ' Writes to <save folder>\Logs\<timestamp>Log.txt, one lstinfo entry per line.
                ' Nothing is written when the message list is empty.
                Dim theFile As String = FixPath(txtSaveDir.Text.Trim) + FixPath(FOLDER_LOGS) + Format(Date.Now, "yyyyMMdd_HHmmss") + "Log.txt"
                Dim aStream As IO.FileStream
                Dim rStream As IO.StreamWriter
                Try
                    aStream = New IO.FileStream(theFile, IO.FileMode.Create, IO.FileAccess.Write)
                    rStream = New IO.StreamWriter(aStream)
                    For i As Integer = 0 To lstinfo.Items.Count - 1
                        rStream.Write(lstinfo.Items(i).ToString)
                        rStream.WriteLine()
                        rStream.Flush()
                    Next
                    rStream.Close()
                    aStream.Close()
                    MsgBox("EXPORT COMPLETED AS " & theFile)
                Catch ex As Exception
                    MsgBox("btnExportMessages_Click.Αδύνατη η δημιουργία του αρχείου καταγραφών. " & theFile & vbCrLf & "Error:" & ex.Message)
                    AddInfoItem("btnExportMessages_Click.Unable to create log file" & theFile & "Error:" + ex.Message)
                Finally
                    rStream = Nothing
                    aStream = Nothing
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends one row: the reference as text and the condition as the second column. The icon is
    ''' set by the numeric condition: "3" gives image 0, and "4" or "9" gives image 1. The condition
    ''' must be numeric text, because CInt converts it here.
    ''' </summary>
    Private Sub AddNewRef(ByVal aRefNo As String, ByVal aCondition As String)
        Dim lvw As New ListViewItem
        With lvw
            .Text = aRefNo
            .SubItems.Add(aCondition)
            If CInt(aCondition) < CONDITION_FIRST_VALID Then
                .ImageIndex = 0
            Else
                .ImageIndex = 1
            End If
        End With
        lsvRefNos.Items.Add(lvw)
        lvw = Nothing
    End Sub

    Private Sub AddInfoItem(ByVal amsg As String)
        ' Each entry is prefixed with the current date and time. Selecting the last item keeps the
        ' newest message in view.
        lstinfo.Items.Add(Date.Now & " : " & amsg)
        lstinfo.SelectedIndex = lstinfo.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Updates the row at list index i and its icon with the same threshold as AddNewRef. When the
    ''' Integer CONDITION_TO_REMOVE is passed, it is converted to the text "9". The text is stored
    ''' before CInt runs, so a non-numeric condition still replaces the column, and the conversion
    ''' error is only reported, not thrown.
    ''' </summary>
    Private Sub ChangeItemCondition(ByVal i As Integer, ByVal aCondition As String)
        Try
            lsvRefNos.Items(i).SubItems(1).Text = aCondition

            If CInt(aCondition) < CONDITION_FIRST_VALID Then
                lsvRefNos.Items(i).ImageIndex = 0
            Else
                lsvRefNos.Items(i).ImageIndex = 1
            End If
        Catch ex As Exception
            MsgBox("ChangeItemCondition.Error" & ex.Message)
            AddInfoItem("ChangeItemCondition.Error" & ex.Message)
        End Try

    End Sub

    Private Sub RemoveSubmissionFromList(ByVal i As Integer)
        lsvRefNos.Items(i).Remove()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Close raises FormClosing, which saves the settings to the registry. End then stops the
        ' program at once.
        Me.Close()
        End
    End Sub

    Private Sub lstinfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstinfo.Click
        ' Shows the clicked log entry in full in the label, since long entries can be cut off in
        ' the list.
        lblInfo.Text = lstinfo.SelectedItem
    End Sub

    ''' <summary>
    ''' Handles both a double-click on the box and the folder button. Only a non-empty chosen path
    ''' is applied, and the Logs and SubmissionList subfolders are made under it, so the later
    ''' exports and imports can use them.
    ''' </summary>
    Private Sub txtSaveDir_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSaveDir.DoubleClick, BtnSelectFolder.Click
        With FolderBrowserDialog1
            .Description = "Επιλέξτε ένα φάκελο στο οποίο θα αποθηκέυονται τα αρχεία!"
            .ShowNewFolderButton = True
            .ShowDialog()
            If .SelectedPath <> "" Then
                txtSaveDir.Text = FixPath(.SelectedPath)
                CreateNewDirectories()
            End If
        End With
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Settings are written on every close and read back in frmMain_Load, so the last values
        ' used carry over to the next run.
        RegistryEntries(False)
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the address, firm fields and save folder from the registry, or from the defaults,
        ' before the user can act.
        RegistryEntries(True)
    End Sub

    Private Sub lstinfo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstinfo.DoubleClick
        If lstinfo.SelectedItems.Count > 0 Then
            MsgBox(lstinfo.SelectedItem.ToString)
        End If
    End Sub
End Class
