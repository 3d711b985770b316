''' <summary>
''' Checks the window's session handling against the stub: its opening defaults, login with right
''' and wrong accounts and addresses, logout, server information, busy value, and the warning each
''' server button gives without a session. LogIn and LogOut press only an enabled button, so any
''' test can start from either state.
''' </summary>
Public Class SessionTests

    <Fact>
    Public Sub StartOpensTheWindowWithItsDefaultsAndHooksItsProcedure()
        Dim window = Form
        ' The last entry records that the window procedure read at Shown was non-zero.
        Assert.Equal({"192.168.5.58", "admin", "admin", "Jane<811>", SDKPath & "mp.tif", "True"}, OpenedWith)
        Assert.Empty(BoxesAtOpen)
    End Sub

    <Fact>
    Public Sub LoginAcceptsTheServersAccountAndRefusesOthers()
        LogOut()
        ' Whichever check fails first, address or account, the box shows the stub's last error
        ' verbatim.
        Run(Sub() Form.m_strPassword.Text = "wrong")
        Dim refused = Press(Form.ButtonLogin)
        Assert.Equal({Run(Function() Form.m_Connection.GetLastError())}, refused)
        Assert.Equal("Login failed!", Run(Function() Form.m_strLoginState.Text))

        Run(Sub()
                ' The right account still fails here: the stub accepts only a loopback address or
                ' one this machine owns.
                Form.m_strAddress.Text = "192.168.5.58"
                Form.m_strPassword.Text = "admin"
            End Sub)
        refused = Press(Form.ButtonLogin)
        Assert.Single(refused)
        Assert.Contains("192.168.5.58", refused(0))
        Assert.Equal("Login failed!", Run(Function() Form.m_strLoginState.Text))

        LogIn()
        Assert.Equal("Login success!", Run(Function() Form.m_strLoginState.Text))
        Assert.True(Run(Function() Form.ButtonLogout.Enabled AndAlso Not Form.ButtonLogin.Enabled))
    End Sub

    <Fact>
    Public Sub LogoutEndsTheSession()
        LogIn()
        Assert.Empty(Press(Form.ButtonLogout))
        Assert.Equal("Logout done!", Run(Function() Form.m_strLoginState.Text))
        Assert.True(Run(Function() Form.ButtonLogin.Enabled AndAlso Not Form.ButtonLogout.Enabled))
        Assert.Equal({"WARNNING: Please login first."}, Press(Form.ButtonGetSvrInfo))
    End Sub

    <Fact>
    Public Sub GetServerInformationShowsTheServersState()
        LogIn()
        Dim info = Press(Form.ButtonGetSvrInfo)
        Assert.Single(info)
        Assert.Contains("SERVER=127.0.0.1", info(0))
        Assert.Contains("USER=admin", info(0))
    End Sub

    <Fact>
    Public Sub GetServerBusyShowsTheSendsUnderWay()
        LogIn()
        ' Tasks of earlier tests may still be sending for up to three seconds, and the stub counts
        ' every task whose status is SENDING.
        WaitFor(Function() Form.m_Connection.GetServerBusyValue("now") = 0)
        Assert.Empty(Press(Form.ButtonGetServerBusy))
        Run(Sub() Form.m_strFaxFile.Text = SDKPath & "mp.tif")
        Press(Form.ButtonSendFax)
        ' One, as the new task sends three pages over three seconds.
        Assert.Equal({"Busy Value = 1"}, Press(Form.ButtonGetServerBusy))
    End Sub

    <Fact>
    Public Sub EveryServerButtonWarnsWhenLoggedOut()
        LogOut()
        Dim buttons = {Form.ButtonGetSvrInfo, Form.ButtonGetServerBusy, Form.ButtonGetFax, Form.ButtonDownFile,
                       Form.ButtonDownFile2, Form.ButtonSendFax, Form.ButtonGroupFax, Form.ButtonGetStatus,
                       Form.ButtonStopSendFax, Form.ButtonRetrySendFax}
        For Each button In buttons
            Assert.Equal({"WARNNING: Please login first."}, Press(button))
        Next

        ' As Load leaves the window when it cannot create the connection.
        Dim created = Form.m_Connection
        Run(Sub() Form.m_Connection = Nothing)
        Try
            Assert.Empty(Press(Form.ButtonLogin))
            Assert.Equal("Login failed!", Run(Function() Form.m_strLoginState.Text))
            For Each button In buttons
                Assert.Equal({"WARNNING: Please login first."}, Press(button))
            Next
        Finally
            ' Restored so later tests find the connection.
            Run(Sub() Form.m_Connection = created)
        End Try
    End Sub
End Class
