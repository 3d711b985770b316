''' <summary>
''' Drives the window's receive side against the stub server: Deliver moves a copy of mp.tif into
''' the inbox as an arriving fax, and the tests check Get Fax, both downloads and the new-fax
''' notices. The stub numbers faxes by their place in the inbox, sorted by write time. The inbox is
''' emptied only when the window first starts, so task IDs are read back from the window rather than
''' assumed.
''' </summary>
Public Class ReceiveTests

    Private Shared Sub LookFrom(ByVal since As DateTime)
        Run(Sub()
                Form.m_dtFaxDate.Value = since
                Form.m_dtFaxTime.Value = since
            End Sub)
    End Sub

    ''' <summary>A fax received under that file ID, not yet downloaded, in Fax File.</summary>
    Private Shared Sub ReceiveToDownload(ByVal fileId As String)
        LogIn()
        Deliver(fileId)
        ' Clears a copy left by an earlier run, so the byte check can only pass on a file this
        ' download wrote.
        File.Delete(SDKPath & fileId & ".tif")
        Run(Sub() Form.m_strFaxFileID.Text = fileId)
    End Sub

    <Fact>
    Public Sub GetFaxShowsEachNewFaxInTurnThenNoNewFax()
        LogIn()
        ' Tomorrow noon is after every fax written now, so a query from it finds only the two
        ' faxes below; sooner, written a second earlier, sorts first although it is delivered
        ' second.
        Dim at = DateTime.Today.AddDays(1).AddHours(12)
        Deliver("later", at.AddSeconds(1))
        Deliver("sooner", at)
        LookFrom(at)
        Run(Sub() Form.m_nFaxTaskID.Text = "0")

        Dim first = Press(Form.ButtonGetFax)
        Assert.Single(first)
        Assert.StartsWith("COUNT=2" & vbCrLf & "TIME=" & at.ToString("yyyy-MM-dd HH:mm:ss"), first(0))
        Assert.EndsWith("FILE=sooner", first(0))
        Assert.Equal("sooner", Run(Function() Form.m_strFaxFileID.Text))
        Assert.Contains("TASK=" & Run(Function() Form.m_nFaxTaskID.Text), first(0))
        Assert.Equal(at, Run(Function() Form.m_dtFaxDate.Value))

        ' Only later remains, so the window passed sooner's ID on as lastTask.
        Dim second = Press(Form.ButtonGetFax)
        Assert.StartsWith("COUNT=1" & vbCrLf & "TIME=" & at.AddSeconds(1).ToString("yyyy-MM-dd HH:mm:ss"), second(0))
        Assert.Equal("later", Run(Function() Form.m_strFaxFileID.Text))

        Assert.Equal({"NO NEW FAX"}, Press(Form.ButtonGetFax))
    End Sub

    <Fact>
    Public Sub DownloadFaxCopiesTheFaxAndOffersToViewIt()
        ReceiveToDownload("copied")
        Assert.Equal({"Download Finished.Do you want to view the file?"}, Press(Form.ButtonDownFile2))
        Assert.Equal(File.ReadAllBytes(SDKPath & "mp.tif"), File.ReadAllBytes(SDKPath & "copied.tif"))

        Run(Sub() Form.m_strFaxFileID.Text = "unknown")
        Dim refused = Press(Form.ButtonDownFile2)
        Assert.Equal({Run(Function() Form.m_Connection.GetLastError())}, refused)
        Assert.Contains("unknown", refused(0))

        Run(Sub() Form.m_strFaxFileID.Text = "")
        Assert.Equal({"Please Get Fax before Download Fax File"}, Press(Form.ButtonDownFile2))
    End Sub

    <Fact>
    Public Sub StartDownloadReportsItsProgressThroughTheWindowProcedure()
        ReceiveToDownload("streamed")
        Assert.Empty(Press(Form.ButtonDownFile))
        ' The stub posts part*100\10 after each of its ten parts, so 50% arrives midway through
        ' the copy.
        WaitFor(Function() Form.m_strDownloadPercent.Text = "Percent:50%")
        WaitFor(Function() BoxesSince().Length > 0)
        Assert.Equal({"Download Finished.Do you want to view the file?"}, BoxesSince())
        Assert.Equal("Percent:100%", Run(Function() Form.m_strDownloadPercent.Text))
        Assert.Equal(100, Run(Function() Form.m_ctrlProgressDown.Value))
        Assert.Equal(File.ReadAllBytes(SDKPath & "mp.tif"), File.ReadAllBytes(SDKPath & "streamed.tif"))
    End Sub

    <Fact>
    Public Sub RegisterMessageListsEachNewFaxAndGetsIt()
        LogIn()
        ' Registering makes the stub record the inbox as it is now, so only faxes delivered after
        ' this raise a notice.
        Assert.Empty(Shown(Sub() Form.m_bMessage.Checked = True))
        LookFrom(DateTime.Now.AddMinutes(-1))
        Deliver("arrived")
        WaitFor(Function() BoxesSince().Length > 0)
        Assert.Equal("arrived", Run(Function() Form.m_strFaxFileID.Text))
        Dim task = Run(Function() Form.m_nFaxTaskID.Text)
        Assert.Contains("New Fax ID:" & task & " SVR:7F000001", Run(Function() Form.m_lbMessage.Items.Cast(Of String)().ToArray()))
        Assert.Contains("TASK=" & task & vbCrLf & "FILE=arrived", BoxesSince().Single())

        Assert.Empty(Shown(Sub() Form.m_bMessage.Checked = False))
        Assert.Equal(0, Run(Function() Form.m_lbMessage.Items.Count))

        LogOut()
        Assert.Equal({"WARNNING: Please login first."}, Shown(Sub() Form.m_bMessage.Checked = True))
        Assert.False(Run(Function() Form.m_bMessage.Checked))
    End Sub
End Class
