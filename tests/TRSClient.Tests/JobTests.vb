Imports Microsoft.Win32
Imports System.Security.Cryptography.Pkcs

''' <summary>
''' One test a job of the program, through the main window as the user works it.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Starts the real executable under mono with no stored settings and polls up to 300 times, 100
    ''' ms apart (about 30 seconds), until the settings key appears or the process dies. The key
    ''' appearing is what the test takes as a finished start. Then it checks, in-process, the
    ''' defaults that a window shows when nothing is stored.
    ''' </summary>
    <Fact>
    Public Sub Start_OpensTheMainWindowWithDefaultSettings()
        ' The False argument stops DeleteSubKeyTree from throwing when the key is already absent,
        ' so a clean machine passes too.
        Registry.LocalMachine.DeleteSubKeyTree(SETTINGS_KEY, False)
        Dim aKey As RegistryKey = Nothing
        Using aProgram As Process = Process.Start(New ProcessStartInfo("mono", "TRSClient.exe") With {
                .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})
            For i As Integer = 1 To 300
                aKey = Registry.LocalMachine.OpenSubKey(SETTINGS_KEY)
                If aKey IsNot Nothing OrElse aProgram.HasExited Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' The loop also ends when the process exits, so this line tells a crash apart from a
            ' key that showed up. The program would not end by itself, hence the Kill.
            Assert.False(aProgram.HasExited)
            aProgram.Kill()
        End Using
        Assert.NotNull(aKey)
        ' The key that the real run wrote is removed again, so the window below reads no stored
        ' settings and falls back to its defaults. This call throws if the key is missing, which
        ' NotNull above has already ruled out.
        Registry.LocalMachine.DeleteSubKeyTree(SETTINGS_KEY)
        Using aForm As New frmMain
            aForm.Show()
            Assert.Equal({"https://trs-server.example/trs/IFWSSoapHttpPort?wsdl", "EXMPGRAAXXX", "R0000000001", "C:\"},
                         {aForm.txtTRSWSDL.Text, aForm.txtReportingFirmIdentification.Text, aForm.txtReportingFirmSubmissionKey.Text, aForm.txtSaveDir.Text})
            ' Rows use icon indexes 0 and 1 of this list, as the Rows checks in these tests show.
            Assert.Equal(5, aForm.ImageList1.Images.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CheckService_ShowsTheVersionAndTurnsGreen()
        Using aForm As frmMain = OpenForm()
            Click(aForm.btnCheckServiceStatus)
            Assert.Equal("TRS Client - TRS Stand-in 1.0", aForm.Text)
            Assert.EndsWith("SYSTEM OK.TRS Stand-in 1.0", aForm.lstinfo.Items(0).ToString())
            Assert.Equal(Color.FromArgb(255, 192, 255, 192).ToArgb(), aForm.btnCheckServiceStatus.BackColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ChooseFile_ShowsPathAndContent()
        Using aForm As frmMain = OpenForm()
            ' ChooseReport presets OpenFileDialog1.FileName, and Click answers the open dialog
            ' with OK by default, so the form takes that file.
            ChooseReport(aForm, "T1;buy;100")
            Assert.EndsWith("report.txt", aForm.txtSelectedFile.Text)
            Assert.Equal("T1;buy;100", aForm.txtFileContent.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SignWithSignerControl_SendsASignedSubmission()
        Using aForm As frmMain = OpenForm()
            ChooseReport(aForm, "T1;buy;100" & vbCrLf & "T2;sell;50")
            ' Empty means this button opened no modal box or dialog, so the certificate is picked
            ' without asking the user, unlike btnNETSign.
            Assert.Empty(Click(aForm.btnCAPICOMSign))
            Dim aRow As ListViewItem = aForm.lsvRefNos.Items(0)
            ' A new row starts with condition 0 until its status is queried.
            Assert.Equal("0", aRow.SubItems(1).Text)
            Dim aResults As String = ServiceResults(aRow.Text)
            Assert.Contains("ACCEPTED", aResults)
            Assert.Contains("Signed by: O=HERMES Test, CN=TRS Test Signer", aResults)
            Assert.Contains("Lines reported: 2", aResults)
            ' A UTF-8 file with Greek text is signed byte for byte, whatever the system code page.
            ChooseReport(aForm, "T3;αγορά;100")
            Assert.Empty(Click(aForm.btnCAPICOMSign))
            ' Decoding Signer.SignedData and comparing its ContentInfo.Content with
            ' File.ReadAllBytes checks the bytes themselves, not a text decoded and re-encoded
            ' through a code page.
            Dim aSigned As New SignedCms
            aSigned.Decode(Convert.FromBase64String(aForm.Signer.SignedData))
            Assert.Equal(File.ReadAllBytes(aForm.txtSelectedFile.Text), aSigned.ContentInfo.Content)
        End Using
    End Sub

    <Fact>
    Public Sub SignWithNet_SendsASignedSubmission()
        Using aForm As frmMain = OpenForm()
            ChooseReport(aForm, "T1;buy;100")
            ' The only window shown is the certificate picker. PickFirstCertificate selects index
            ' 0 and clicks its accept button, which frmSigner.SignData needs to return True.
            Assert.Equal({"Επιλογή Πιστοποιητικού"}, Click(aForm.btnNETSign, PickFirstCertificate))
            Dim aResults As String = ServiceResults(aForm.lsvRefNos.Items(0).Text)
            Assert.Contains("ACCEPTED", aResults)
            Assert.Contains("Signed by: O=HERMES Test, CN=TRS Test Signer", aResults)
        End Using
    End Sub

    <Fact>
    Public Sub SendUnsigned_SendsTheFileText()
        Using aForm As frmMain = OpenForm()
            ChooseReport(aForm, "T1;buy;100")
            Click(aForm.btnSendData)
            Dim aResults As String = ServiceResults(aForm.lsvRefNos.Items(0).Text)
            Assert.Contains("Reporting firm: EXMPGRAAXXX", aResults)
            Assert.Contains("Submission key: R0000000001", aResults)
            Assert.Contains("ACCEPTED", aResults)
            Assert.DoesNotContain("Signed by", aResults)
            Assert.EndsWith("New Submission accepted.Refno:" & aForm.lsvRefNos.Items(0).Text, aForm.lstinfo.Items(0).ToString())
        End Using
    End Sub

    <Fact>
    Public Sub CheckStatus_UpdatesConditionAndIcon()
        Using aForm As frmMain = OpenForm()
            ChooseReport(aForm, "T1;buy;100")
            Click(aForm.btnSendData)
            ' Without a selected row, btnCheckStatus only shows the "select a row" warning (see
            ' MissingInput_IsRefusedWithAMessage).
            aForm.lsvRefNos.Items(0).Selected = True
            Click(aForm.btnCheckStatus)
            Assert.Equal({aForm.lsvRefNos.Items(0).Text & ";4;1"}, Rows(aForm))
        End Using
    End Sub

    <Fact>
    Public Sub GetResults_SavesTheFileAndRemovesTheRow()
        Using aForm As frmMain = OpenForm()
            ChooseReport(aForm, "T1;buy;100")
            Click(aForm.btnSendData)
            Dim aRefNo As String = aForm.lsvRefNos.Items(0).Text
            aForm.lsvRefNos.Items(0).Selected = True
            ' The status check comes first because results are refused for rows whose condition is
            ' below 4.
            Click(aForm.btnCheckStatus)
            aForm.txtSaveDir.Text = NewFolder()
            Click(aForm.btnGetResults)
            Dim aSaved As String = Directory.GetFiles(aForm.txtSaveDir.Text).Single()
            ' The name is eight digits, an underscore, six digits, an underscore, then the
            ' reference and ".txt".
            Assert.Matches("^\d{8}_\d{6}_" & aRefNo & "\.txt$", Path.GetFileName(aSaved))
            Assert.Equal(ServiceResults(aRefNo), File.ReadAllText(aSaved))
            Assert.Empty(Rows(aForm))
        End Using
    End Sub

    <Fact>
    Public Sub ChooseFolder_SetsItAndMakesItsSubfolders()
        Using aForm As frmMain = OpenForm()
            Dim aFolder As String = ChooseFolder(aForm)
            ' The chosen folder comes back with one trailing backslash, and its Logs and
            ' SubmissionList subfolders are created at once.
            Assert.Equal(aFolder & "\", aForm.txtSaveDir.Text)
            Assert.True(Directory.Exists(Path.Combine(aFolder, "Logs")))
            Assert.True(Directory.Exists(Path.Combine(aFolder, "SubmissionList")))
        End Using
    End Sub

    <Fact>
    Public Sub ExportMessages_WritesEveryLine()
        Using aForm As frmMain = OpenForm()
            Dim aFolder As String = ChooseFolder(aForm)
            ' Two checks give two message lines. The log must hold every list item, in order, one
            ' per line.
            Click(aForm.btnCheckServiceStatus)
            Click(aForm.btnCheckServiceStatus)
            Dim aShown As List(Of String) = Click(aForm.btnExportMessages)
            Dim aLog As String = Directory.GetFiles(Path.Combine(aFolder, "Logs")).Single()
            Assert.Matches("^\d{8}_\d{6}Log\.txt$", Path.GetFileName(aLog))
            Assert.Equal(aForm.lstinfo.Items.Cast(Of Object).Select(Function(m) m.ToString()), File.ReadAllLines(aLog))
            Assert.StartsWith("EXPORT COMPLETED AS ", aShown.Single())
        End Using
    End Sub

    <Fact>
    Public Sub SaveList_WritesRefnoAndConditionLines()
        Using aForm As frmMain = OpenForm()
            Dim aFolder As String = ChooseFolder(aForm)
            ' Harness.Invoke calls the form's private AddNewRef by reflection, so rows exist
            ' without any service call.
            Invoke(aForm, "AddNewRef", "TRS000101", "0")
            Invoke(aForm, "AddNewRef", "TRS000102", "5")
            Click(aForm.btnSaveSubmissions)
            Dim aList As String = Directory.GetFiles(Path.Combine(aFolder, "SubmissionList")).Single()
            Assert.Matches("^\d{8}_\d{6}SubList\.txt$", Path.GetFileName(aList))
            ' Saved lines hold only reference;condition, with no icon index.
            Assert.Equal({"TRS000101;0", "TRS000102;5"}, File.ReadAllLines(aList))
        End Using
    End Sub

    <Fact>
    Public Sub LoadList_ReadsTheRows()
        Using aForm As frmMain = OpenForm()
            aForm.txtSaveDir.Text = NewFolder()
            Dim aList As String = Path.Combine(aForm.txtSaveDir.Text, "list.txt")
            File.WriteAllLines(aList, {"TRS000201;0", "TRS000202;4"})
            aForm.OpenFileDialog1.FileName = aList
            ' The answers go in order: OK to the open dialog, then Yes to the question that
            ' follows. Yes replaces the current rows (see LoadList_YesReplacesNoAddsCancelLeaves).
            Dim aShown As List(Of String) = Click(aForm.btnLoadSubMissions, DialogResult.OK, DialogResult.Yes)
            Assert.Equal({"TRS000201;0;0", "TRS000202;4;1"}, Rows(aForm))
            Assert.Equal("IMPORT OF FILE " & aList & " COMPLETED", aShown.Last())
        End Using
    End Sub

    <Fact>
    Public Sub ReadMessage_ShowsTheLine()
        Using aForm As frmMain = OpenForm()
            Click(aForm.btnCheckServiceStatus)
            ' OnClick and OnDoubleClick are the ListBox's protected raisers, called by reflection
            ' to fire its Click and DoubleClick events.
            Invoke(aForm.lstinfo, "OnClick", EventArgs.Empty)
            Assert.Equal(aForm.lstinfo.Items(0).ToString(), aForm.lblInfo.Text)
            ' A double click shows the same line in a box, and Answer gives back that box's text.
            Assert.Equal({aForm.lblInfo.Text}, Answer(Sub() Invoke(aForm.lstinfo, "OnDoubleClick", EventArgs.Empty)))
        End Using
    End Sub

    <Fact>
    Public Sub Exit_KeepsTheSettingsForTheNextStart()
        ' The folder already ends with a backslash, so the value read back can match it as typed.
        Dim aFolder As String = NewFolder() & "\"
        Using aForm As frmMain = OpenForm()
            aForm.txtReportingFirmIdentification.Text = "FIRMGRAAXXX"
            aForm.txtReportingFirmSubmissionKey.Text = "R0000000042"
            aForm.txtSaveDir.Text = aFolder
            aForm.Close()
        End Using
        Using aForm As frmMain = OpenForm(False)
            Assert.Equal({ServiceUrl, "FIRMGRAAXXX", "R0000000042", aFolder},
                         {aForm.txtTRSWSDL.Text, aForm.txtReportingFirmIdentification.Text, aForm.txtReportingFirmSubmissionKey.Text, aForm.txtSaveDir.Text})
        End Using
    End Sub
End Class
