Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as its start does, on a UI thread of its own, and drives its window from
''' the tests: actions run on that thread, where a Forms timer reads each message box and
''' presses its first button, OK, and answers the file dialog with FileToChoose.
''' </summary>
Friend Module Window
    Private Declare Function GetWindowLongPtr Lib "user32" Alias "GetWindowLongPtrA" _
    (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As IntPtr

    Private m_Form As CFX_MainForm
    Private ReadOnly Boxes As New List(Of String)
    Private ReadOnly Answered As New HashSet(Of Form)

    ''' <summary>Server, user, password, receiver and file as the window opened, and its hook.</summary>
    Public OpenedWith As String()
    Public BoxesAtOpen As String()
    Public FileToChoose As String
    Private DialogOpened As DateTime?

    Public ReadOnly Property Form As CFX_MainForm
        Get
            If m_Form Is Nothing Then Start()
            Return m_Form
        End Get
    End Property

    Public ReadOnly Property SDKPath As String
        Get
            Return Run(Function() Form.m_Connection.GetSDKPath())
        End Get
    End Property

    Private Sub Start()
        Dim opened As New ManualResetEventSlim()
        Dim ui As New Thread(
            Sub()
                Dim window = My.Forms.CFX_MainForm
                AddHandler window.Shown,
                    Sub()
                        OpenedWith = {window.m_strAddress.Text, window.m_strUserName.Text, window.m_strPassword.Text,
                                      window.m_strReceiver.Text, window.m_strFaxFile.Text, CStr(GetWindowLongPtr(window.Handle, -4) <> IntPtr.Zero)}
                        BoxesAtOpen = Boxes.ToArray()
                        opened.Set()
                    End Sub
                Dim watcher As New Windows.Forms.Timer With {.Interval = 50}
                AddHandler watcher.Tick, AddressOf Answer
                watcher.Start()
                m_Form = window
                My.Application.Run(New String() {})
            End Sub)
        ui.IsBackground = True
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        opened.Wait()
        For Each fax In Directory.GetFiles(Path.Combine(SDKPath, "inbox"), "*.tif")
            File.Delete(fax)
        Next
    End Sub

    Private Function Field(ByVal type As Type, ByVal owner As Object, ByVal name As String) As Object
        Return type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(open) open.GetType().Name = "MessageBoxForm").ToList()
            If box.Visible AndAlso Answered.Add(box) Then
                SyncLock Boxes
                    Boxes.Add(CStr(Field(box.GetType(), box, "msgbox_text")))
                End SyncLock
                CType(Field(box.GetType(), box, "buttons"), Button())(0).PerformClick()
            End If
        Next
        If m_Form Is Nothing OrElse Not CType(Field(GetType(FileDialog), m_Form.SendFD, "form"), Form).Visible Then
            DialogOpened = Nothing
        ElseIf DialogOpened Is Nothing Then
            DialogOpened = DateTime.Now
        ElseIf FileToChoose IsNot Nothing AndAlso DateTime.Now > DialogOpened.Value.AddSeconds(1) Then
            ' The dialog has listed its folder by now, as a person would see it before typing.
            CType(Field(GetType(FileDialog), m_Form.SendFD, "fileNameComboBox"), ComboBox).Text = FileToChoose
            FileToChoose = Nothing
            CType(Field(GetType(FileDialog), m_Form.SendFD, "openSaveButton"), Button).PerformClick()
        End If
    End Sub

    Public Function Run(Of T)(ByVal action As Func(Of T)) As T
        Return CType(Form.Invoke(action), T)
    End Function

    Public Sub Run(ByVal action As Action)
        Form.Invoke(action)
    End Sub

    ''' <summary>Presses a button of the window and returns the texts of the message boxes it showed.</summary>
    Public Function Press(ByVal button As Button) As String()
        Return Shown(Sub() button.PerformClick())
    End Function

    ''' <summary>Runs an action on the window and returns the texts of the message boxes it showed.</summary>
    Public Function Shown(ByVal action As Action) As String()
        SyncLock Boxes
            Boxes.Clear()
        End SyncLock
        Run(action)
        SyncLock Boxes
            Return Boxes.ToArray()
        End SyncLock
    End Function

    ''' <summary>The texts of the message boxes shown since the last Press or Shown.</summary>
    Public Function BoxesSince() As String()
        SyncLock Boxes
            Return Boxes.ToArray()
        End SyncLock
    End Function

    ''' <summary>Lets the window's message loop run until the condition holds.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim deadline = DateTime.Now.AddSeconds(20)
        Do Until Run(condition)
            If DateTime.Now > deadline Then Throw New TimeoutException("The window never reached the expected state.")
            Thread.Sleep(50)
        Loop
    End Sub

    Public Sub LogIn()
        Run(Sub()
                Form.m_strAddress.Text = "127.0.0.1"
                Form.m_strUserName.Text = "admin"
                Form.m_strPassword.Text = "admin"
                If Form.ButtonLogin.Enabled Then Form.ButtonLogin.PerformClick()
            End Sub)
    End Sub

    Public Sub LogOut()
        Run(Sub() If Form.ButtonLogout.Enabled Then Form.ButtonLogout.PerformClick())
    End Sub

    ''' <summary>A fax arriving at the server: a TIFF moved into inbox/, written now or at the given time.</summary>
    Public Sub Deliver(ByVal fileId As String, Optional ByVal written As DateTime? = Nothing)
        Dim arriving = Path.Combine(SDKPath, fileId & ".arriving")
        File.Copy(Path.Combine(SDKPath, "mp.tif"), arriving, True)
        File.SetLastWriteTime(arriving, If(written, DateTime.Now))
        Dim fax = Path.Combine(SDKPath, "inbox", fileId & ".tif")
        File.Delete(fax)
        File.Move(arriving, fax)
    End Sub
End Module
