' Drives a fax server through the Connection object from CFXCOMLib, with one click handler per
' operation. The Load handler creates the shared m_Connection, and every server handler except
' Login and Logout first checks that GetLoginInfo("STATUS") returns CONNECTED. Results pass
' between handlers through the form's text boxes. Get Fax fills the task ID, file ID and date/time
' that the downloads and the next Get Fax read. Send Fax fills the send and group task IDs that
' Group Fax, Status, Stop and Retry use. Server replies are mostly strings, with markers such as
' SUCCESS, START or DONE, and several handlers follow an empty reply or a non-positive ID with
' GetLastError.
Imports CFXCOMLib
Public Class CFX_MainForm
    ''' <summary>
    ''' Set once in the Load handler and left as Nothing if creating it fails. Because of that, the
    ''' login checks use ?. so a missing connection yields Nothing, which VB string comparison
    ''' treats as empty and therefore not CONNECTED.
    ''' </summary>
    Public m_Connection As Connection

    Private Sub ButtonLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogin.Click
        Dim info As String
        ' With no connection, info becomes Nothing, so the failure branch runs and Len(info) is 0,
        ' which means no message box appears.
        info = m_Connection?.Login(m_strAddress.Text, m_strUserName.Text, m_strPassword.Text)
        If info = "SUCCESS" Then
            m_strLoginState.Text = "Login success!"
            ' After a login attempt exactly one of Login and Logout is enabled.
            ButtonLogout.Enabled = True
            ButtonLogin.Enabled = False
        Else
            ' Only a non-empty reply is shown, while the label and buttons are reset either way.
            If Len(info) > 0 Then
                MsgBox(info)
            End If
            m_strLoginState.Text = "Login failed!"
            ButtonLogin.Enabled = True
            ButtonLogout.Enabled = False

        End If
    End Sub

    Private Sub ButtonLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogout.Click
        Dim info As String
        info = m_Connection.Logout()
        If info = "SUCCESS" Then
            ButtonLogout.Enabled = False
            ButtonLogin.Enabled = True
            m_strLoginState.Text = "Logout done!"
        Else
            ' On failure Logout stays enabled and Login is not touched.
            ButtonLogout.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Defaults are set before the connection is created, so the fields are filled even if COM
    ''' creation fails.
    ''' </summary>
    Private Sub CFX_MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        m_strAddress.Text = "192.168.5.58"
        m_strUserName.Text = "admin"
        m_strPassword.Text = "admin"

        ButtonLogout.Enabled = False


        m_strFaxFile.Text = ""
        m_strReceiver.Text = "Jane<811>"
        m_nFaxTaskID.Text = "0"
        m_nSendTaskID.Text = ""
        m_nGroupTaskID.Text = ""
        m_nGroupTaskID.ReadOnly = True
        m_strFaxFileID.Text = ""

        m_bMessage.Checked = False

        ' Any error from here on, including a failure to construct Connection, jumps to Errline,
        ' which reports the component as unregistered.
        On Error GoTo Errline

        m_Connection = New Connection()

        'Change the Path to your own path
        m_strFaxFile.Text = m_Connection.GetSDKPath + "mp.tif"

        ' The same window handle is later passed to StartDownFax and RegMessage.
        HOOKMsg(Me.Handle)


        ' Keeps the success path from falling through into the error message.
        Exit Sub
Errline:
        MsgBox("Please register the COM." + vbCrLf + "Using ""regsvr32 CFXCOM.dll""")

    End Sub

    Public Sub ButtonGetFax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGetFax.Click
        Dim taskInfo, strError As String
        Dim num As Integer

        If m_Connection?.GetLoginInfo("STATUS") <> "CONNECTED" Then
            MsgBox("WARNNING: Please login first.")
            Exit Sub
        End If

        ' The date picker supplies the day and the time picker the clock time. When a fax is
        ' found, both pickers and the task ID are overwritten with its values, so the next call
        ' passes that fax's time and task.
        taskInfo = m_Connection.GetNewFax(m_dtFaxDate.Value.Year, m_dtFaxDate.Value.Month, m_dtFaxDate.Value.Day, m_dtFaxTime.Value.Hour, m_dtFaxTime.Value.Minute, m_dtFaxTime.Value.Second, m_nFaxTaskID.Text)


        ' There are three outcomes. An empty string means an error read from GetLastError, the
        ' literal NO NEW FAX is reported as such, and anything else is a record read field by
        ' field with GetValue.
        If Len(taskInfo) > 0 Then
            If taskInfo <> "NO NEW FAX" Then
                num = m_Connection.GetValue(taskInfo, "COUNT")
                ' A COUNT of zero or less shows nothing at all.
                If num > 0 Then
                    Dim strTime As String

                    strTime = m_Connection.GetValue(taskInfo, "TIME")
                    ' CDate parses TIME using the current culture. Both pickers receive the full
                    ' value, and each one displays its own part.
                    m_dtFaxDate.Value = CDate(strTime)
                    m_dtFaxTime.Value = CDate(strTime)

                    m_nFaxTaskID.Text = m_Connection.GetValue(taskInfo, "TASK")
                    ' Both download buttons refuse to run until this file ID is filled.
                    m_strFaxFileID.Text = m_Connection.GetValue(taskInfo, "FILE")

                    MsgBox(taskInfo)
                End If
            Else
                MsgBox("NO NEW FAX")
            End If
        Else
            strError = m_Connection.GetLastError()
            If Len(strError) > 0 Then
                MsgBox(strError)
            End If
        End If

    End Sub

    Private Sub ButtonGetSvrInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGetSvrInfo.Click
        Dim info As String

        If m_Connection?.GetLoginInfo("STATUS") <> "CONNECTED" Then
            MsgBox("WARNNING: Please login first.")
            Exit Sub
        End If

        info = m_Connection.GetServerInformation()

        MsgBox(info)


    End Sub

    Private Sub ButtonGetServerBusy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGetServerBusy.Click
        Dim nValue As Long
        If m_Connection?.GetLoginInfo("STATUS") <> "CONNECTED" Then
            MsgBox("WARNNING: Please login first.")
            Exit Sub
        End If

        ' Only a positive busy value is reported, so zero or a negative value produces no message.
        nValue = m_Connection.GetServerBusyValue("now")

        If nValue > 0 Then
            Dim info As String

            info = "Busy Value = " & nValue
            MsgBox(info)
        End If
    End Sub

    Private Sub ButtonDownFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDownFile.Click
        Dim DownRes As String

        If m_Connection?.GetLoginInfo("STATUS") <> "CONNECTED" Then
            MsgBox("WARNNING: Please login first.")
            Exit Sub
        End If

        If m_strFaxFileID.Text <> "" Then
            ' This call passes the window handle and treats START as success. The file is saved
            ' under the SDK path and named after the file ID, so file ID 123 becomes GetSDKPath +
            ' "123.tif".
            DownRes = m_Connection.StartDownFax(m_strFaxFileID.Text, m_Connection.GetSDKPath + m_strFaxFileID.Text + ".tif", Me.Handle, 0, 0)

            If DownRes <> "START" Then
                MsgBox(DownRes)
                Exit Sub
            End If

        Else
            MsgBox("Please Get Fax before Download Fax File")
        End If
    End Sub

    Private Sub ButtonDownFile2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDownFile2.Click
        Dim DownRes As String

        If m_Connection?.GetLoginInfo("STATUS") <> "CONNECTED" Then
            MsgBox("WARNNING: Please login first.")
            Exit Sub
        End If

        If m_strFaxFileID.Text <> "" Then
            ' No window handle is passed here, and DONE is expected instead of START, so the file
            ' is treated as complete once the call returns.
            DownRes = m_Connection.StartDownFax(m_strFaxFileID.Text, m_Connection.GetSDKPath + m_strFaxFileID.Text + ".tif", 0, 0, 0)
            If DownRes <> "DONE" Then
                MsgBox(DownRes)
                Exit Sub
            Else
                If MsgBox("Download Finished.Do you want to view the file?", MsgBoxStyle.OkCancel) = vbOK Then
                    ' The path is wrapped in quotes so explorer receives it as one argument even
                    ' if it contains spaces.
                    Shell("explorer """ + m_Connection.GetSDKPath() + m_strFaxFileID.Text + ".tif""", AppWinStyle.NormalFocus)
                End If

            End If
        Else
            MsgBox("Please Get Fax before Download Fax File")
        End If
    End Sub

    Private Sub ButtonSendFax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSendFax.Click
        Dim strTypeName As String
        Dim nTaskID As Integer
        If m_Connection?.GetLoginInfo("STATUS") <> "CONNECTED" Then
            MsgBox("WARNNING: Please login first.")
            Exit Sub
        End If

        ' The type is judged by the last four characters, lower-cased. For example, scan.TIFF
        ' gives "tiff" and page.tif gives ".tif", and both are sent as they are, while report.pdf
        ' gives ".pdf" and is converted first.
        strTypeName = Microsoft.VisualBasic.Right(m_strFaxFile.Text, 4)
        strTypeName = LCase(strTypeName)

        Dim strSendFile, strCvrFile, strErr As String
        'If it's tiff file, you can send it directly.
        'If it's other supported file, you should convert it to tiff then send



        If strTypeName = ".tif" Or strTypeName = "tiff" Then
            strSendFile = m_strFaxFile.Text
        Else
            ' Every conversion writes to the same cvrt_output.tif, replacing the previous output.
            strCvrFile = m_Connection.GetSDKPath + "cvrt_output.tif"
            strErr = m_Connection.ConvertToTiff(m_strFaxFile.Text, strCvrFile)

            If strErr <> "SUCCESS" Then
                MsgBox("ERROR: Convert failed.")
                Exit Sub
            End If
            strSendFile = strCvrFile
        End If

        ' Dir returns an empty string when the path in the text box does not exist.
        If Dir(m_strFaxFile.Text) <> "" Then
            ' A positive result is the new task ID. It fills both the send and group task fields,
            ' and Group Fax requires the group field.
            nTaskID = m_Connection.StartSendFax(m_strReceiver.Text, "", strSendFile, 0, 2, 3, 1, 1, "", "", "")
            If nTaskID > 0 Then
                m_nSendTaskID.Text = nTaskID
                m_nGroupTaskID.Text = nTaskID
                MsgBox("Task ID=" & nTaskID)
            Else
                Dim strError As String
                strError = m_Connection.GetLastError()
                If Len(strError) > 0 Then
                    MsgBox(strError)
                End If

            End If
        Else
            MsgBox("WARNNING: Please check file path.")
        End If
    End Sub

    Private Sub ButtonBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click
        With SendFD
            ' Only .tif and .tiff are sent directly, and every other listed type goes through
            ' ConvertToTiff.
            .Filter = "All supported files|*.tif;*.tiff;*.jpg;*.jpeg;*.gif;*.tga;*.png;*.pcx;*.bmp;*.pdf;*.txt;*.rtf;*.htm;*.html;*.doc;*.docx;*.xls;*.xlsx;*.ppt;*.pptx;*.pps"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        Dim strFilePath As String

        strFilePath = SendFD.FileName
        ' Choosing a file only fills the text box; nothing is sent until Send Fax is clicked.
        m_strFaxFile.Text = strFilePath
    End Sub

    Private Sub ButtonGroupFax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGroupFax.Click
        Dim nTaskID As Long
        If m_Connection?.GetLoginInfo("STATUS") <> "CONNECTED" Then
            MsgBox("WARNNING: Please login first.")
            Exit Sub
        End If

        ' The field is read-only and filled only by Send Fax, so it holds a task ID or is empty.
        ' AndAlso keeps CInt from being given the empty string.
        If m_nGroupTaskID.Text <> "" AndAlso CInt(m_nGroupTaskID.Text) > 0 Then
            ' No file is passed here. The earlier task's ID goes in the fourth argument, so this
            ' receiver is added to that task.
            nTaskID = m_Connection.StartSendFax(m_strReceiver.Text, "", "", m_nGroupTaskID.Text, 2, 3, 1, 1, "", "", "")
        Else
            MsgBox("Please Send Fax before Group Fax")
            Exit Sub
        End If

        If nTaskID > 0 Then
            Dim info As String

            info = "Add Task to Group, ID =" & nTaskID
            ' The new ID becomes the current send task, so Status, Stop and Retry then act on it
            ' while the group ID stays unchanged.
            m_nSendTaskID.Text = nTaskID
            MsgBox(info)
        Else
            Dim strError As String
            strError = m_Connection.GetLastError()
            If Len(strError) > 0 Then
                MsgBox(strError)
            End If
        End If

    End Sub

    Private Sub ButtonGetStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGetStatus.Click
        Dim info, strError As String

        If m_Connection?.GetLoginInfo("STATUS") <> "CONNECTED" Then
            MsgBox("WARNNING: Please login first.")
            Exit Sub
        End If

        ' This box can be typed in, and only emptiness is checked before its text reaches the
        ' server.
        If m_nSendTaskID.Text = "" Then
            MsgBox("Please enter the Task ID first")
        Else
            info = m_Connection.GetSendFaxStatus(m_nSendTaskID.Text)

            If Len(info) > 0 Then
                MsgBox(info)
            Else
                strError = m_Connection.GetLastError()
                If Len(strError) > 0 Then
                    MsgBox(strError)
                End If

            End If
        End If

    End Sub

    Private Sub ButtonStopSendFax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStopSendFax.Click
        Dim info, strError As String

        If m_Connection?.GetLoginInfo("STATUS") <> "CONNECTED" Then
            MsgBox("WARNNING: Please login first.")
            Exit Sub
        End If

        If m_nSendTaskID.Text = "" Then
            MsgBox("Please enter the Task ID first")
        Else
            info = m_Connection.StopSendFax(m_nSendTaskID.Text)

            If Len(info) > 0 Then
                MsgBox(info)
            Else
                strError = m_Connection.GetLastError()
                If Len(strError) > 0 Then
                    MsgBox(strError)
                End If

            End If
        End If

    End Sub

    Private Sub ButtonRetrySendFax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRetrySendFax.Click
        Dim info, strError As String

        If m_Connection?.GetLoginInfo("STATUS") <> "CONNECTED" Then
            MsgBox("WARNNING: Please login first.")
            Exit Sub
        End If

        If m_nSendTaskID.Text = "" Then
            MsgBox("Please enter the Task ID first")
        Else
            info = m_Connection.RetrySendFax(m_nSendTaskID.Text, 3)
            If Len(info) > 0 Then
                MsgBox(info)
            Else
                strError = m_Connection.GetLastError()
                If Len(strError) > 0 Then
                    MsgBox(strError)
                End If

            End If
        End If
    End Sub

    Private Sub m_bMessage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_bMessage.CheckedChanged
        Dim info As String
        ' Without a connection, a new check is undone with a warning, and unchecking needs no
        ' server call. Setting Checked to False re-enters this handler, which then takes the
        ' silent path.
        If m_Connection?.GetLoginInfo("STATUS") <> "CONNECTED" Then
            If m_bMessage.Checked Then
                MsgBox("WARNNING: Please login first.")
                m_bMessage.Checked = False
            End If

            Exit Sub
        End If

        If m_bMessage.Checked Then
            ' Asks for receive and send notifications to be delivered to this form's window
            ' handle.
            info = m_Connection.RegMessage("RECV_FAX|SEND_FAX", Me.Handle, 0, 0)
            If info <> "SUCCESS" Then
                ' Checked is reset without raising this handler again.
                RemoveHandler m_bMessage.CheckedChanged, AddressOf m_bMessage_CheckedChanged
                m_bMessage.Checked = False
                AddHandler m_bMessage.CheckedChanged, AddressOf m_bMessage_CheckedChanged
                MsgBox(info)
            End If
        Else
            info = m_Connection.UnRegMessage()
            If info <> "SUCCESS" Then
                ' The handler is not detached here, so restoring Checked re-enters it with Checked
                ' true and calls RegMessage again.
                m_bMessage.Checked = True
                MsgBox(info)
            Else
                ' The message list is cleared only after unregistration succeeds.
                m_lbMessage.Items.Clear()
            End If
        End If
    End Sub
End Class
