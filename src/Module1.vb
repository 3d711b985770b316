' Subclasses a window by swapping its window procedure for a managed handler that turns custom
' fax-client messages into updates on CFX_MainForm: download progress, a prompt that opens the
' downloaded .tif, a send-status refresh, and new-fax notices that start a fetch. HOOKMsg must run
' first, because it stores the previous procedure in _oldWndProc, and MyWndProc hands every other
' message to that procedure.
Imports System.Runtime.InteropServices

Module Module1

    Private Const GWL_WNDPROC = (-4)
    ''' <summary>
    ''' Incoming Msg values are compared directly against these numbers, and a message that matches
    ''' one of them is handled here instead of being passed on.
    ''' </summary>
    Private Const WM_CLN_DOWN_FILE_BEGIN = 1533
    Private Const WM_CLN_DOWN_FILE_PERCENT = 1534
    Private Const WM_CLN_DOWN_FILE_END = 1535

    Private Const WM_CLN_NOTIFY_RECV_FAX = 1547
    Private Const WM_CLN_NOTIFY_SEND_FAX = 1548

    Private Delegate Function DelegateWindowProc(ByVal hWnd As IntPtr, _
        ByVal Msg As IntPtr, ByVal wParam As IntPtr, _
        ByVal lParam As IntPtr) As IntPtr


    Public Declare Function CallWindowProc Lib "user32" Alias "CallWindowProcA" _
    (ByVal lpPrevWndFunc As IntPtr, ByVal hWnd As IntPtr, ByVal Msg As IntPtr, _
    ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" _
    (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As IntPtr


    Private Declare Function GetWindowLongPtr Lib "user32" Alias "GetWindowLongPtrA" _
    (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As IntPtr


    Private Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" _
    (ByVal hWnd As IntPtr, ByVal nIndex As Integer, _
    ByVal dwNewLong As DelegateWindowProc) As IntPtr


    Private Declare Function SetWindowLongPtr Lib "user32" Alias "SetWindowLongPtrA" _
    (ByVal hWnd As IntPtr, ByVal nIndex As Integer, _
    ByVal dwNewLong As DelegateWindowProc) As IntPtr
    Private _oldWndProc As IntPtr
    ''' <summary>
    ''' The branches for the custom messages end without setting a return value, so the sender gets
    ''' a zero pointer; only messages that match none of them reach CallWindowProc.
    ''' </summary>
    Private Function MyWndProc(ByVal hWnd As IntPtr, ByVal Msg As IntPtr, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        Dim strInfo As String
        If Msg = WM_CLN_DOWN_FILE_BEGIN Then
        ElseIf Msg = WM_CLN_DOWN_FILE_PERCENT Then
            CFX_MainForm.m_ctrlProgressDown.Value = CType(wParam, Integer)
            CFX_MainForm.m_strDownloadPercent.Text = "Percent:" & CStr(wParam) & "%"

        ElseIf Msg = WM_CLN_DOWN_FILE_END Then
            CFX_MainForm.m_ctrlProgressDown.Value = 100
            If MsgBox("Download Finished.Do you want to view the file?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                ' The file path joins the SDK path, the file ID typed on the form and ".tif" with
                ' no separator, so GetSDKPath must supply any trailing backslash.
                Shell("explorer " & CFX_MainForm.m_Connection.GetSDKPath() & CFX_MainForm.m_strFaxFileID.Text & ".tif", AppWinStyle.NormalFocus)
            End If

        ElseIf Msg = WM_CLN_NOTIFY_SEND_FAX Then
            strInfo = "Send Fax ID:" & wParam.ToString() & " SVR:" & DEC_to_HEX(CType(lParam, Long))
            CFX_MainForm.m_lbMessage.Items.Add(strInfo)
            CFX_MainForm.m_lbMessage.SelectedItem = CFX_MainForm.m_lbMessage.Items(CFX_MainForm.m_lbMessage.Items.Count - 1)
            CFX_MainForm.m_nSendTaskID.Text = CStr(wParam)


            Dim strStatus As String
            Dim nPercent As Integer
            strStatus = CFX_MainForm.m_Connection.GetSendFaxStatus(CLng(CFX_MainForm.m_nSendTaskID.Text))
            ' This handler is set after GetSendFaxStatus is called, so an error in that call is
            ' not caught here; a failure in any later field makes the code jump to MsgError,
            ' keeping the fields already filled in.
            On Error GoTo MsgError
            CFX_MainForm.m_strSendStatus.Text = CFX_MainForm.m_Connection.GetValue(strStatus, "STATUS")
            CFX_MainForm.m_strSendPage.Text = CFX_MainForm.m_Connection.GetValue(strStatus, "PAGE")

            ' GetValue's result is converted to Integer implicitly, so a non-numeric PERCENT
            ' raises an error and the progress bar is not updated.
            nPercent = CFX_MainForm.m_Connection.GetValue(strStatus, "PERCENT")
            CFX_MainForm.m_ctrlProgressSend.Value = nPercent
MsgError:

        ElseIf Msg = WM_CLN_NOTIFY_RECV_FAX Then
            strInfo = "New Fax ID:" & wParam.ToString() & " SVR:" & DEC_to_HEX(CType(lParam, Long))
            CFX_MainForm.m_lbMessage.Items.Add(strInfo)
            CFX_MainForm.m_lbMessage.SelectedItem = CFX_MainForm.m_lbMessage.Items(CFX_MainForm.m_lbMessage.Items.Count - 1)

            ' The task ID is shown as wParam minus one; for example, wParam 12 gives "11". The
            ' fetch then starts through a simulated button click.
            CFX_MainForm.m_nFaxTaskID.Text = CType(wParam - 1, String)

            CFX_MainForm.ButtonGetFax.PerformClick()

        Else
            Return CallWindowProc(_oldWndProc, hWnd, Msg, wParam, lParam)
        End If


    End Function

    Public Sub HOOKMsg(ByVal hWnd As IntPtr)
        '取得原窗口函数的地址
        Try
            ' GetWindowLongPtr is exported only by 64-bit user32, so on a 32-bit system the failed
            ' entry-point lookup falls back to GetWindowLong.
            _oldWndProc = GetWindowLongPtr(hWnd, GWL_WNDPROC)
        Catch
            _oldWndProc = GetWindowLong(hWnd, GWL_WNDPROC)
        End Try

        Dim del As New DelegateWindowProc(AddressOf MyWndProc)
        Try
            SetWindowLongPtr(hWnd, GWL_WNDPROC, del)
        Catch
            SetWindowLong(hWnd, GWL_WNDPROC, del)
        End Try

        ' The GCHandle keeps the delegate reachable, so the garbage collector cannot collect it
        ' while native code still calls it.
        GCHandle.Alloc(del)
    End Sub

    Public Sub UNHOOKMsg(ByVal hWnd As IntPtr)

    End Sub


    ''' <summary>
    ''' Repeatedly takes the remainder mod 16 and puts each digit in front; for example, 300 gives
    ''' 12 (C), then 2, then 1, which reads "12C". Zero or a negative value never enters the loop.
    ''' </summary>
    Public Function DEC_to_HEX(ByVal Dec As Long) As String

        Dim One As String
        Dim Temp As String
        Temp = ""

        While (Dec > 0)

            One = CStr(Dec Mod 16)

            ' CStr already produces remainders 0–9 as the correct characters, so they need no
            ' case.
            Select Case One
                Case "10"
                    One = "A"
                Case "11"
                    One = "B"
                Case "12"
                    One = "C"
                Case "13"
                    One = "D"
                Case "14"
                    One = "E"
                Case "15"
                    One = "F"
            End Select

            Temp = One + Temp
            Dec = Dec \ 16
        End While
        Return (Temp)
    End Function
End Module
