Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Namespace IO
''' <summary>
''' A global low-level keyboard hook (user32's WH_KEYBOARD_LL). KeyPressed is raised for every key
''' going down or up, before the system acts on it, until UnhookKeyboard is called.
''' </summary>
Public Class KeyboardListener

    ''' <summary>
    ''' The Win32 structure the hook receives for each key event.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure KBDLLHOOKSTRUCT
        Public vkCode As Integer
        Public scanCode As Integer
        Public flags As Integer
        Public time As Integer
        Public dwExtraInfo As IntPtr
    End Structure

    Public Event KeyPressed(ByVal Hookstruct As KBDLLHOOKSTRUCT)

    Private Delegate Function LowLevelKeyboardProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    Private Const WH_KEYBOARD_LL As Integer = 13
    Private Const KEYEVENTF_KEYUP As Integer = 2

    Private Declare Function SetWindowsHookEx Lib "user32.dll" Alias "SetWindowsHookExA" (ByVal idHook As Integer, ByVal lpfn As LowLevelKeyboardProc, ByVal hMod As IntPtr, ByVal dwThreadId As Integer) As IntPtr
    Private Declare Function UnhookWindowsHookEx Lib "user32.dll" (ByVal hhk As IntPtr) As Boolean
    Private Declare Function CallNextHookEx Lib "user32.dll" (ByVal hhk As IntPtr, ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Private Declare Sub keybd_event Lib "user32.dll" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As IntPtr)

    ''' <summary>
    ''' Non-zero (the high bit set) while the key is down.
    ''' </summary>
    Public Declare Function GetAsyncKeyState Lib "user32.dll" (ByVal vKey As Keys) As Short

    ' Held here while hooked: the native side keeps only a pointer to it.
    Private HookProc As LowLevelKeyboardProc
    Private HookHandle As IntPtr
    ' Made on the thread that hooks: a hook call arriving on another thread runs on this one, as on Windows.
    Private HookThread As Control

    Public Sub HookKeyboard()
        HookThread = New Control
        HookThread.CreateControl()
        HookProc = AddressOf OnHook
        HookHandle = SetWindowsHookEx(WH_KEYBOARD_LL, HookProc, Marshal.GetHINSTANCE(GetType(KeyboardListener).Module), 0)
    End Sub

    Public Sub UnhookKeyboard()
        If HookHandle <> IntPtr.Zero Then UnhookWindowsHookEx(HookHandle)
        HookHandle = IntPtr.Zero
    End Sub

    ''' <summary>
    ''' Presses and releases the key system-wide, as if typed.
    ''' </summary>
    Public Shared Sub SendKey(ByVal Key As Keys)
        Dim Vk As Byte = CByte(Key And Keys.KeyCode)
        keybd_event(Vk, 0, 0, IntPtr.Zero)
        keybd_event(Vk, 0, KEYEVENTF_KEYUP, IntPtr.Zero)
    End Sub

    Private Function OnHook(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        If HookThread.InvokeRequired Then Return CType(HookThread.Invoke(HookProc, nCode, wParam, lParam), IntPtr)
        If nCode >= 0 Then
            RaiseEvent KeyPressed(CType(Marshal.PtrToStructure(lParam, GetType(KBDLLHOOKSTRUCT)), KBDLLHOOKSTRUCT))
        End If
        Return CallNextHookEx(HookHandle, nCode, wParam, lParam)
    End Function

End Class
End Namespace
