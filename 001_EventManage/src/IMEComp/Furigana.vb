Imports System.Runtime.InteropServices

Namespace IMEComp

''' <summary>
''' Watches a TextBox for finished IME compositions and raises Converted with the reading (furigana)
''' and the converted text. The reading comes from the Windows IME (imm32); where no IME sends
''' composition messages to the box, Converted is never raised and the reading is typed by hand.
''' </summary>
Public Class Furigana
    Inherits NativeWindow

    Public Event Converted(sender As Object, e As ConvertedEventArgs)

    Private Const WM_IME_COMPOSITION As Integer = &H10F
    Private Const GCS_RESULTREADSTR As Integer = &H200
    Private Const GCS_RESULTSTR As Integer = &H800

    <DllImport("imm32.dll")>
    Private Shared Function ImmGetContext(hWnd As IntPtr) As IntPtr
    End Function
    <DllImport("imm32.dll")>
    Private Shared Function ImmReleaseContext(hWnd As IntPtr, hIMC As IntPtr) As Boolean
    End Function
    <DllImport("imm32.dll", CharSet:=CharSet.Unicode)>
    Private Shared Function ImmGetCompositionStringW(hIMC As IntPtr, dwIndex As Integer, lpBuf As Byte(), dwBufLen As Integer) As Integer
    End Function

    Private box As TextBox

    Public Sub New(tb As TextBox)
        ' Watches the box until it loses the focus, so a reused editing box is watched once at a time.
        box = tb
        AssignHandle(tb.Handle)
        AddHandler tb.Leave, AddressOf box_Leave
    End Sub

    Private Sub box_Leave(sender As Object, e As EventArgs)
        RemoveHandler box.Leave, AddressOf box_Leave
        ReleaseHandle()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_IME_COMPOSITION AndAlso (m.LParam.ToInt64 And GCS_RESULTREADSTR) <> 0 Then
            Dim hIMC As IntPtr = ImmGetContext(m.HWnd)
            Dim reading As String = GetString(hIMC, GCS_RESULTREADSTR)
            Dim result As String = GetString(hIMC, GCS_RESULTSTR)
            ImmReleaseContext(m.HWnd, hIMC)
            If reading <> "" Then RaiseEvent Converted(Me, New ConvertedEventArgs(reading, result))
        End If
        MyBase.WndProc(m)
    End Sub

    Private Shared Function GetString(hIMC As IntPtr, index As Integer) As String
        Dim size As Integer = ImmGetCompositionStringW(hIMC, index, Nothing, 0)
        If size <= 0 Then Return ""
        Dim buf(size - 1) As Byte
        ImmGetCompositionStringW(hIMC, index, buf, size)
        Return System.Text.Encoding.Unicode.GetString(buf)
    End Function

End Class
End Namespace
