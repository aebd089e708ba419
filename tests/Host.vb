Imports System.Reflection
Imports System.Threading
Imports BoxAutoPlugin
Imports CamBam
Imports CamBam.CAD
Imports CamBam.UI
Imports Xunit

''' <summary>
''' Starts the stand-in host once for all tests as its Sub Main does, with its message loop on a
''' thread of its own, and runs the tests' actions on that thread, as a user's clicks run there.
''' </summary>
Public Module Host
    Public ReadOnly Window As MainWindow = StartHost()

    Private Function StartHost() As MainWindow
        Dim started As MainWindow = Nothing
        Dim ready As New ManualResetEventSlim
        Dim uiThread As New Thread(Sub()
                                       started = CType(Program.Start(), MainWindow)
                                       AddHandler started.Shown, Sub() ready.Set()
                                       Application.Run(started)
                                   End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        ready.Wait()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Ui(Sub() started.Close())
        Return started
    End Function

    Public Function Ui(Of T)(ByVal action As Func(Of T)) As T
        Return CType(Window.Invoke(action), T)
    End Function

    Public Sub Ui(ByVal action As Action)
        Window.Invoke(action)
    End Sub

    Public Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until = Date.Now.AddSeconds(10)
        While Not Ui(condition)
            If Date.Now > until Then Throw New TimeoutException()
            Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>
    ''' Begins an action on the host's thread, then closes the message box it shows and returns
    ''' its text.
    ''' </summary>
    Public Function MessageShownBy(ByVal action As Action) As String
        Window.BeginInvoke(action)
        WaitFor(Function() Form.ActiveForm IsNot Nothing AndAlso Form.ActiveForm.Modal)
        Dim message = Ui(Function() Form.ActiveForm)
        ' Mono's message box keeps its text in this field.
        Dim text = Ui(Function() CStr(message.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(message)))
        Ui(Sub() message.Close())
        Return text
    End Function

    Public Function Drawing() As CADFile
        Return CamBamUI.MainUI.ActiveView.CADFile
    End Function

    Public Function LogText() As String
        Return Ui(Function() Window.Log.Text)
    End Function

    ''' <summary>
    ''' Runs Box_Auto with the tool window's default values, but for those named.
    ''' </summary>
    Public Sub Generate(Optional ByVal type As Single = 0, Optional ByVal boxOption As Single = 0, Optional ByVal height As Single = 50,
                        Optional ByVal width As Single = 200, Optional ByVal depth As Single = 100, Optional ByVal thickness As Single = 5,
                        Optional ByVal finger As Single = 10, Optional ByVal extra As Single = 0, Optional ByVal clearance As Single = 0,
                        Optional ByVal inside As Single = 0, Optional ByVal comments As Boolean = False,
                        Optional ByVal showUnmodified As Boolean = False, Optional ByVal fontSize As Single = 5)
        Ui(Sub() MyPlugin.Box_Auto(height, width, depth, thickness, finger, extra, clearance, type, inside, 15, boxOption, comments, showUnmodified, fontSize))
    End Sub

    Public Function Layer(ByVal name As String) As List(Of Entity)
        Return Ui(Function() Drawing.Layers(name).Entities.ToList())
    End Function

    Public Function Outlines(ByVal name As String) As List(Of Polyline)
        Return Layer(name).Cast(Of Polyline).ToList()
    End Function

    ''' <summary>
    ''' "left bottom right top" of an outline, rounded to a thousandth.
    ''' </summary>
    Public Function Extents(ByVal line As Polyline) As String
        Dim xs = line.Points.Select(Function(p) Math.Round(p.X, 3)), ys = line.Points.Select(Function(p) Math.Round(p.Y, 3))
        Return String.Join(" ", xs.Min, ys.Min, xs.Max, ys.Max)
    End Function

    Public Function Extents(ByVal name As String) As String
        Return String.Join(" | ", Outlines(name).Select(Function(line) Extents(line)))
    End Function

    ''' <summary>
    ''' The stretches of an outline's edge that lie on its outermost line on that side ("left",
    ''' "right", "bottom" or "top"), as (from, to) along the edge measured from origin: where an
    ''' edge is jointed, its fingers.
    ''' </summary>
    Public Function Fingers(ByVal line As Polyline, ByVal side As String, ByVal origin As Double) As List(Of Double())
        Dim across As Func(Of Geom.Point3F, Double) = If(side = "left" Or side = "right", Function(p) p.X, Function(p) p.Y)
        Dim along As Func(Of Geom.Point3F, Double) = If(side = "left" Or side = "right", Function(p) p.Y, Function(p) p.X)
        Dim level = If(side = "left" Or side = "bottom", line.Points.Min(across), line.Points.Max(across))
        Dim found As New List(Of Double())
        For i = 0 To line.Points.Count - 1
            Dim a = line.Points(i), b = line.Points((i + 1) Mod line.Points.Count)
            If Math.Abs(across(a) - level) < 0.001 And Math.Abs(across(b) - level) < 0.001 And Math.Abs(along(a) - along(b)) > 0.001 Then
                found.Add({Math.Min(along(a), along(b)) - origin, Math.Max(along(a), along(b)) - origin})
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' Asserts that two joined edges alternate, a finger of one between two of the other, each
    ''' clearance apart from the next.
    ''' </summary>
    Public Sub AssertJointsMeet(ByVal one As List(Of Double()), ByVal other As List(Of Double()), ByVal clearance As Double)
        Dim all = one.Select(Function(f) {f(0), f(1), 1}).Concat(other.Select(Function(f) {f(0), f(1), 2})).OrderBy(Function(f) f(0)).ToList()
        For i = 1 To all.Count - 1
            Assert.NotEqual(all(i - 1)(2), all(i)(2))
            Assert.Equal(clearance, all(i)(0) - all(i - 1)(1), 3)
        Next
    End Sub

    ''' <summary>
    ''' Clicks Box Auto in the Plugins menu on an unmodified drawing, as after a save, and returns
    ''' the tool window it opened, once the window manager has placed and activated it: with its
    ''' default values, unless those saved are asked for.
    ''' </summary>
    Public Function OpenToolWindow(Optional ByVal saved As Boolean = False) As Form
        Ui(Sub()
               For Each open In ToolWindows()
                   open.Close()
               Next
               Drawing.NewFile()
           End Sub)
        If Not saved And GetSetting("CBplug_BoxAuto", "Datas", "largeur") <> "" Then DeleteSetting("CBplug_BoxAuto")
        ClickBoxAuto()
        Dim tool = Ui(Function() ToolWindows().Single())
        WaitFor(Function() Form.ActiveForm Is tool)
        Thread.Sleep(300)
        Return tool
    End Function

    Public Sub ClickBoxAuto()
        Ui(Sub() CamBamUI.MainUI.Menus.mnuPlugins.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Box Auto").PerformClick())
    End Sub

    Public Function ToolWindows() As List(Of Form)
        Return Application.OpenForms.Cast(Of Form).Where(Function(f) f.Name = "Tool_Make_Box_Creneled").ToList()
    End Function

    Public Function Find(Of T As Control)(ByVal tool As Form, ByVal name As String) As T
        Return CType(tool.Controls(name), T)
    End Function
End Module
