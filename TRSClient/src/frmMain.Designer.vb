<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.txtFileContent = New System.Windows.Forms.TextBox()
        Me.btnSelectFile = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.txtSelectedFile = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtReportingFirmIdentification = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtReportingFirmSubmissionKey = New System.Windows.Forms.TextBox()
        Me.btnCAPICOMSign = New System.Windows.Forms.Button()
        Me.lstinfo = New System.Windows.Forms.ListBox()
        Me.btnNETSign = New System.Windows.Forms.Button()
        Me.btnSendData = New System.Windows.Forms.Button()
        Me.btnExportMessages = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lsvRefNos = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCheckStatus = New System.Windows.Forms.Button()
        Me.btnGetResults = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSaveDir = New System.Windows.Forms.TextBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.txtTRSWSDL = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnCheckServiceStatus = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnSaveSubmissions = New System.Windows.Forms.Button()
        Me.btnLoadSubMissions = New System.Windows.Forms.Button()
        Me.BtnSelectFolder = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Signer = New AxMSCAPICOMSignerV2.AxMSCAPICOMWrapperV2()
        CType(Me.Signer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtFileContent
        '
        Me.txtFileContent.Location = New System.Drawing.Point(12, 114)
        Me.txtFileContent.Multiline = True
        Me.txtFileContent.Name = "txtFileContent"
        Me.txtFileContent.ReadOnly = True
        Me.txtFileContent.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFileContent.Size = New System.Drawing.Size(346, 81)
        Me.txtFileContent.TabIndex = 3
        '
        'btnSelectFile
        '
        Me.btnSelectFile.Location = New System.Drawing.Point(12, 32)
        Me.btnSelectFile.Name = "btnSelectFile"
        Me.btnSelectFile.Size = New System.Drawing.Size(346, 31)
        Me.btnSelectFile.TabIndex = 1
        Me.btnSelectFile.Text = "1) Επιλογή Αρχείου"
        Me.btnSelectFile.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 98)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Περιεχόμενα Αρχείου"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'txtSelectedFile
        '
        Me.txtSelectedFile.BackColor = System.Drawing.Color.LightGray
        Me.txtSelectedFile.Location = New System.Drawing.Point(12, 66)
        Me.txtSelectedFile.Multiline = True
        Me.txtSelectedFile.Name = "txtSelectedFile"
        Me.txtSelectedFile.ReadOnly = True
        Me.txtSelectedFile.Size = New System.Drawing.Size(346, 31)
        Me.txtSelectedFile.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 206)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Reporting Firm Identification"
        '
        'txtReportingFirmIdentification
        '
        Me.txtReportingFirmIdentification.Location = New System.Drawing.Point(168, 199)
        Me.txtReportingFirmIdentification.Name = "txtReportingFirmIdentification"
        Me.txtReportingFirmIdentification.Size = New System.Drawing.Size(190, 20)
        Me.txtReportingFirmIdentification.TabIndex = 4
        Me.txtReportingFirmIdentification.Text = "EXMPGRAAXXX"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 231)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Reporting Firm Submission Key"
        '
        'txtReportingFirmSubmissionKey
        '
        Me.txtReportingFirmSubmissionKey.Location = New System.Drawing.Point(168, 224)
        Me.txtReportingFirmSubmissionKey.Name = "txtReportingFirmSubmissionKey"
        Me.txtReportingFirmSubmissionKey.Size = New System.Drawing.Size(190, 20)
        Me.txtReportingFirmSubmissionKey.TabIndex = 5
        Me.txtReportingFirmSubmissionKey.Text = "R0000000001"
        '
        'btnCAPICOMSign
        '
        Me.btnCAPICOMSign.Location = New System.Drawing.Point(12, 250)
        Me.btnCAPICOMSign.Name = "btnCAPICOMSign"
        Me.btnCAPICOMSign.Size = New System.Drawing.Size(170, 40)
        Me.btnCAPICOMSign.TabIndex = 6
        Me.btnCAPICOMSign.Text = "2-a-1) Υπογραφή και Αποστολή (CAPICOM)"
        Me.btnCAPICOMSign.UseVisualStyleBackColor = True
        '
        'lstinfo
        '
        Me.lstinfo.DisplayMember = "aadas"
        Me.lstinfo.FormattingEnabled = True
        Me.lstinfo.Location = New System.Drawing.Point(364, 57)
        Me.lstinfo.Name = "lstinfo"
        Me.lstinfo.Size = New System.Drawing.Size(366, 407)
        Me.lstinfo.TabIndex = 14
        '
        'btnNETSign
        '
        Me.btnNETSign.Location = New System.Drawing.Point(188, 250)
        Me.btnNETSign.Name = "btnNETSign"
        Me.btnNETSign.Size = New System.Drawing.Size(170, 40)
        Me.btnNETSign.TabIndex = 7
        Me.btnNETSign.Text = "2-a-2) Υπογραφή και Αποστολή (NET)"
        Me.btnNETSign.UseVisualStyleBackColor = True
        '
        'btnSendData
        '
        Me.btnSendData.Location = New System.Drawing.Point(12, 294)
        Me.btnSendData.Name = "btnSendData"
        Me.btnSendData.Size = New System.Drawing.Size(346, 38)
        Me.btnSendData.TabIndex = 8
        Me.btnSendData.Text = "2-b) Αποστολή Χωρίς Υπογραφή"
        Me.btnSendData.UseVisualStyleBackColor = True
        '
        'btnExportMessages
        '
        Me.btnExportMessages.Location = New System.Drawing.Point(364, 470)
        Me.btnExportMessages.Name = "btnExportMessages"
        Me.btnExportMessages.Size = New System.Drawing.Size(366, 23)
        Me.btnExportMessages.TabIndex = 15
        Me.btnExportMessages.Text = "Εξαγωγή Μηνυμάτων"
        Me.btnExportMessages.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 335)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(145, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Κατάσταση Απεσταλμένων"
        '
        'lsvRefNos
        '
        Me.lsvRefNos.AutoArrange = False
        Me.lsvRefNos.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lsvRefNos.FullRowSelect = True
        Me.lsvRefNos.GridLines = True
        Me.lsvRefNos.HideSelection = False
        Me.lsvRefNos.Location = New System.Drawing.Point(16, 351)
        Me.lsvRefNos.Name = "lsvRefNos"
        Me.lsvRefNos.Size = New System.Drawing.Size(166, 114)
        Me.lsvRefNos.SmallImageList = Me.ImageList1
        Me.lsvRefNos.TabIndex = 9
        Me.lsvRefNos.UseCompatibleStateImageBehavior = False
        Me.lsvRefNos.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Κωδ. Αποστολής"
        Me.ColumnHeader1.Width = 100
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Κατάσταση"
        Me.ColumnHeader2.Width = 100
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "2_FILLED.ico")
        Me.ImageList1.Images.SetKeyName(1, "Α_PENDINGNEW.ico")
        Me.ImageList1.Images.SetKeyName(2, "6_PENDINGCANCEL.ico")
        Me.ImageList1.Images.SetKeyName(3, "outBox.ico")
        Me.ImageList1.Images.SetKeyName(4, "Chrome.ico")
        '
        'btnCheckStatus
        '
        Me.btnCheckStatus.Location = New System.Drawing.Point(188, 351)
        Me.btnCheckStatus.Name = "btnCheckStatus"
        Me.btnCheckStatus.Size = New System.Drawing.Size(170, 40)
        Me.btnCheckStatus.TabIndex = 11
        Me.btnCheckStatus.Text = "3) Έλεγχος Κατάστασης"
        Me.btnCheckStatus.UseVisualStyleBackColor = True
        '
        'btnGetResults
        '
        Me.btnGetResults.Location = New System.Drawing.Point(188, 453)
        Me.btnGetResults.Name = "btnGetResults"
        Me.btnGetResults.Size = New System.Drawing.Size(170, 40)
        Me.btnGetResults.TabIndex = 13
        Me.btnGetResults.Text = "4) Λήψη Αποτελεσμάτων"
        Me.btnGetResults.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.btnExit.Location = New System.Drawing.Point(573, 499)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(157, 29)
        Me.btnExit.TabIndex = 16
        Me.btnExit.Text = "Τερματισμός"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(188, 394)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(137, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Φάκελος Αποτελεσμάτων"
        '
        'txtSaveDir
        '
        Me.txtSaveDir.BackColor = System.Drawing.Color.LightGray
        Me.txtSaveDir.Location = New System.Drawing.Point(188, 410)
        Me.txtSaveDir.Multiline = True
        Me.txtSaveDir.Name = "txtSaveDir"
        Me.txtSaveDir.ReadOnly = True
        Me.txtSaveDir.Size = New System.Drawing.Size(170, 37)
        Me.txtSaveDir.TabIndex = 12
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblInfo.ForeColor = System.Drawing.Color.Red
        Me.lblInfo.Location = New System.Drawing.Point(13, 499)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(0, 13)
        Me.lblInfo.TabIndex = 23
        '
        'txtTRSWSDL
        '
        Me.txtTRSWSDL.Location = New System.Drawing.Point(168, 4)
        Me.txtTRSWSDL.Name = "txtTRSWSDL"
        Me.txtTRSWSDL.Size = New System.Drawing.Size(256, 20)
        Me.txtTRSWSDL.TabIndex = 0
        Me.txtTRSWSDL.Text = "https://trs-server.example/trs/IFWSSoapHttpPort?wsdl"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "TRS Service WSDL URL"
        '
        'btnCheckServiceStatus
        '
        Me.btnCheckServiceStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnCheckServiceStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.btnCheckServiceStatus.Location = New System.Drawing.Point(430, 4)
        Me.btnCheckServiceStatus.Name = "btnCheckServiceStatus"
        Me.btnCheckServiceStatus.Size = New System.Drawing.Size(299, 21)
        Me.btnCheckServiceStatus.TabIndex = 25
        Me.btnCheckServiceStatus.Text = "0) Έλεγχος Διαθεσιμότητας"
        Me.btnCheckServiceStatus.UseVisualStyleBackColor = False
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'btnSaveSubmissions
        '
        Me.btnSaveSubmissions.ImageIndex = 2
        Me.btnSaveSubmissions.ImageList = Me.ImageList1
        Me.btnSaveSubmissions.Location = New System.Drawing.Point(16, 467)
        Me.btnSaveSubmissions.Name = "btnSaveSubmissions"
        Me.btnSaveSubmissions.Size = New System.Drawing.Size(39, 26)
        Me.btnSaveSubmissions.TabIndex = 26
        Me.btnSaveSubmissions.UseVisualStyleBackColor = True
        '
        'btnLoadSubMissions
        '
        Me.btnLoadSubMissions.ImageIndex = 3
        Me.btnLoadSubMissions.ImageList = Me.ImageList1
        Me.btnLoadSubMissions.Location = New System.Drawing.Point(61, 467)
        Me.btnLoadSubMissions.Name = "btnLoadSubMissions"
        Me.btnLoadSubMissions.Size = New System.Drawing.Size(39, 26)
        Me.btnLoadSubMissions.TabIndex = 27
        Me.btnLoadSubMissions.UseVisualStyleBackColor = True
        '
        'BtnSelectFolder
        '
        Me.BtnSelectFolder.ImageIndex = 4
        Me.BtnSelectFolder.ImageList = Me.ImageList1
        Me.BtnSelectFolder.Location = New System.Drawing.Point(143, 467)
        Me.BtnSelectFolder.Name = "BtnSelectFolder"
        Me.BtnSelectFolder.Size = New System.Drawing.Size(39, 26)
        Me.BtnSelectFolder.TabIndex = 28
        Me.BtnSelectFolder.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(364, 35)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(119, 13)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "Μηνύματα Εφαρμογής"
        '
        'Signer
        '
        Me.Signer.Enabled = True
        Me.Signer.Location = New System.Drawing.Point(7, 502)
        Me.Signer.Name = "Signer"
        Me.Signer.OcxState = CType(resources.GetObject("Signer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Signer.Size = New System.Drawing.Size(130, 26)
        Me.Signer.TabIndex = 30
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 533)
        Me.Controls.Add(Me.Signer)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.BtnSelectFolder)
        Me.Controls.Add(Me.btnLoadSubMissions)
        Me.Controls.Add(Me.btnSaveSubmissions)
        Me.Controls.Add(Me.btnCheckServiceStatus)
        Me.Controls.Add(Me.txtTRSWSDL)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.txtSaveDir)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnGetResults)
        Me.Controls.Add(Me.btnCheckStatus)
        Me.Controls.Add(Me.lsvRefNos)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnExportMessages)
        Me.Controls.Add(Me.btnSendData)
        Me.Controls.Add(Me.btnNETSign)
        Me.Controls.Add(Me.lstinfo)
        Me.Controls.Add(Me.btnCAPICOMSign)
        Me.Controls.Add(Me.txtReportingFirmSubmissionKey)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtReportingFirmIdentification)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSelectedFile)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSelectFile)
        Me.Controls.Add(Me.txtFileContent)
        Me.Name = "frmMain"
        Me.Text = "TRS Client"
        CType(Me.Signer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFileContent As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectFile As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtSelectedFile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtReportingFirmIdentification As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtReportingFirmSubmissionKey As System.Windows.Forms.TextBox
    Friend WithEvents btnCAPICOMSign As System.Windows.Forms.Button
    Friend WithEvents lstinfo As System.Windows.Forms.ListBox
    Friend WithEvents btnNETSign As System.Windows.Forms.Button
    Friend WithEvents btnSendData As System.Windows.Forms.Button
    Friend WithEvents btnExportMessages As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lsvRefNos As System.Windows.Forms.ListView
    Friend WithEvents btnCheckStatus As System.Windows.Forms.Button
    Friend WithEvents btnGetResults As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSaveDir As System.Windows.Forms.TextBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents txtTRSWSDL As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnCheckServiceStatus As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnSaveSubmissions As System.Windows.Forms.Button
    Friend WithEvents btnLoadSubMissions As System.Windows.Forms.Button
    Friend WithEvents BtnSelectFolder As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Signer As AxMSCAPICOMSignerV2.AxMSCAPICOMWrapperV2

End Class
