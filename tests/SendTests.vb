Imports System.Drawing
Imports System.Drawing.Imaging

''' <summary>
''' Drives the window's send side against the stub server: sending a TIFF as it is or an image
''' converted first, group faxes, status, stop, retry and the notices posted as pages go out. Send
''' fills the file and receiver boxes, presses Send Fax and returns the boxes it raised. The stub
''' numbers tasks by their count in its list, which grows across tests, so IDs are read from the
''' window. mp.tif has three pages, hence PAGE=1/3.
''' </summary>
Public Class SendTests

    ''' <summary>Sends the file to the receiver and returns the message boxes shown.</summary>
    Private Shared Function Send(ByVal file As String, Optional ByVal receiver As String = "Jane<811>") As String()
        LogIn()
        Run(Sub()
                Form.m_strFaxFile.Text = file
                Form.m_strReceiver.Text = receiver
            End Sub)
        Return Press(Form.ButtonSendFax)
    End Function

    <Fact>
    Public Sub BrowsePutsTheChosenFileIntoFile()
        FileToChoose = SDKPath & "mp.tif"
        Assert.Empty(Press(Form.ButtonBrowse))
        Assert.Equal(SDKPath & "mp.tif", Run(Function() Form.m_strFaxFile.Text))
    End Sub

    <Fact>
    Public Sub SendFaxSendsATiffAsItIs()
        Dim shown = Send(SDKPath & "mp.tif")
        Dim task = Run(Function() Form.m_nSendTaskID.Text)
        Assert.Equal({"Task ID=" & task}, shown)
        ' A new task leads its own group, because the stub sets its group to its own ID when
        ' groupTask is 0.
        Assert.Equal(task, Run(Function() Form.m_nGroupTaskID.Text))
        ' Right after sending, the status reads page 1: the stub moves to page 2 only once one
        ' second has passed.
        Assert.Contains("PAGE=1/3", Press(Form.ButtonGetStatus).Single())
    End Sub

    <Fact>
    Public Sub SendFaxConvertsAnImageToTiffFirst()
        Dim picture = Path.Combine(Path.GetTempPath(), "ixtenex-page.png")
        Using page As New Bitmap(200, 100)
            page.Save(picture, ImageFormat.Png)
        End Using
        ' Deleted first, so the check reads this send's output and not an earlier one.
        File.Delete(SDKPath & "cvrt_output.tif")
        Dim shown = Send(picture)
        Assert.Equal({"Task ID=" & Run(Function() Form.m_nSendTaskID.Text)}, shown)
        Using converted = Image.FromFile(SDKPath & "cvrt_output.tif")
            Assert.Equal(ImageFormat.Tiff, converted.RawFormat)
        End Using
    End Sub

    <Fact>
    Public Sub SendFaxRefusesFilesAndReceiversItCannotSend()
        Dim text = Path.Combine(Path.GetTempPath(), "ixtenex-note.txt")
        File.WriteAllText(text, "no image")
        Assert.Equal({"ERROR: Convert failed."}, Send(text))
        Assert.Equal({"WARNNING: Please check file path."}, Send(SDKPath & "missing.tif"))
        ' Jane has neither digits in angle brackets nor only digits, so the stub's pattern refuses
        ' it.
        Dim refused = Send(SDKPath & "mp.tif", "Jane")
        Assert.Equal({Run(Function() Form.m_Connection.GetLastError())}, refused)
        Assert.Contains("fax number", refused(0))
    End Sub

    <Fact>
    Public Sub GroupFaxAddsATaskToTheGroupOfTheLastSentFax()
        LogIn()
        Run(Sub() Form.m_nGroupTaskID.Text = "")
        Assert.Equal({"Please Send Fax before Group Fax"}, Press(Form.ButtonGroupFax))

        Send(SDKPath & "mp.tif")
        Dim group = Run(Function() Form.m_nGroupTaskID.Text)
        Dim added = Press(Form.ButtonGroupFax)
        Dim task = Run(Function() Form.m_nSendTaskID.Text)
        Assert.Equal({"Add Task to Group, ID =" & task}, added)
        Assert.NotEqual(group, task)
        Assert.Equal(group, Run(Function() Form.m_nGroupTaskID.Text))
        Assert.Contains("PAGE=1/3", Press(Form.ButtonGetStatus).Single())
    End Sub

    <Fact>
    Public Sub StopAndRetryActOnTheTaskInTheTaskBox()
        Send(SDKPath & "mp.tif")
        Assert.Contains("STATUS=SENDING", Press(Form.ButtonGetStatus).Single())
        ' Stopping works now because three pages take the stub three seconds; retrying restarts
        ' its clock at page 1.
        Assert.Contains("STATUS=STOPPED", Press(Form.ButtonStopSendFax).Single())
        Assert.Contains("STATUS=STOPPED", Press(Form.ButtonGetStatus).Single())
        Dim retried = Press(Form.ButtonRetrySendFax).Single()
        Assert.Contains("STATUS=SENDING", retried)
        Assert.Contains("PAGE=1/3", retried)
    End Sub

    <Fact>
    Public Sub StatusStopAndRetryNeedAKnownTask()
        LogIn()
        For Each button In {Form.ButtonGetStatus, Form.ButtonStopSendFax, Form.ButtonRetrySendFax}
            Run(Sub() Form.m_nSendTaskID.Text = "999")
            Dim refused = Press(button)
            Assert.Equal({Run(Function() Form.m_Connection.GetLastError())}, refused)
            Assert.Contains("999", refused(0))
            Run(Sub() Form.m_nSendTaskID.Text = "")
            Assert.Equal({"Please enter the Task ID first"}, Press(button))
        Next
    End Sub

    <Fact>
    Public Sub SendStatusNoticesUpdateStatusPageAndProgress()
        LogIn()
        Run(Sub() Form.m_bMessage.Checked = True)
        Send(SDKPath & "mp.tif")
        Dim task = Run(Function() Form.m_nSendTaskID.Text)
        ' Tasks of earlier tests may still raise notices, so the page counts only while the task
        ' box holds this task.
        WaitFor(Function() Form.m_strSendPage.Text = "2/3" AndAlso Form.m_nSendTaskID.Text = task)
        ' After three seconds, sent is 3 of 3 pages: status SUCCESS, page min(4, 3) = 3 and
        ' percent 300\3 = 100.
        WaitFor(Function() Form.m_strSendStatus.Text = "SUCCESS" AndAlso Form.m_nSendTaskID.Text = task)
        Assert.Equal("3/3", Run(Function() Form.m_strSendPage.Text))
        Assert.Equal(100, Run(Function() Form.m_ctrlProgressSend.Value))
        Assert.Contains("Send Fax ID:" & task & " SVR:7F000001", Run(Function() Form.m_lbMessage.Items.Cast(Of String)().ToArray()))
        ' Unregisters, so this test's notices reach no later test.
        Run(Sub() Form.m_bMessage.Checked = False)
    End Sub
End Class
