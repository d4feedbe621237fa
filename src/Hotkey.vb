Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Public Class Hotkey

 
    '' Methods, constants, and so on, all part of the Windows API
    Private Const WM_GETTEXT As Int32 = 13
    Private Const WM_GETTEXTLENGTH As Int32 = 14
    Private Const VK_C As Integer = &H43
    Private Const VK_CONT As Integer = &H11
    Private Const VK_A As Integer = &H41
    Private Const VK_LEFT As Byte = &H25
    Private Const VK_UP As Int32 = &H26
    Private Const VK_RIGHT As Int32 = &H27
    Private Const VK_DOWN As Int32 = &H28
    Public Const KEYEVENTF_KEYUP As Integer = &H2
    Public Const WM_HOTKEY As Integer = &H312


    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Private Shared Function FindWindowEx(ByVal parentHandle As IntPtr, _
    ByVal childAfter As IntPtr, _
    ByVal lclassName As String, _
    ByVal windowTitle As String) As IntPtr
    End Function


    Public Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As Int32, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32
    ''' <summary>
    ''' With the ANSI alias, the String overload is passed as a single-byte string.
    ''' </summary>
    Public Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As Int32, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As String) As Int32
    Private Declare Sub keybd_event Lib "user32.dll" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    ''End Win32 API

    '' Enumerations - these give a more user-friendly way to access constant values
    Public Enum KeyModifier
        ''' <summary>
        ''' These are bit flags, so Control Or Shift gives 6.
        ''' </summary>
        None = 0
        Alt = &H1
        Control = &H2
        Shift = &H4
        Winkey = &H8
    End Enum

#Region "Registering hotkeys"

    '' Next two methods are for using the Windows API to register and un-register 
    '' the hotkey. The hotkey is registered to the window handle of a Form.
    '' Unregistering isn't strictly necessary (unregistration is handled 
    '' automatically by the system when the app closes), but it would be proper
    '' to manually 'clean up' when the program finishes.
    Public Declare Function RegisterHotKey Lib "user32" ( _
    ByVal hwnd As IntPtr, _
    ByVal id As Integer, _
    ByVal fsModifiers As Integer, _
    ByVal vk As Integer _
    ) As Integer

    Public Declare Function UnregisterHotKey Lib "user32" ( _
    ByVal hwnd As IntPtr, _
    ByVal id As Integer _
    ) As Integer

    '' Convenience method for .NET
    Public Shared Sub RegisterHotKey(ByRef sourceForm As System.Windows.Forms.Form, ByVal myID As Integer, ByVal triggerKey As String, ByVal modifier As KeyModifier)

        ' Letter virtual-key codes equal their upper-case ASCII codes, so "c" becomes 67, the same
        ' as VK_C. Only the first character is used, and an empty string makes Asc throw.
        RegisterHotKey(sourceForm.Handle, myID, modifier, Asc(triggerKey.ToUpper))
    End Sub

    '' Convenience method for .NET
    Public Shared Sub unregisterHotkeys(ByRef sourceForm As System.Windows.Forms.Form)
        UnregisterHotKey(sourceForm.Handle, 1)
        UnregisterHotKey(sourceForm.Handle, 2)
        UnregisterHotKey(sourceForm.Handle, 3)
    End Sub


#End Region

#Region "Handling hotkey events"

    Public Shared Sub handleHotKeyEvent(ByVal hotkeyID As IntPtr)

        '' A hotkey has been pressed.
        '' Check the wParam parameter to determine

        Form1.TextBox4.BackColor = Color.Red
        Form1.TextBox4.Text = "Initialising"

        ' An id other than 1, 2 or 3 leaves the status box red and showing "Initialising".
        If hotkeyID = 1 Then


            ' Contains is case-sensitive, so the titles must hold "Excel" or "Marks book" exactly
            ' as written.
            If Form1.MyWindow.Contains("Excel") = True Then
                Form1.CopyEvent()

            ElseIf Form1.MyWindow.Contains("Marks book") = True Then
                'send key combo for ctrl+a
                Keyboard.KeyDown(Keys.ControlKey)
                Keyboard.KeyDown(Keys.A)
                Threading.Thread.Sleep(200)
                Keyboard.KeyUp(Keys.A)
                Keyboard.KeyUp(Keys.ControlKey)

                ' The status box is not reset on this path and stays red.
                Form1.Timer1.Enabled = True
            Else
                MsgBox("Could not detect a Marks Book as the Active Window..." & Chr(13) & Chr(10) & _
                      "Window Name: " & Form1.MyWindow)
                Form1.TextBox4.Text = "Ready"
                Form1.TextBox4.BackColor = Color.White
            End If

            '' end event.wParam = 1	
        End If

        If hotkeyID = 2 Then

            If Form1.MyWindow.Contains("Marks book") = True Then
                'send key combo for ctrl+a
                Keyboard.KeyDown(Keys.ControlKey)
                Keyboard.KeyDown(Keys.A)
                Threading.Thread.Sleep(200)
                Keyboard.KeyUp(Keys.A)
                Keyboard.KeyUp(Keys.ControlKey)

                Form1.Timer2.Enabled = True

            Else
                MsgBox("Could not detect a Marks Book as the Active Window..." & Chr(13) & Chr(10) & _
                      "Window Name: " & Form1.MyWindow)
                Form1.TextBox4.Text = "Ready"
                Form1.TextBox4.BackColor = Color.White


            End If
        End If

        If hotkeyID = 3 Then


            Form1.CopyEvent()
            
        End If


    End Sub


#End Region

End Class
