Public Class SelKeyIndex
    Public Declare Auto Function RegisterHotKey Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Integer
    Public Declare Auto Function UnregisterHotKey Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal id As Integer) As Integer

    ''' <summary>
    ''' The virtual-key codes offered for the hotkey, by list index: 0 (none), A-Z, 0-9, F1-F12.
    ''' </summary>
    Public Shared ReadOnly KeyCodes As Integer() = New Integer() {0}.Concat(Enumerable.Range(&H41, 26)).Concat(Enumerable.Range(&H30, 10)).Concat(Enumerable.Range(&H70, 12)).ToArray()

    Public Shared Function KeyNames() As Object()
        Return KeyCodes.Select(Function(vk) If(vk = 0, MainWindow.MJP("(なし)", "(None)"), If(vk >= &H70, "F" & (vk - &H6F), ChrW(vk).ToString))).ToArray()
    End Function

    ''' <summary>
    ''' A code that is not in the list gives 0, the index of none.
    ''' </summary>
    Public Shared Function IndexOf(ByVal keycode As Integer) As Integer
        Return Math.Max(0, Array.IndexOf(KeyCodes, keycode))
    End Function
End Class
