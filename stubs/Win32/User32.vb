' Stand-in for the user32 keyboard functions that modKeyboardUtil calls, which Mono does not have.
' Managed code for a US keyboard layout: virtual key to scan code, the current key state from
' Windows Forms, and the key's character under that state.
Friend Module User32

    ' Virtual keys in the order of their set 1 scan codes (index = scan code, 0 = none).
    Private ReadOnly ScanOrder As Integer() = {0, Keys.Escape, Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9, Keys.D0,
        Keys.OemMinus, Keys.Oemplus, Keys.Back, Keys.Tab, Keys.Q, Keys.W, Keys.E, Keys.R, Keys.T, Keys.Y, Keys.U, Keys.I, Keys.O, Keys.P,
        Keys.OemOpenBrackets, Keys.OemCloseBrackets, Keys.Return, Keys.ControlKey, Keys.A, Keys.S, Keys.D, Keys.F, Keys.G, Keys.H, Keys.J, Keys.K, Keys.L,
        Keys.OemSemicolon, Keys.OemQuotes, Keys.Oemtilde, Keys.ShiftKey, Keys.OemPipe, Keys.Z, Keys.X, Keys.C, Keys.V, Keys.B, Keys.N, Keys.M,
        Keys.Oemcomma, Keys.OemPeriod, Keys.OemQuestion, Keys.RShiftKey, Keys.Multiply, Keys.Menu, Keys.Space}

    ' Punctuation keys and their plain and shifted characters.
    Private ReadOnly OemKeys As Integer() = {Keys.OemSemicolon, Keys.Oemplus, Keys.Oemcomma, Keys.OemMinus, Keys.OemPeriod, Keys.OemQuestion,
        Keys.Oemtilde, Keys.OemOpenBrackets, Keys.OemPipe, Keys.OemCloseBrackets, Keys.OemQuotes}
    Private Const OemPlain As String = ";=,-./`[\]'"
    Private Const OemShifted As String = ":+<_>?~{|}"""
    Private Const DigitShifted As String = ")!@#$%^&*("

    ' Map type 0: virtual key to scan code; 0 when the key has none.
    Public Function MapVirtualKey(ByVal wCode As Integer, ByVal wMapType As Integer) As Integer
        If wMapType <> 0 Then Return 0
        Return Math.Max(Array.IndexOf(ScanOrder, wCode), 0)
    End Function

    ' Fills the 256 key states: the high bit for a key held down, the low bit for a toggle that is on.
    Public Function GetKeyboardState(ByVal lpKeyState() As Byte) As Long
        Array.Clear(lpKeyState, 0, lpKeyState.Length)
        Dim modifiers As Keys = Control.ModifierKeys
        If (modifiers And Keys.Shift) = Keys.Shift Then lpKeyState(Keys.ShiftKey) = &H80
        If (modifiers And Keys.Control) = Keys.Control Then lpKeyState(Keys.ControlKey) = &H80
        If (modifiers And Keys.Alt) = Keys.Alt Then lpKeyState(Keys.Menu) = &H80
        Try
            If Control.IsKeyLocked(Keys.CapsLock) Then lpKeyState(Keys.CapsLock) = 1
        Catch ex As NotImplementedException
        End Try
        Return 1
    End Function

    ' Writes the key's character into lpwTransKey(0) and returns 1, or returns 0 for a key with no character.
    Public Function ToAscii(ByVal uVirtKey As Integer, ByVal uScanCode As Integer, ByVal lpbKeyState() As Byte, ByVal lpwTransKey() As Integer, ByVal fuState As Integer) As Integer
        Dim bShift As Boolean = (lpbKeyState(Keys.ShiftKey) And &H80) <> 0
        Dim bCaps As Boolean = (lpbKeyState(Keys.CapsLock) And 1) <> 0
        Dim c As Char = ControlChars.NullChar
        Dim nOem As Integer = Array.IndexOf(OemKeys, uVirtKey)
        If (lpbKeyState(Keys.ControlKey) And &H80) <> 0 OrElse (lpbKeyState(Keys.Menu) And &H80) <> 0 Then
            Return 0
        ElseIf uVirtKey >= Keys.A AndAlso uVirtKey <= Keys.Z Then
            c = If(bShift Xor bCaps, ChrW(uVirtKey), Char.ToLower(ChrW(uVirtKey)))
        ElseIf uVirtKey >= Keys.D0 AndAlso uVirtKey <= Keys.D9 Then
            c = If(bShift, DigitShifted(uVirtKey - Keys.D0), ChrW(uVirtKey))
        ElseIf uVirtKey >= Keys.NumPad0 AndAlso uVirtKey <= Keys.NumPad9 Then
            c = ChrW(AscW("0"c) + uVirtKey - Keys.NumPad0)
        ElseIf nOem >= 0 Then
            c = If(bShift, OemShifted(nOem), OemPlain(nOem))
        Else
            Select Case uVirtKey
                Case Keys.Space, Keys.Back, Keys.Tab, Keys.Escape : c = ChrW(uVirtKey)
                Case Keys.Return : c = ControlChars.Cr
                Case Keys.Multiply : c = "*"c
                Case Keys.Add : c = "+"c
                Case Keys.Subtract : c = "-"c
                Case Keys.Decimal : c = "."c
                Case Keys.Divide : c = "/"c
            End Select
        End If
        If c = ControlChars.NullChar Then Return 0
        lpwTransKey(0) = AscW(c)
        Return 1
    End Function

End Module
