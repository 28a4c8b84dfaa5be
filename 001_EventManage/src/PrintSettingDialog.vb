' Shows a PrintDialog used only to choose a printer, and relabels the native dialog while it is
' open. ShowDialog stores the owner handle in the timer's Tag and starts a 100 ms timer before the
' blocking PrintDialog call. The timer keeps ticking inside the modal loop, finds the native
' dialog owned by that form, sets its caption and main button text, hides its Apply button, then
' stops itself. PrinterName reads the choice back from the PrintDocument bound to the dialog.
Imports System.Runtime.InteropServices
Public Class PrintSettingDialog
    Private pdlg As New PrintDialog
    Private pd As New System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' This is the Windows Forms Timer, since it raises Tick, so its ticks run on the UI thread
    ''' while the dialog is modal.
    ''' </summary>
    Private tm As New Timer
    Private ButtonTxt As String = "OK"
    Private DlgTxt As String = "プリンター選択"

    ''' <summary>
    ''' Window handles are passed as 32-bit Integers, and strings go by reference as ANSI text.
    ''' </summary>
    <DllImport("user32", EntryPoint:="FindWindowExA", CharSet:=CharSet.Ansi, SetLastError:=True, _
    ExactSpelling:=True)> _
    Private Shared Function FindWindowEx(ByVal hParent As Integer, _
    ByVal hChild As Integer, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef strClass As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef strWindow As String) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="SetWindowTextA", CharSet:=CharSet.Ansi, SetLastError:=True, _
    ExactSpelling:=True)> _
    Private Shared Function SetWindowText(ByVal hwnd As Integer,
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpString As String) _
     As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="GetParent", CharSet:=CharSet.Ansi, _
    SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function GetParent(ByVal hwnd As Integer) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="ShowWindow", CharSet:=CharSet.Ansi, SetLastError:=True, _
    ExactSpelling:=True)> _
    Private Shared Function ShowWindow(ByVal hwnd As Integer, _
    ByVal cmd As Integer) _
    As Integer
    End Function

    ''' <summary>
    ''' DefaultPrinter preselects that printer in the dialog; the options below hide page-range,
    ''' selection, file and help choices.
    ''' </summary>
    Public Sub New(ByVal DefaultPrinter As String)
        With pdlg
            .Document = pd
            .AllowCurrentPage = False
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = False
            .ShowHelp = False
            .UseEXDialog = True
        End With
        pd.PrinterSettings.PrinterName = DefaultPrinter
        AddHandler tm.Tick, AddressOf Timer_Tick
        tm.Interval = 100
    End Sub

    ''' <summary>
    ''' An empty string for either text leaves that native text unchanged, as checked in Timer_Tick.
    ''' </summary>
    Public Sub ChangeText(ByVal dlg As String, ByVal btn As String)
        DlgTxt = dlg : ButtonTxt = btn
    End Sub

    Public Function ShowDialog(ByVal owner As Form) As DialogResult
        ' The owner handle is compared with GetParent in Timer_Tick, so only the dialog owned by
        ' this form is changed.
        tm.Tag = owner.Handle.ToInt32
        tm.Start()
        Return pdlg.ShowDialog(owner)
    End Function

    Public ReadOnly Property PrinterName As String
        Get
            Return pd.PrinterSettings.PrinterName
        End Get
    End Property

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            '印刷ダイアログの取得
            Dim dlg As Integer
            dlg = FindWindowEx(0, 0, "#32770", "印刷")
            ' Leaving without stopping the timer makes it retry every 100 ms until the dialog
            ' appears.
            If dlg = 0 OrElse GetParent(dlg) <> tm.Tag Then
                'ダイアログがまだ表示されていない
                Exit Sub
            End If
            If DlgTxt <> "" Then
                SetWindowText(dlg, DlgTxt)
            End If

            'ボタンの取得
            Dim btn As Integer
            btn = FindWindowEx(dlg, 0, "Button", "印刷(&P)")
            ' If the button is not there yet, the timer keeps running and the caption is set again
            ' on the next tick.
            If btn = 0 Then
                Exit Sub
            End If
            If ButtonTxt <> "" Then
                SetWindowText(btn, ButtonTxt)
            End If

            '適用ボタンの取得
            btn = FindWindowEx(dlg, 0, "Button", "適用(&A)")
            If btn <> 0 Then
                '適用ボタンを非表示にする
                ShowWindow(btn, 0)
            End If

        Catch ex As Exception
            'フォームがコントロールでない時と
            'Timerが残っていて起動した時の対策
        End Try
        ' This is reached after the changes succeed or after any exception; the early exits above
        ' skip it so that they can retry.
        tm.Stop()
    End Sub

    Private Sub Button_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ddd As Object = sender
    End Sub
End Class
