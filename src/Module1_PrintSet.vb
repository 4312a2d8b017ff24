''' <summary>
''' Shows a message box centred over Form1 by hooking window creation on the current thread just
''' before MsgBox runs. ShowCenteredMessageBox installs a CBT hook that points at WinProc2 and saves
''' its handle in the shared field hHook. It then calls MsgBox, which blocks. When the box is first
''' activated, Windows calls WinProc2, which reads both window rectangles, moves the box to the
''' centre of Form1 without resizing, reordering or activating it, and removes the hook using hHook.
''' hHook must therefore be stored before MsgBox runs.
''' </summary>
Module Module1_PrintSet
    Public Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    '以上参见API编程中的函数说明
    '////////////////////////////////////////////////////////////////
    Public Declare Function UnhookWindowsHookEx Lib "user32" (ByVal hHook As Integer) As Integer
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    Public Declare Function GetCurrentThreadId Lib "kernel32" () As Integer
    Public Declare Function SetWindowsHookEx Lib "user32" Alias "SetWindowsHookExA" (ByVal idHook As Integer, ByVal lpfn As WinProc1, ByVal hmod As Integer, ByVal dwThreadId As Integer) As Integer
    Public Declare Function SetWindowPos Lib "user32" Alias "SetWindowPos" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    Public Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
    ''' <summary>
    ''' Matches the CBT hook callback: an event code, then two event-dependent values. For an
    ''' activation event, wParam is the handle of the window being activated.
    ''' </summary>
    Public Delegate Function WinProc1(ByVal lMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Const GWL_HINSTANCE = (-6)
    Public Const SWP_NOSIZE = 1
    Public Const SWP_NOZORDER = 4
    Public Const SWP_NOACTIVATE = &H10
    Public Const HCBT_ACTIVATE = 5
    Public Const WH_CBT = 5
    ''' <summary>
    ''' Windows calls this for each CBT event on the hooked thread, and only the activation event
    ''' does any work. Example: Form1 spans left 100 to right 500 and the box is 200 wide, so
    ''' leftvalue = 100 + 400 / 2 - 200 / 2 = 200.
    ''' </summary>
    Public Function WinProc2(ByVal lMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Dim formText As String
        Dim RectMsgOwner As RECT, RectMsg As RECT
        Dim leftvalue As Integer, topvalue As Integer
        Dim Handle As Integer
        ' 设置消息框在 Form1 窗体的中央出现
        formText = Form1.Text
        Handle = FindWindow(vbNullString, formText)
        Form1.Text = formText
        WinProc2 = Handle
        ' Within the MsgBox call, the first window activated on this thread is the message box, so
        ' wParam is its handle.
        If lMsg = HCBT_ACTIVATE Then
            '获取 Form1 窗体的位置信息
            GetWindowRect(Form1.Handle, RectMsgOwner)
            '获取消息框的位置信息
            GetWindowRect(wParam, RectMsg)
            '从 Form1 窗体的位置信息得到 Msg 消息框的位置
            leftvalue = RectMsgOwner.Left + (RectMsgOwner.Right _
            - RectMsgOwner.Left) / 2 - (RectMsg.Right _
            - RectMsg.Left) / 2
            topvalue = RectMsgOwner.Top + (RectMsgOwner.Bottom _
            - RectMsgOwner.Top) / 2 - (RectMsg.Bottom _
            - RectMsg.Top) / 2
            '设置消息框的显示位置
            SetWindowPos(wParam, 0, leftvalue, topvalue, 0, 0, SWP_NOSIZE Or SWP_NOZORDER Or SWP_NOACTIVATE)
            ' Unhooking here limits the move to this one box, so later windows on the thread keep
            ' their own placement.
            UnhookWindowsHookEx(hHook)    '删除钩子
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Written by ShowCenteredMessageBox before the box appears and read by WinProc2 to remove the
    ''' hook.
    ''' </summary>
    Public hHook As Integer 'Hook 过程的句柄
    ''' <summary>
    ''' A is the prompt and B the MsgBox style flags; the return value is MsgBox's result.
    ''' </summary>
    Public Function ShowCenteredMessageBox(ByVal A As String, ByVal B As Integer) As Integer
        Dim hInstance As Integer, ThreadId As Integer
        hInstance = GetWindowLong(Form1.Handle, GWL_HINSTANCE)
        ThreadId = GetCurrentThreadId() '获取当前线程 ID
        '安装一个HooK
        hHook = SetWindowsHookEx(WH_CBT, AddressOf WinProc2, hInstance, ThreadId)
        ' WinProc2 runs during this blocking call, when the box is activated.
        ShowCenteredMessageBox = MsgBox(A, B)
    End Function
End Module
