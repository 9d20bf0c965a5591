Imports System.Runtime.InteropServices
Imports Microsoft.WindowsCE

''' <summary>
''' The values 37 to 40 and 13 are the arrow and Enter virtual-key codes, and 193 to 196 are the
''' application keys VK_APP1 to VK_APP4. windows (8) and none (0) are used as hotkey modifiers, not
''' keys.
''' </summary>
Public Enum KeysHardware
    leftBtn = 37
    rightBtn = 39
    upBtn = 38
    downBtn = 40
    enterBtn = 13
    hwBtn1 = 193
    hwBtn2 = 194
    hwBtn3 = 195
    hwBtn4 = 196
    windows = 8
    none = &H0
End Enum

Public Module RegisterHKeys

    <DllImport("coredll.dll", SetLastError:=True)> _
    Public Function RegisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer, ByVal Modifiers As KeysHardware, ByVal key As Integer) As Boolean
    End Function
    ''' <summary>
    ''' This releases any existing binding of the modifier and key, so the later RegisterHotKey can
    ''' claim keys the shell may hold.
    ''' </summary>
    <DllImport("coredll.dll")> _
    Private Function UnregisterFunc1(ByVal modifiers As KeysHardware, ByVal keyID As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Each key is registered with its own code as the hotkey id, which WndProc relies on. Return
    ''' values are ignored, so a failed registration leaves that key unhandled with no error.
    ''' </summary>
    Public Sub RegisterRecordKey(ByVal hWnd As System.IntPtr)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.none, KeysHardware.leftBtn)
        'register hot key scan for keypress
        RegisterHotKey(hWnd, KeysHardware.leftBtn, KeysHardware.none, KeysHardware.leftBtn)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.none, KeysHardware.rightBtn)
        'register hot key scan for keypress
        RegisterHotKey(hWnd, KeysHardware.rightBtn, KeysHardware.none, KeysHardware.rightBtn)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.none, KeysHardware.upBtn)
        'register hot key scan for keypress
        RegisterHotKey(hWnd, KeysHardware.upBtn, KeysHardware.none, KeysHardware.upBtn)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.none, KeysHardware.downBtn)
        'register hot key scan for keypress
        RegisterHotKey(hWnd, KeysHardware.downBtn, KeysHardware.none, KeysHardware.downBtn)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.none, KeysHardware.enterBtn)
        'register hot key scan for keypress
        RegisterHotKey(hWnd, KeysHardware.enterBtn, KeysHardware.none, KeysHardware.enterBtn)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.windows, KeysHardware.hwBtn1)
        'register hot key scan for keypress
        RegisterHotKey(hWnd, KeysHardware.hwBtn1, KeysHardware.windows, KeysHardware.hwBtn1)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.windows, KeysHardware.hwBtn2)
        'register hot key scan for keypress
        RegisterHotKey(hWnd, KeysHardware.hwBtn2, KeysHardware.windows, KeysHardware.hwBtn2)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.windows, KeysHardware.hwBtn3)
        'register hot key scan for keypress
        RegisterHotKey(hWnd, KeysHardware.hwBtn3, KeysHardware.windows, KeysHardware.hwBtn3)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.windows, KeysHardware.hwBtn4)
        'register hot key scan for keypress
        RegisterHotKey(hWnd, KeysHardware.hwBtn4, KeysHardware.windows, KeysHardware.hwBtn4)

    End Sub

    ''' <summary>
    ''' This must release the same nine modifier and key pairs that RegisterRecordKey binds, or
    ''' those keys stay captured.
    ''' </summary>
    Public Sub UnRegisterRecordKey()

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.none, KeysHardware.leftBtn)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.none, KeysHardware.rightBtn)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.none, KeysHardware.upBtn)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.none, KeysHardware.downBtn)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.none, KeysHardware.enterBtn)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.windows, KeysHardware.hwBtn1)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.windows, KeysHardware.hwBtn2)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.windows, KeysHardware.hwBtn3)

        'pre-existing keybinding may be an issue
        UnregisterFunc1(KeysHardware.windows, KeysHardware.hwBtn4)

    End Sub

End Module
