Imports System.Runtime.InteropServices

Public Module modKeyboardUtil
    Public Function ConvertVirtualKeyToCharacter(ByVal uKeyCode As UInteger) As Char

        Dim KeyTransBuffer() As Integer

        Dim State(0 To 255) As Byte

        Dim uScanCode As UInteger

        Dim bResCode As Boolean
        Dim retCode As Integer

        ReDim KeyTransBuffer(0 To 16)

        ' Map type 0 translates the virtual key into its scan code, which ToAscii needs alongside
        ' the key code.
        uScanCode = CUInt(MapVirtualKey(CInt(uKeyCode), 0))

        ' The 256-byte state is the calling thread's current key state, so Shift or Caps Lock
        ' active at the time changes the result; the A key gives a or A.
        bResCode = (GetKeyboardState(State) <> 0)
        retCode = ToAscii(CInt(uKeyCode), CInt(uScanCode), State, KeyTransBuffer, 0)

        ' The character comes from the first element of the buffer, which ReDim zero-filled, so if
        ' nothing is written there the result is ChrW(0). It is a byte of the ANSI code page.
        Return Text.Encoding.Default.GetChars(New Byte() {CByte(KeyTransBuffer(0) And &HFF)})(0)

    End Function


End Module
