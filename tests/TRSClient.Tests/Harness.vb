Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the TRS stand-in on a free localhost port, the main window opened as
''' the user opens it, and the answers to the message boxes and dialogs that it opens.
''' </summary>
Friend Module Harness
    Friend Const SETTINGS_KEY As String = "Software\IFWS_Clent"
    Friend ReadOnly ServiceUrl As String = StartService()

    Private Function StartService() As String
        Dim aProbe As New TcpListener(IPAddress.Loopback, 0)
        aProbe.Start()
        Dim aPort As Integer = CType(aProbe.LocalEndpoint, IPEndPoint).Port
        aProbe.Stop()
        TRSStandIn.TRSStandIn.Start(aPort)
        Return "http://localhost:" & aPort & "/trs/IFWSSoapHttpPort?wsdl"
    End Function

    ''' <summary>
    ''' Shows the main window pointed at the stand-in; fresh first drops the settings that an
    ''' earlier window left in the registry.
    ''' </summary>
    Friend Function OpenForm(Optional ByVal fresh As Boolean = True) As frmMain
        If fresh Then Registry.LocalMachine.DeleteSubKeyTree(SETTINGS_KEY, False)
        Dim aForm As New frmMain
        aForm.Show()
        If fresh Then aForm.txtTRSWSDL.Text = ServiceUrl
        Application.DoEvents()
        Return aForm
    End Function

    Friend Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    ''' <summary>
    ''' Chooses a new report file with the text through button 1, as the user does.
    ''' </summary>
    Friend Sub ChooseReport(ByVal aForm As frmMain, ByVal aText As String)
        Dim aFile As String = Path.Combine(NewFolder(), "report.txt")
        File.WriteAllText(aFile, aText)
        aForm.OpenFileDialog1.FileName = aFile
        Click(aForm.btnSelectFile)
    End Sub

    ''' <summary>
    ''' Chooses a new results folder through the folder button, as the user does.
    ''' </summary>
    Friend Function ChooseFolder(ByVal aForm As frmMain) As String
        Dim aFolder As String = NewFolder()
        aForm.FolderBrowserDialog1.SelectedPath = aFolder
        Click(aForm.BtnSelectFolder)
        Return aFolder
    End Function

    ''' <summary>
    ''' Clicks the button: each box or dialog that it opens gets the next answer (OK when none is
    ''' left). Gives back the texts that they showed.
    ''' </summary>
    Friend Function Click(ByVal aButton As Button, ParamArray aAnswers() As Object) As List(Of String)
        Return Answer(AddressOf aButton.PerformClick, aAnswers)
    End Function

    Friend Function Answer(ByVal aAction As Action, ParamArray aAnswers() As Object) As List(Of String)
        Dim aShown As New List(Of String)
        Dim aQueue As New Queue(Of Object)(aAnswers)
        Dim aHandled As New List(Of Form)
        Using aTimer As New Timer With {.Interval = 50}
            AddHandler aTimer.Tick,
                Sub()
                    For Each aBox As Form In Application.OpenForms
                        If aBox.Modal AndAlso aBox.Visible AndAlso Not aHandled.Contains(aBox) Then
                            aHandled.Add(aBox)
                            Dim aText As FieldInfo = aBox.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                            aShown.Add(If(aText Is Nothing, aBox.Text, CStr(aText.GetValue(aBox))))
                            Dim aReply As Object = If(aQueue.Count > 0, aQueue.Dequeue(), DialogResult.OK)
                            If TypeOf aReply Is Action(Of Form) Then
                                CType(aReply, Action(Of Form))(aBox)
                            ElseIf aReply = DialogResult.OK AndAlso aBox.AcceptButton IsNot Nothing Then
                                aBox.AcceptButton.PerformClick()
                            Else
                                aBox.DialogResult = aReply
                            End If
                            Exit For
                        End If
                    Next
                End Sub
            aTimer.Start()
            aAction()
            Application.DoEvents()
        End Using
        Return aShown
    End Function

    ''' <summary>
    ''' frmSigner's answer: the first certificate, then OK.
    ''' </summary>
    Friend ReadOnly PickFirstCertificate As Action(Of Form) =
        Sub(aSigner)
            CType(aSigner, frmSigner).lstCertificates.SelectedIndex = 0
            aSigner.AcceptButton.PerformClick()
        End Sub

    ''' <summary>
    ''' Calls one of the form's own private members, or raises a control's event.
    ''' </summary>
    Friend Function Invoke(ByVal aTarget As Object, ByVal aName As String, ParamArray aArguments() As Object) As Object
        Return aTarget.GetType().GetMethod(aName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(aTarget, aArguments)
    End Function

    ''' <summary>
    ''' The service's results for a submission, asked through the program's own proxy.
    ''' </summary>
    Friend Function ServiceResults(ByVal aRefNo As String) As String
        Dim aResults As String = ""
        Assert.True(New IFWS().GetSubmisionResults(ServiceUrl, aRefNo, aResults))
        Return aResults
    End Function

    Friend Function Rows(ByVal aForm As frmMain) As String()
        Return aForm.lsvRefNos.Items.Cast(Of ListViewItem).Select(Function(r) r.Text & ";" & r.SubItems(1).Text & ";" & r.ImageIndex).ToArray()
    End Function
End Module
