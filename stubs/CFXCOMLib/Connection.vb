' Stand-in for the fax server's COM client library, with the server it talks to running inside
' it on this machine. The server's data folder is inbox/ under the SDK path: the TIFF files there
' are the received faxes. No member opens a network connection. Calls that fail leave their
' reason for GetLastError.
Imports System.Drawing.Imaging
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Windows.Forms

Public Class Connection
    Private Const GWL_WNDPROC = (-4)
    Private Const WM_CLN_DOWN_FILE_BEGIN = 1533
    Private Const WM_CLN_DOWN_FILE_PERCENT = 1534
    Private Const WM_CLN_DOWN_FILE_END = 1535
    Private Const WM_CLN_NOTIFY_RECV_FAX = 1547
    Private Const WM_CLN_NOTIFY_SEND_FAX = 1548
    Private Const ACCOUNT_USER = "admin"
    Private Const ACCOUNT_PASSWORD = "admin"
    Private Const SECONDS_PER_PAGE = 1.0
    Private Const DOWNLOAD_STEPS = 10

    Private Declare Function GetWindowLongPtr Lib "user32" Alias "GetWindowLongPtrA" _
    (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As IntPtr

    Private Declare Function CallWindowProc Lib "user32" Alias "CallWindowProcA" _
    (ByVal lpPrevWndFunc As IntPtr, ByVal hWnd As IntPtr, ByVal Msg As IntPtr, _
    ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    Private Class SendTask
        Public ID, Group, Pages, Page, Percent As Integer
        Public Receiver, File, Status, Reported As String
        Public Started As DateTime
    End Class

    ' The server's send tasks; this list also guards the registration, which the clock reads.
    Private ReadOnly m_Tasks As New List(Of SendTask)
    Private ReadOnly m_Clock As Threading.Timer
    Private m_Server, m_User As String
    Private m_ServerAddress As Long
    Private m_LastError As String = ""
    Private m_hWnd As IntPtr
    Private m_Events As String() = {}
    Private m_KnownFaxes As New HashSet(Of String)

    Public Sub New()
        Directory.CreateDirectory(InboxPath())
        m_Clock = New Threading.Timer(AddressOf Tick, Nothing, 250, 250)
    End Sub

    Public Function GetSDKPath() As String
        Return Path.GetDirectoryName(GetType(Connection).Assembly.Location) & Path.DirectorySeparatorChar
    End Function

    Public Function GetLastError() As String
        Return m_LastError
    End Function

    ''' <summary>The value of name in an info string of NAME=VALUE lines; "" when it has none.</summary>
    Public Function GetValue(ByVal info As String, ByVal name As String) As String
        For Each line In info.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim equals = line.IndexOf("="c)
            If equals > 0 AndAlso String.Equals(line.Substring(0, equals), name, StringComparison.OrdinalIgnoreCase) Then
                Return line.Substring(equals + 1)
            End If
        Next
        Return ""
    End Function

    Public Function Login(ByVal server As String, ByVal user As String, ByVal password As String) As String
        Dim address As IPAddress = Nothing
        If String.Equals(server, "localhost", StringComparison.OrdinalIgnoreCase) OrElse
           String.Equals(server, Dns.GetHostName(), StringComparison.OrdinalIgnoreCase) Then
            address = IPAddress.Loopback
        ElseIf Not IPAddress.TryParse(server, address) OrElse Not (IPAddress.IsLoopback(address) OrElse
               NetworkInterface.GetAllNetworkInterfaces().Any(Function(nic) nic.GetIPProperties().UnicastAddresses.Any(Function(own) own.Address.Equals(address)))) Then
            Return Fail("Cannot connect to the fax server at " & server & ".")
        End If
        If user <> ACCOUNT_USER OrElse password <> ACCOUNT_PASSWORD Then
            Return Fail("Login refused: wrong user name or password.")
        End If
        m_Server = server
        m_User = user
        m_ServerAddress = If(address.AddressFamily = Sockets.AddressFamily.InterNetwork, address, IPAddress.Loopback).GetAddressBytes().Aggregate(0L, Function(number, part) number * 256 + part)
        Return "SUCCESS"
    End Function

    Public Function Logout() As String
        If Not LoggedIn() Then Return m_LastError
        UnRegMessage()
        m_Server = Nothing
        Return "SUCCESS"
    End Function

    Public Function GetLoginInfo(ByVal name As String) As String
        Return GetValue("STATUS=" & If(m_Server Is Nothing, "DISCONNECTED", "CONNECTED") & vbCrLf &
                        "SERVER=" & m_Server & vbCrLf & "USER=" & m_User, name)
    End Function

    Public Function GetServerInformation() As String
        If Not LoggedIn() Then Return ""
        Return "SERVER=" & m_Server & vbCrLf & "USER=" & m_User & vbCrLf &
               "RECEIVED_FAXES=" & ReceivedFaxes().Count & vbCrLf &
               "SEND_TASKS=" & m_Tasks.Count & vbCrLf & "BUSY_VALUE=" & GetServerBusyValue("now")
    End Function

    ''' <summary>The number of send tasks being sent now.</summary>
    Public Function GetServerBusyValue(ByVal moment As String) As Integer
        If Not LoggedIn() Then Return 0
        SyncLock m_Tasks
            Return m_Tasks.Where(Function(task) task.Status = "SENDING").Count()
        End SyncLock
    End Function

    ''' <summary>
    ''' The faxes received at or after the given time with a task ID above lastTask: their COUNT,
    ''' and the TIME, TASK and FILE of the first of them.
    ''' </summary>
    Public Function GetNewFax(ByVal year As Integer, ByVal month As Integer, ByVal day As Integer, ByVal hour As Integer,
                              ByVal minute As Integer, ByVal second As Integer, ByVal lastTask As Integer) As String
        If Not LoggedIn() Then Return ""
        Dim since As New DateTime(year, month, day, hour, minute, second)
        Dim faxes = ReceivedFaxes()
        Dim found = Enumerable.Range(1, faxes.Count).Where(Function(id) id > lastTask AndAlso faxes(id - 1).LastWriteTime >= since).ToList()
        If found.Count = 0 Then Return "NO NEW FAX"
        Dim first = faxes(found(0) - 1)
        Return "COUNT=" & found.Count & vbCrLf & "TIME=" & first.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss") & vbCrLf &
               "TASK=" & found(0) & vbCrLf & "FILE=" & Path.GetFileNameWithoutExtension(first.Name)
    End Function

    ''' <summary>
    ''' Copies a received fax to localPath: at once with hWnd 0, else in steps in the background,
    ''' posting the download messages to hWnd.
    ''' </summary>
    Public Function StartDownFax(ByVal fileId As String, ByVal localPath As String, ByVal hWnd As IntPtr,
                                 ByVal reserved1 As Integer, ByVal reserved2 As Integer) As String
        If Not LoggedIn() Then Return m_LastError
        Dim source = Path.Combine(InboxPath(), fileId & ".tif")
        If Not File.Exists(source) Then Return Fail("No received fax has the file ID " & fileId & ".")
        Dim data = File.ReadAllBytes(source)
        Dim target As FileStream
        Try
            target = File.Create(localPath)
        Catch ex As Exception
            Return Fail(ex.Message)
        End Try
        If hWnd = IntPtr.Zero Then
            target.Write(data, 0, data.Length)
            target.Close()
            Return "DONE"
        End If
        Post(hWnd, WM_CLN_DOWN_FILE_BEGIN, 0)
        Dim copier As New Thread(
            Sub()
                For part = 1 To DOWNLOAD_STEPS
                    Dim from = data.Length * (part - 1) \ DOWNLOAD_STEPS
                    target.Write(data, from, data.Length * part \ DOWNLOAD_STEPS - from)
                    Thread.Sleep(100)
                    Post(hWnd, WM_CLN_DOWN_FILE_PERCENT, part * 100 \ DOWNLOAD_STEPS)
                Next
                target.Close()
                Post(hWnd, WM_CLN_DOWN_FILE_END, 0)
            End Sub)
        copier.IsBackground = True
        copier.Start()
        Return "START"
    End Function

    Public Function ConvertToTiff(ByVal source As String, ByVal target As String) As String
        Try
            ' Redrawn in full colour first: libgdiplus saves no TIFF from 1-bit or grey images.
            Using picture = Image.FromFile(source), page As New Bitmap(picture)
                page.Save(target, ImageFormat.Tiff)
            End Using
        Catch ex As Exception
            Return Fail("Cannot convert " & source & " to TIFF: " & ex.Message)
        End Try
        Return "SUCCESS"
    End Function

    ''' <summary>
    ''' A new send task to the fax number in receiver, e.g. "Jane&lt;811&gt;", returning its ID, or 0.
    ''' With groupTask above 0 the task joins that task's group, and sends the group's file when
    ''' file is empty.
    ''' </summary>
    Public Function StartSendFax(ByVal receiver As String, ByVal subject As String, ByVal file As String, ByVal groupTask As Integer,
                                 ByVal option1 As Integer, ByVal option2 As Integer, ByVal option3 As Integer, ByVal option4 As Integer,
                                 ByVal extra1 As String, ByVal extra2 As String, ByVal extra3 As String) As Integer
        If Not LoggedIn() Then Return 0
        If Not Regex.IsMatch(receiver, "<\d+>|^\d+$") Then
            Fail("The receiver " & receiver & " has no fax number, e.g. Jane<811>.")
            Return 0
        End If
        Dim task As New SendTask With {.Receiver = receiver, .File = file}
        If groupTask > 0 Then
            Dim leader = Lookup(groupTask)
            If leader Is Nothing Then Return 0
            task.Group = leader.Group
            If file = "" Then task.File = leader.File
        End If
        Try
            Using fax = Image.FromFile(task.File)
                If Not fax.RawFormat.Equals(ImageFormat.Tiff) Then Throw New BadImageFormatException("it is no TIFF file.")
                task.Pages = fax.GetFrameCount(FrameDimension.Page)
            End Using
        Catch ex As Exception
            Fail("Cannot read the fax file " & task.File & ": " & ex.Message)
            Return 0
        End Try
        SyncLock m_Tasks
            m_Tasks.Add(task)
            task.ID = m_Tasks.Count
            If task.Group = 0 Then task.Group = task.ID
            Send(task)
        End SyncLock
        Return task.ID
    End Function

    Public Function GetSendFaxStatus(ByVal task As Integer) As String
        SyncLock m_Tasks
            Dim found = Lookup(task)
            Return If(found Is Nothing, "", Describe(found))
        End SyncLock
    End Function

    Public Function StopSendFax(ByVal task As Integer) As String
        SyncLock m_Tasks
            Dim found = Lookup(task)
            If found Is Nothing Then Return ""
            If found.Status <> "SENDING" Then Fail("The send task " & task & " is not sending.") : Return ""
            found.Status = "STOPPED"
            Return Describe(found)
        End SyncLock
    End Function

    Public Function RetrySendFax(ByVal task As Integer, ByVal retries As Integer) As String
        SyncLock m_Tasks
            Dim found = Lookup(task)
            If found Is Nothing Then Return ""
            If found.Status <> "STOPPED" Then Fail("The send task " & task & " is not stopped.") : Return ""
            Send(found)
            Return Describe(found)
        End SyncLock
    End Function

    ''' <summary>Posts the notices of the events joined by "|" (RECV_FAX, SEND_FAX) to hWnd.</summary>
    Public Function RegMessage(ByVal events As String, ByVal hWnd As IntPtr, ByVal reserved1 As Integer, ByVal reserved2 As Integer) As String
        If Not LoggedIn() Then Return m_LastError
        Dim names = events.Split("|"c)
        Dim unknown = names.Except({"RECV_FAX", "SEND_FAX"}).FirstOrDefault()
        If unknown IsNot Nothing Then Return Fail("Unknown event " & unknown & ".")
        SyncLock m_Tasks
            m_hWnd = hWnd
            m_Events = names
            m_KnownFaxes = New HashSet(Of String)(ReceivedFaxes().Select(Function(fax) fax.Name))
        End SyncLock
        Return "SUCCESS"
    End Function

    Public Function UnRegMessage() As String
        SyncLock m_Tasks
            m_Events = {}
        End SyncLock
        Return "SUCCESS"
    End Function

    Private Function Fail(ByVal reason As String) As String
        m_LastError = reason
        Return reason
    End Function

    Private Function LoggedIn() As Boolean
        If m_Server Is Nothing Then Fail("Not logged in.")
        Return m_Server IsNot Nothing
    End Function

    Private Function Lookup(ByVal task As Integer) As SendTask
        If Not LoggedIn() Then Return Nothing
        SyncLock m_Tasks
            Dim found = m_Tasks.FirstOrDefault(Function(candidate) candidate.ID = task)
            If found Is Nothing Then Fail("There is no send task " & task & ".")
            Return found
        End SyncLock
    End Function

    Private Shared Function Describe(ByVal task As SendTask) As String
        Return "TASK=" & task.ID & vbCrLf & "RECEIVER=" & task.Receiver & vbCrLf & "STATUS=" & task.Status & vbCrLf &
               "PAGE=" & task.Page & "/" & task.Pages & vbCrLf & "PERCENT=" & task.Percent
    End Function

    Private Shared Sub Send(ByVal task As SendTask)
        task.Status = "SENDING"
        task.Page = 1
        task.Percent = 0
        task.Started = DateTime.Now
    End Sub

    Private Function InboxPath() As String
        Return Path.Combine(GetSDKPath(), "inbox")
    End Function

    ''' <summary>The TIFF files in inbox/ by last write time, then name: fax N has task ID N.</summary>
    Private Function ReceivedFaxes() As List(Of FileInfo)
        Return New DirectoryInfo(InboxPath()).GetFiles("*.tif").OrderBy(Function(fax) fax.LastWriteTime).ThenBy(Function(fax) fax.Name, StringComparer.Ordinal).ToList()
    End Function

    ''' <summary>The server's clock: sends the tasks page by page and posts the registered notices.</summary>
    Private Sub Tick(ByVal state As Object)
        SyncLock m_Tasks
            For Each task In m_Tasks
                If task.Status = "SENDING" Then
                    Dim sent = Math.Min(task.Pages, CInt(Math.Floor((DateTime.Now - task.Started).TotalSeconds / SECONDS_PER_PAGE)))
                    task.Page = Math.Min(sent + 1, task.Pages)
                    task.Percent = sent * 100 \ task.Pages
                    If sent = task.Pages Then task.Status = "SUCCESS"
                End If
                If task.Reported <> task.Status & task.Page Then
                    task.Reported = task.Status & task.Page
                    If m_Events.Contains("SEND_FAX") Then Post(m_hWnd, WM_CLN_NOTIFY_SEND_FAX, task.ID)
                End If
            Next
            If m_Events.Contains("RECV_FAX") Then
                Dim faxes = ReceivedFaxes()
                For id = 1 To faxes.Count
                    If m_KnownFaxes.Add(faxes(id - 1).Name) Then Post(m_hWnd, WM_CLN_NOTIFY_RECV_FAX, id)
                Next
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Delivers a message on the window's UI thread to the procedure now installed for it, with
    ''' the server's IPv4 address as lParam.
    ''' </summary>
    Private Sub Post(ByVal hWnd As IntPtr, ByVal message As Integer, ByVal wParam As Integer)
        Dim window = Control.FromHandle(hWnd)
        If window Is Nothing Then Return
        Dim lParam = New IntPtr(m_ServerAddress)
        window.BeginInvoke(New MethodInvoker(
            Sub() CallWindowProc(GetWindowLongPtr(hWnd, GWL_WNDPROC), hWnd, New IntPtr(message), New IntPtr(wParam), lParam)))
    End Sub
End Class
