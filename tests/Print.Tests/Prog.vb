' Reaches the programs' non-public modules and forms by reflection. The assembly attribute turns
' off parallel tests, because the programs keep state in shared fields that the tests set and
' read. T loads an exe beside the test assembly, and Run, Fld and SetFld reach members of any
' visibility. NewEvent copies the test event and points Common at it. Page calls a print handler
' on a bitmap and samples the ink. DialogCloser closes message boxes a handler opens.
Imports System.IO
Imports System.Reflection
Imports System.Drawing.Printing
Imports EventManage

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Reaches the programs' own modules and forms, which are not public, by reflection.</summary>
Friend Module Prog
    ''' <summary>
    ''' CodeBase, as a local path, gives the folder the test assembly came from, where the exes and
    ''' the Data and Event folders sit.
    ''' </summary>
    Public ReadOnly Dir As String = Path.GetDirectoryName(New Uri(GetType(Prog).Assembly.CodeBase).LocalPath)
    Private Const All As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance

    Function T(exe As String, name As String) As Type
        ' LoadFrom on the same path returns the already loaded assembly, so a program's shared
        ' fields persist between calls and tests.
        Return Assembly.LoadFrom(Path.Combine(Dir, exe)).GetType(name, True)
    End Function

    Function Run(tp As Type, obj As Object, name As String, ParamArray args() As Object) As Object
        ' Looks the method up by name alone, so the name must not be overloaded. Static members
        ' take Nothing as obj.
        Return tp.GetMethod(name, All).Invoke(obj, args)
    End Function

    Function Fld(tp As Type, obj As Object, name As String) As Object
        Dim f As FieldInfo = tp.GetField(name, All)
        If f IsNot Nothing Then Return f.GetValue(obj)
        Return tp.GetProperty(name, All).GetValue(obj)
    End Function

    Sub SetFld(tp As Type, obj As Object, name As String, value As Object)
        ' Unlike Fld, there is no property fallback; the name must be a field.
        tp.GetField(name, All).SetValue(obj, value)
    End Sub

    ''' <summary>A copy of the test event (date_name folder) as the event folder, with settings read.</summary>
    Function NewEvent() As String
        Dim ev As String = Path.Combine(Path.GetTempPath(), "print-tests-" & Guid.NewGuid.ToString("N"), "2026.12.15_テスト大会")
        For Each f As String In Directory.GetFiles(Path.Combine(Dir, "Event"), "*", SearchOption.AllDirectories)
            ' The relative path is what follows the source root and its separator, so subfolders
            ' are kept.
            Dim dest As String = Path.Combine(ev, f.Substring(Path.Combine(Dir, "Event").Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(dest))
            File.Copy(f, dest)
        Next
        ' Settings are read first, so EventDir and DataDir set below are not replaced by them.
        Common.GetConfig()
        Common.EventDir = ev
        Common.setting.DataDir = ev
        Return ev
    End Function

    ''' <summary>Draws one page through a print handler on a bitmap; returns HasMorePages and the count of inked sample points.</summary>
    Function Page(tp As Type, handler As String, Optional landscape As Boolean = False, Optional dpi As Integer = 100, Optional area As Rectangle = Nothing) As Tuple(Of Boolean, Integer)
        Dim ps As New PageSettings With {.Landscape = landscape}
        ' Bounds are in hundredths of an inch and the bitmap is scaled by dpi/100. For example,
        ' landscape at 72 dpi is 1169 × 72 \ 100 = 841 pixels wide.
        Dim pb As New Rectangle(0, 0, If(landscape, 1169, 827), If(landscape, 827, 1169))
        Using bmp As New Bitmap(pb.Width * dpi \ 100, pb.Height * dpi \ 100)
            bmp.SetResolution(dpi, dpi)
            Dim e As PrintPageEventArgs
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                ' The margin rectangle is inset 50 on the left, right and top, and its height is
                ' the page's less 90.
                e = New PrintPageEventArgs(g, New Rectangle(50, 50, pb.Width - 100, pb.Height - 90), pb, ps)
                ' Handlers are called as shared methods, with no sender.
                Run(tp, Nothing, handler, Nothing, e)
            End Using
            ' A default Rectangle is empty, which selects the whole bitmap.
            If area.IsEmpty Then area = New Rectangle(0, 0, bmp.Width, bmp.Height)
            Dim ink As Integer = 0
            ' Only every second pixel in each direction is tested, so ink is a sample count, not a
            ' pixel total.
            For x As Integer = area.Left To area.Right - 1 Step 2
                For y As Integer = area.Top To area.Bottom - 1 Step 2
                    If bmp.GetPixel(x, y).R < 128 Then ink += 1
                Next
            Next
            Return Tuple.Create(e.HasMorePages, ink)
        End Using
    End Function

    ''' <summary>Closes the program's message boxes (modal under Mono too) as soon as they open.</summary>
    Function DialogCloser() As Timer
        ' Tick runs on the UI thread, and a modal message box keeps pumping messages, so the timer
        ' fires while the box is open.
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                ' The open forms are copied to an array first, because closing a
                                ' form changes Application.OpenForms during the loop.
                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                    If f.GetType.Name = "MessageBoxForm" Then f.Close()
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function
End Module
