' Installs a system-wide low-level keyboard hook whose only action is to hide the shared tooltip
' when Tab is pressed with Alt held down. Every key event is then passed on through
' CallNextHookEx. KeyboardHook installs the hook only while mHookHandle is zero. UnhookKeyboard
' removes it and clears the handle, so the two can be called in turn. Other code sets mToolTip and
' mToolTipIsVisible, and CloseTooltip only reads them.
Imports System.Runtime.InteropServices
Public Class KeyboardJammer
    Private Shared mCallBackKeyboard As cKeyHook
    Private Shared mHookHandle As Integer
    Private Const WH_KEYBOARD_LL As Integer = 13
    Private Const VK_TAB As Integer = &H9
    Private Const VK_ESC As Integer = &H1B
    Public Shared mToolTip As Digitalis.GUI.Controls.InteractiveToolTip
    Public Shared mToolTipIsVisible As Boolean

    ''' <summary>
    ''' Matches the low-level keyboard callback: nCode, the key message in wParam and a pointer to a
    ''' KBDLLHOOKSTRUCT in lParam.
    ''' </summary>
    Private Delegate Function cKeyHook(ByVal nCode As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer


    <DllImport("user32.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function CallNextHookEx(ByVal idHook As Integer, ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    End Function


    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function SetWindowsHookEx(ByVal idHook As Integer, ByVal HookProc As cKeyHook, ByVal hInstance As IntPtr, ByVal wParam As Integer) As Integer
    End Function


    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function UnhookWindowsHookEx(ByVal idHook As Integer) As Integer
    End Function

    Public Shared Sub CloseTooltip()
        If mToolTipIsVisible Then
            mToolTip.Hide()
        End If
    End Sub

    Public Shared Function MyKeyHook(ByVal nCode As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer

        ' A negative nCode means Windows requires the event to be passed on untouched, so it goes
        ' straight to CallNextHookEx.
        If nCode < 0 Then Return CallNextHookEx(mHookHandle, nCode, wParam, lParam)


        Dim myKeyboardHookStruct As KBDLLHOOKSTRUCT = CType(Marshal.PtrToStructure(lParam, GetType(KBDLLHOOKSTRUCT)), KBDLLHOOKSTRUCT)
        ' Alt+Tab switches windows, so the tooltip is hidden first; the key itself is still passed
        ' on, not swallowed.
        If myKeyboardHookStruct.vkCode = VK_TAB And My.Computer.Keyboard.AltKeyDown = True Then
            CloseTooltip()
            Return CallNextHookEx(mHookHandle, nCode, wParam, lParam)

        End If

        Return CallNextHookEx(mHookHandle, nCode, wParam, lParam)

    End Function

    Public Shared Sub KeyboardHook()
        If mHookHandle = 0 Then
            ' Keeping the delegate in a shared field stops the garbage collector from reclaiming
            ' it while Windows still calls it.
            mCallBackKeyboard = AddressOf MyKeyHook

            ' Thread id 0 hooks every thread on the desktop, as a low-level hook requires; this
            ' assembly's first module supplies hInstance.
            mHookHandle = SetWindowsHookEx(WH_KEYBOARD_LL, mCallBackKeyboard, Marshal.GetHINSTANCE(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0)), 0)
            If mHookHandle = 0 Then

            End If
        End If
    End Sub


    Public Shared Sub UnhookKeyboard()
        UnhookWindowsHookEx(mHookHandle)
        ' Clearing the handle lets KeyboardHook install the hook again.
        mHookHandle = 0

    End Sub

    Private Structure KBDLLHOOKSTRUCT
        Public vkCode As Integer
        Public scanCode As Integer
        Public flags As Integer
        Public time As Integer
        Public dwExtraInfo As IntPtr
    End Structure
End Class
