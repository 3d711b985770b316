<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CFX_MainForm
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.m_strLoginState = New System.Windows.Forms.Label()
        Me.ButtonLogout = New System.Windows.Forms.Button()
        Me.ButtonLogin = New System.Windows.Forms.Button()
        Me.m_strPassword = New System.Windows.Forms.TextBox()
        Me.m_strUserName = New System.Windows.Forms.TextBox()
        Me.m_strAddress = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.m_lbMessage = New System.Windows.Forms.ListBox()
        Me.m_bMessage = New System.Windows.Forms.CheckBox()
        Me.ButtonGetServerBusy = New System.Windows.Forms.Button()
        Me.ButtonGetSvrInfo = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.m_strDownloadPercent = New System.Windows.Forms.Label()
        Me.ButtonDownFile2 = New System.Windows.Forms.Button()
        Me.ButtonDownFile = New System.Windows.Forms.Button()
        Me.m_strFaxFileID = New System.Windows.Forms.TextBox()
        Me.m_ctrlProgressDown = New System.Windows.Forms.ProgressBar()
        Me.ButtonGetFax = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.m_nFaxTaskID = New System.Windows.Forms.TextBox()
        Me.m_dtFaxTime = New System.Windows.Forms.DateTimePicker()
        Me.m_dtFaxDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.m_strSendStatus = New System.Windows.Forms.Label()
        Me.ButtonRetrySendFax = New System.Windows.Forms.Button()
        Me.ButtonStopSendFax = New System.Windows.Forms.Button()
        Me.ButtonGetStatus = New System.Windows.Forms.Button()
        Me.m_nSendTaskID = New System.Windows.Forms.TextBox()
        Me.m_strSendPage = New System.Windows.Forms.Label()
        Me.m_ctrlProgressSend = New System.Windows.Forms.ProgressBar()
        Me.ButtonGroupFax = New System.Windows.Forms.Button()
        Me.ButtonSendFax = New System.Windows.Forms.Button()
        Me.ButtonBrowse = New System.Windows.Forms.Button()
        Me.m_nGroupTaskID = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.m_strReceiver = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.m_strFaxFile = New System.Windows.Forms.TextBox()
        Me.SendFD = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.m_strLoginState)
        Me.GroupBox1.Controls.Add(Me.ButtonLogout)
        Me.GroupBox1.Controls.Add(Me.ButtonLogin)
        Me.GroupBox1.Controls.Add(Me.m_strPassword)
        Me.GroupBox1.Controls.Add(Me.m_strUserName)
        Me.GroupBox1.Controls.Add(Me.m_strAddress)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(37, 28)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(219, 203)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Login"
        '
        'm_strLoginState
        '
        Me.m_strLoginState.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.m_strLoginState.Location = New System.Drawing.Point(36, 171)
        Me.m_strLoginState.Name = "m_strLoginState"
        Me.m_strLoginState.Size = New System.Drawing.Size(150, 14)
        Me.m_strLoginState.TabIndex = 8
        Me.m_strLoginState.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonLogout
        '
        Me.ButtonLogout.Location = New System.Drawing.Point(126, 140)
        Me.ButtonLogout.Name = "ButtonLogout"
        Me.ButtonLogout.Size = New System.Drawing.Size(75, 23)
        Me.ButtonLogout.TabIndex = 7
        Me.ButtonLogout.Text = "Logout"
        Me.ButtonLogout.UseVisualStyleBackColor = True
        '
        'ButtonLogin
        '
        Me.ButtonLogin.Location = New System.Drawing.Point(36, 140)
        Me.ButtonLogin.Name = "ButtonLogin"
        Me.ButtonLogin.Size = New System.Drawing.Size(75, 23)
        Me.ButtonLogin.TabIndex = 6
        Me.ButtonLogin.Text = "Login"
        Me.ButtonLogin.UseVisualStyleBackColor = True
        '
        'm_strPassword
        '
        Me.m_strPassword.Location = New System.Drawing.Point(101, 109)
        Me.m_strPassword.Name = "m_strPassword"
        Me.m_strPassword.Size = New System.Drawing.Size(100, 21)
        Me.m_strPassword.TabIndex = 5
        '
        'm_strUserName
        '
        Me.m_strUserName.Location = New System.Drawing.Point(101, 69)
        Me.m_strUserName.Name = "m_strUserName"
        Me.m_strUserName.Size = New System.Drawing.Size(100, 21)
        Me.m_strUserName.TabIndex = 4
        '
        'm_strAddress
        '
        Me.m_strAddress.Location = New System.Drawing.Point(101, 31)
        Me.m_strAddress.Name = "m_strAddress"
        Me.m_strAddress.Size = New System.Drawing.Size(100, 21)
        Me.m_strAddress.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(34, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Password:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(34, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "User:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Server:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.m_lbMessage)
        Me.GroupBox2.Controls.Add(Me.m_bMessage)
        Me.GroupBox2.Controls.Add(Me.ButtonGetServerBusy)
        Me.GroupBox2.Controls.Add(Me.ButtonGetSvrInfo)
        Me.GroupBox2.Location = New System.Drawing.Point(293, 29)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(263, 202)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Command"
        '
        'm_lbMessage
        '
        Me.m_lbMessage.FormattingEnabled = True
        Me.m_lbMessage.ItemHeight = 12
        Me.m_lbMessage.Location = New System.Drawing.Point(23, 108)
        Me.m_lbMessage.Name = "m_lbMessage"
        Me.m_lbMessage.Size = New System.Drawing.Size(208, 64)
        Me.m_lbMessage.TabIndex = 3
        '
        'm_bMessage
        '
        Me.m_bMessage.AutoSize = True
        Me.m_bMessage.Location = New System.Drawing.Point(23, 87)
        Me.m_bMessage.Name = "m_bMessage"
        Me.m_bMessage.Size = New System.Drawing.Size(120, 16)
        Me.m_bMessage.TabIndex = 2
        Me.m_bMessage.Text = "Register Message"
        Me.m_bMessage.UseVisualStyleBackColor = True
        '
        'ButtonGetServerBusy
        '
        Me.ButtonGetServerBusy.Location = New System.Drawing.Point(23, 57)
        Me.ButtonGetServerBusy.Name = "ButtonGetServerBusy"
        Me.ButtonGetServerBusy.Size = New System.Drawing.Size(173, 23)
        Me.ButtonGetServerBusy.TabIndex = 1
        Me.ButtonGetServerBusy.Text = "Get Server Busy"
        Me.ButtonGetServerBusy.UseVisualStyleBackColor = True
        '
        'ButtonGetSvrInfo
        '
        Me.ButtonGetSvrInfo.Location = New System.Drawing.Point(23, 28)
        Me.ButtonGetSvrInfo.Name = "ButtonGetSvrInfo"
        Me.ButtonGetSvrInfo.Size = New System.Drawing.Size(173, 23)
        Me.ButtonGetSvrInfo.TabIndex = 0
        Me.ButtonGetSvrInfo.Text = "Get Server Information"
        Me.ButtonGetSvrInfo.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.m_strDownloadPercent)
        Me.GroupBox3.Controls.Add(Me.ButtonDownFile2)
        Me.GroupBox3.Controls.Add(Me.ButtonDownFile)
        Me.GroupBox3.Controls.Add(Me.m_strFaxFileID)
        Me.GroupBox3.Controls.Add(Me.m_ctrlProgressDown)
        Me.GroupBox3.Controls.Add(Me.ButtonGetFax)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.m_nFaxTaskID)
        Me.GroupBox3.Controls.Add(Me.m_dtFaxTime)
        Me.GroupBox3.Controls.Add(Me.m_dtFaxDate)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Location = New System.Drawing.Point(37, 247)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(519, 145)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Receive Fax"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(296, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Fax File"
        '
        'm_strDownloadPercent
        '
        Me.m_strDownloadPercent.AutoSize = True
        Me.m_strDownloadPercent.Location = New System.Drawing.Point(296, 23)
        Me.m_strDownloadPercent.Name = "m_strDownloadPercent"
        Me.m_strDownloadPercent.Size = New System.Drawing.Size(53, 12)
        Me.m_strDownloadPercent.TabIndex = 10
        Me.m_strDownloadPercent.Text = "Percent:"
        '
        'ButtonDownFile2
        '
        Me.ButtonDownFile2.Location = New System.Drawing.Point(404, 104)
        Me.ButtonDownFile2.Name = "ButtonDownFile2"
        Me.ButtonDownFile2.Size = New System.Drawing.Size(104, 23)
        Me.ButtonDownFile2.TabIndex = 9
        Me.ButtonDownFile2.Text = "Download Fax"
        Me.ButtonDownFile2.UseVisualStyleBackColor = True
        '
        'ButtonDownFile
        '
        Me.ButtonDownFile.Location = New System.Drawing.Point(404, 75)
        Me.ButtonDownFile.Name = "ButtonDownFile"
        Me.ButtonDownFile.Size = New System.Drawing.Size(104, 23)
        Me.ButtonDownFile.TabIndex = 8
        Me.ButtonDownFile.Text = "Start Download"
        Me.ButtonDownFile.UseVisualStyleBackColor = True
        '
        'm_strFaxFileID
        '
        Me.m_strFaxFileID.Location = New System.Drawing.Point(298, 99)
        Me.m_strFaxFileID.Name = "m_strFaxFileID"
        Me.m_strFaxFileID.Size = New System.Drawing.Size(73, 21)
        Me.m_strFaxFileID.TabIndex = 7
        '
        'm_ctrlProgressDown
        '
        Me.m_ctrlProgressDown.Location = New System.Drawing.Point(298, 46)
        Me.m_ctrlProgressDown.Name = "m_ctrlProgressDown"
        Me.m_ctrlProgressDown.Size = New System.Drawing.Size(210, 20)
        Me.m_ctrlProgressDown.TabIndex = 6
        '
        'ButtonGetFax
        '
        Me.ButtonGetFax.Location = New System.Drawing.Point(144, 97)
        Me.ButtonGetFax.Name = "ButtonGetFax"
        Me.ButtonGetFax.Size = New System.Drawing.Size(75, 23)
        Me.ButtonGetFax.TabIndex = 5
        Me.ButtonGetFax.Text = "Get Fax"
        Me.ButtonGetFax.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 12)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Last Task"
        '
        'm_nFaxTaskID
        '
        Me.m_nFaxTaskID.Location = New System.Drawing.Point(25, 97)
        Me.m_nFaxTaskID.Name = "m_nFaxTaskID"
        Me.m_nFaxTaskID.Size = New System.Drawing.Size(100, 21)
        Me.m_nFaxTaskID.TabIndex = 3
        '
        'm_dtFaxTime
        '
        Me.m_dtFaxTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.m_dtFaxTime.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.m_dtFaxTime.Location = New System.Drawing.Point(151, 46)
        Me.m_dtFaxTime.Name = "m_dtFaxTime"
        Me.m_dtFaxTime.ShowUpDown = True
        Me.m_dtFaxTime.Size = New System.Drawing.Size(111, 21)
        Me.m_dtFaxTime.TabIndex = 2
        '
        'm_dtFaxDate
        '
        Me.m_dtFaxDate.Location = New System.Drawing.Point(25, 46)
        Me.m_dtFaxDate.Name = "m_dtFaxDate"
        Me.m_dtFaxDate.Size = New System.Drawing.Size(109, 21)
        Me.m_dtFaxDate.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(23, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 12)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Get New Fax"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.m_strSendStatus)
        Me.GroupBox4.Controls.Add(Me.ButtonRetrySendFax)
        Me.GroupBox4.Controls.Add(Me.ButtonStopSendFax)
        Me.GroupBox4.Controls.Add(Me.ButtonGetStatus)
        Me.GroupBox4.Controls.Add(Me.m_nSendTaskID)
        Me.GroupBox4.Controls.Add(Me.m_strSendPage)
        Me.GroupBox4.Controls.Add(Me.m_ctrlProgressSend)
        Me.GroupBox4.Controls.Add(Me.ButtonGroupFax)
        Me.GroupBox4.Controls.Add(Me.ButtonSendFax)
        Me.GroupBox4.Controls.Add(Me.ButtonBrowse)
        Me.GroupBox4.Controls.Add(Me.m_nGroupTaskID)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.m_strReceiver)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.m_strFaxFile)
        Me.GroupBox4.Location = New System.Drawing.Point(37, 400)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(519, 139)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Send Fax"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(296, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 12)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Task"
        '
        'm_strSendStatus
        '
        Me.m_strSendStatus.AutoSize = True
        Me.m_strSendStatus.Location = New System.Drawing.Point(300, 14)
        Me.m_strSendStatus.Name = "m_strSendStatus"
        Me.m_strSendStatus.Size = New System.Drawing.Size(41, 12)
        Me.m_strSendStatus.TabIndex = 15
        Me.m_strSendStatus.Text = "STATUS"
        '
        'ButtonRetrySendFax
        '
        Me.ButtonRetrySendFax.Location = New System.Drawing.Point(440, 99)
        Me.ButtonRetrySendFax.Name = "ButtonRetrySendFax"
        Me.ButtonRetrySendFax.Size = New System.Drawing.Size(51, 23)
        Me.ButtonRetrySendFax.TabIndex = 14
        Me.ButtonRetrySendFax.Text = "Retry"
        Me.ButtonRetrySendFax.UseVisualStyleBackColor = True
        '
        'ButtonStopSendFax
        '
        Me.ButtonStopSendFax.Location = New System.Drawing.Point(369, 99)
        Me.ButtonStopSendFax.Name = "ButtonStopSendFax"
        Me.ButtonStopSendFax.Size = New System.Drawing.Size(51, 23)
        Me.ButtonStopSendFax.TabIndex = 13
        Me.ButtonStopSendFax.Text = "Stop"
        Me.ButtonStopSendFax.UseVisualStyleBackColor = True
        '
        'ButtonGetStatus
        '
        Me.ButtonGetStatus.Location = New System.Drawing.Point(298, 99)
        Me.ButtonGetStatus.Name = "ButtonGetStatus"
        Me.ButtonGetStatus.Size = New System.Drawing.Size(51, 23)
        Me.ButtonGetStatus.TabIndex = 12
        Me.ButtonGetStatus.Text = "Status"
        Me.ButtonGetStatus.UseVisualStyleBackColor = True
        '
        'm_nSendTaskID
        '
        Me.m_nSendTaskID.Location = New System.Drawing.Point(368, 62)
        Me.m_nSendTaskID.Name = "m_nSendTaskID"
        Me.m_nSendTaskID.Size = New System.Drawing.Size(100, 21)
        Me.m_nSendTaskID.TabIndex = 11
        '
        'm_strSendPage
        '
        Me.m_strSendPage.AutoSize = True
        Me.m_strSendPage.Location = New System.Drawing.Point(392, 15)
        Me.m_strSendPage.Name = "m_strSendPage"
        Me.m_strSendPage.Size = New System.Drawing.Size(53, 12)
        Me.m_strSendPage.TabIndex = 10
        Me.m_strSendPage.Text = "PAGE 1/3"
        '
        'm_ctrlProgressSend
        '
        Me.m_ctrlProgressSend.Location = New System.Drawing.Point(298, 37)
        Me.m_ctrlProgressSend.Name = "m_ctrlProgressSend"
        Me.m_ctrlProgressSend.Size = New System.Drawing.Size(200, 10)
        Me.m_ctrlProgressSend.TabIndex = 9
        '
        'ButtonGroupFax
        '
        Me.ButtonGroupFax.Location = New System.Drawing.Point(193, 98)
        Me.ButtonGroupFax.Name = "ButtonGroupFax"
        Me.ButtonGroupFax.Size = New System.Drawing.Size(75, 23)
        Me.ButtonGroupFax.TabIndex = 8
        Me.ButtonGroupFax.Text = "Group Fax"
        Me.ButtonGroupFax.UseVisualStyleBackColor = True
        '
        'ButtonSendFax
        '
        Me.ButtonSendFax.Location = New System.Drawing.Point(193, 61)
        Me.ButtonSendFax.Name = "ButtonSendFax"
        Me.ButtonSendFax.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSendFax.TabIndex = 7
        Me.ButtonSendFax.Text = "Send Fax"
        Me.ButtonSendFax.UseVisualStyleBackColor = True
        '
        'ButtonBrowse
        '
        Me.ButtonBrowse.Location = New System.Drawing.Point(193, 27)
        Me.ButtonBrowse.Name = "ButtonBrowse"
        Me.ButtonBrowse.Size = New System.Drawing.Size(75, 23)
        Me.ButtonBrowse.TabIndex = 6
        Me.ButtonBrowse.Text = "..."
        Me.ButtonBrowse.UseVisualStyleBackColor = True
        '
        'm_nGroupTaskID
        '
        Me.m_nGroupTaskID.Location = New System.Drawing.Point(86, 98)
        Me.m_nGroupTaskID.Name = "m_nGroupTaskID"
        Me.m_nGroupTaskID.Size = New System.Drawing.Size(100, 21)
        Me.m_nGroupTaskID.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 101)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 12)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Group ID:"
        '
        'm_strReceiver
        '
        Me.m_strReceiver.Location = New System.Drawing.Point(86, 61)
        Me.m_strReceiver.Name = "m_strReceiver"
        Me.m_strReceiver.Size = New System.Drawing.Size(100, 21)
        Me.m_strReceiver.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 64)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 12)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Fax To:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 12)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "File:"
        '
        'm_strFaxFile
        '
        Me.m_strFaxFile.Location = New System.Drawing.Point(86, 27)
        Me.m_strFaxFile.Name = "m_strFaxFile"
        Me.m_strFaxFile.Size = New System.Drawing.Size(100, 21)
        Me.m_strFaxFile.TabIndex = 0
        '
        'CFX_MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(588, 558)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "CFX_MainForm"
        Me.Text = "CFX_SDK_VB_SAMPLE"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonLogin As System.Windows.Forms.Button
    Friend WithEvents m_strPassword As System.Windows.Forms.TextBox
    Friend WithEvents m_strUserName As System.Windows.Forms.TextBox
    Friend WithEvents m_strAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents m_strLoginState As System.Windows.Forms.Label
    Friend WithEvents ButtonLogout As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonGetServerBusy As System.Windows.Forms.Button
    Friend WithEvents ButtonGetSvrInfo As System.Windows.Forms.Button
    Friend WithEvents m_lbMessage As System.Windows.Forms.ListBox
    Friend WithEvents m_bMessage As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonDownFile2 As System.Windows.Forms.Button
    Friend WithEvents ButtonDownFile As System.Windows.Forms.Button
    Friend WithEvents m_strFaxFileID As System.Windows.Forms.TextBox
    Friend WithEvents m_ctrlProgressDown As System.Windows.Forms.ProgressBar
    Friend WithEvents ButtonGetFax As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents m_nFaxTaskID As System.Windows.Forms.TextBox
    Friend WithEvents m_dtFaxTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents m_dtFaxDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents m_strFaxFile As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRetrySendFax As System.Windows.Forms.Button
    Friend WithEvents ButtonStopSendFax As System.Windows.Forms.Button
    Friend WithEvents ButtonGetStatus As System.Windows.Forms.Button
    Friend WithEvents m_nSendTaskID As System.Windows.Forms.TextBox
    Friend WithEvents m_strSendPage As System.Windows.Forms.Label
    Friend WithEvents m_ctrlProgressSend As System.Windows.Forms.ProgressBar
    Friend WithEvents ButtonGroupFax As System.Windows.Forms.Button
    Friend WithEvents ButtonSendFax As System.Windows.Forms.Button
    Friend WithEvents ButtonBrowse As System.Windows.Forms.Button
    Friend WithEvents m_nGroupTaskID As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents m_strReceiver As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents m_strDownloadPercent As System.Windows.Forms.Label
    Friend WithEvents m_strSendStatus As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents SendFD As System.Windows.Forms.OpenFileDialog

End Class
