Imports System.Reflection
Imports System.Threading
Imports Xunit.Abstractions
Imports Xunit.Sdk

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCaseOrderer("Tests.ByName", "Tests")>

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of Running.StandIns)
End Class

''' <summary>
''' Runs the tests of a class in the order of their names, so that the jobs go as a user takes them.
''' </summary>
Public Class ByName
    Implements ITestCaseOrderer

    Public Function OrderTestCases(Of TTestCase As ITestCase)(testCases As IEnumerable(Of TTestCase)) As IEnumerable(Of TTestCase) Implements ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(t) t.TestMethod.Method.Name)
    End Function
End Class

''' <summary>
''' TITAN as a user runs it: the stand-in music service, and the program started through its
''' application framework on a window thread of its own, once for all the tests.
''' </summary>
Public Module Running
    Public ReadOnly Root As String = IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location), "..", "..", "..", ".."))
    Public Const Port As Integer = 18643
    Private ReadOnly served As New Lazy(Of StandIn.MusicService)(Function() StartService(IO.Path.Combine(Root, "stubs", "StandIn.xml"), Port))
    Private ReadOnly started As New Lazy(Of TITAN.frmMain)(AddressOf Start)
    Private ReadOnly services As New List(Of StandIn.MusicService)

    Public ReadOnly Property Service As StandIn.MusicService
        Get
            Return served.Value
        End Get
    End Property

    Public ReadOnly Property Window As TITAN.frmMain
        Get
            Return started.Value
        End Get
    End Property

    ''' <summary>
    ''' A stand-in music service from dataFile, on port and port + 1 (the stream).
    ''' </summary>
    Public Function StartService(dataFile As String, port As Integer) As StandIn.MusicService
        Dim service As New StandIn.MusicService(dataFile, IO.Path.Combine(Root, "stubs", "cert", "localhost.pfx"), port, port + 1)
        service.Start()
        services.Add(service)
        Return service
    End Function

    ''' <summary>
    ''' Stops the stand-ins after the last test, so that the test run can end.
    ''' </summary>
    Public Class StandIns
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            services.ForEach(Sub(s) s.Stop())
        End Sub
    End Class

    ''' <summary>
    ''' Points TITAN's settings at the stand-in on port, and starts the program on a new window thread;
    ''' returns its main window once it shows.
    ''' </summary>
    Public Function StartProgram(port As Integer) As TITAN.frmMain
        PointAt(port)
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList
        Dim thread As New Thread(Sub() TITAN.My.MyApplication.Main(New String() {})) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        Return WaitFor(Function() Application.OpenForms.OfType(Of TITAN.frmMain).FirstOrDefault(Function(f) Not before.Contains(f) AndAlso f.IsHandleCreated))
    End Function

    ''' <summary>
    ''' Points TITAN's settings at the stand-in on port.
    ''' </summary>
    Public Sub PointAt(port As Integer)
        Dim settings As TITAN.My.MySettings = TITAN.My.MySettings.Default
        settings("ServerUrl") = "wss://localhost:" & port & "/"
        settings("StreamUrl") = "http://localhost:" & (port + 1) & "/"
        settings("LoginUrl") = "https://localhost:" & port & "/login"
    End Sub

    Private Function Start() As TITAN.frmMain
        ' The stand-in is up before the program connects to it.
        Dim music As StandIn.MusicService = Service
        Dim frm As TITAN.frmMain = StartProgram(Port)
        ' Connected has run once the tree is expanded.
        WaitFor(Function() frm.Invoke(Function() frm.TreeView1.Nodes(0).IsExpanded))
        Return frm
    End Function

    ''' <summary>
    ''' Polls until condition gives something other than Nothing or False, for at most 20 seconds.
    ''' </summary>
    Public Function WaitFor(Of T)(condition As Func(Of T), Optional seconds As Integer = 20) As T
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do
            Dim value As T = condition()
            If value IsNot Nothing AndAlso Not value.Equals(False) Then Return value
            If Date.Now > until Then Throw New TimeoutException("Waited in vain")
            Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>
    ''' Runs work on the window's thread and returns its result.
    ''' </summary>
    Public Function Ui(Of T)(work As Func(Of T)) As T
        Return Window.Invoke(work)
    End Function

    Public Sub Ui(work As Action)
        Window.Invoke(work)
    End Sub

    ''' <summary>
    ''' Raises a control's event the way its window does, through its protected On... method.
    ''' </summary>
    Public Sub Fire(control As Control, method As String, args As EventArgs)
        Ui(Sub() control.GetType.GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {args.GetType}, Nothing).Invoke(control, {args}))
    End Sub

    ''' <summary>
    ''' A private field of the main window, such as its media player.
    ''' </summary>
    Public Function Field(name As String) As Object
        Return GetType(TITAN.frmMain).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Window)
    End Function

    ''' <summary>
    ''' Starts work on the window's thread without waiting for it, and returns the modal form (message
    ''' box or dialog) that it opens, still open.
    ''' </summary>
    Public Function Opens(work As Action) As Form
        Dim before As List(Of Form) = Ui(Function() Application.OpenForms.Cast(Of Form).ToList)
        Window.BeginInvoke(work)
        Return WaitFor(Function() Ui(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not before.Contains(f) AndAlso f.Visible AndAlso f.Modal)))
    End Function

    ''' <summary>
    ''' The text of a message box.
    ''' </summary>
    Public Function Message(box As Form) As String
        Return box.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)
    End Function

    ''' <summary>
    ''' Clicks the button of form that reads text, and waits until the form has closed.
    ''' </summary>
    Public Sub Press(form As Form, text As String)
        form.BeginInvoke(Sub() form.Controls.OfType(Of Button).First(Function(b) b.Text = text).PerformClick())
        WaitFor(Function() Ui(Function() Not form.Visible))
    End Sub

    ''' <summary>
    ''' Runs work, and answers the message box that it opens with button; returns the message.
    ''' </summary>
    Public Function Told(work As Action, Optional button As String = "OK") As String
        Dim box As Form = Opens(work)
        Dim text As String = Ui(Function() Message(box))
        Press(box, button)
        ' The code that showed the message box goes on once it has closed.
        Thread.Sleep(500)
        Return text
    End Function

    ''' <summary>
    ''' Clicks a tree node with the left button, as a user opens its list.
    ''' </summary>
    Public Sub OpenNode(node As TreeNode)
        Ui(Sub() Window.TreeView1.SelectedNode = node)
        Fire(Window.TreeView1, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0))
    End Sub

    ''' <summary>
    ''' The item of a context menu that reads text.
    ''' </summary>
    Public Function MenuItemOf(menu As ContextMenu, text As String) As MenuItem
        Return Ui(Function() menu.MenuItems.Cast(Of MenuItem).Concat(menu.MenuItems.Cast(Of MenuItem).SelectMany(Function(m) m.MenuItems.Cast(Of MenuItem))).FirstOrDefault(Function(m) m.Text = text))
    End Function

    ''' <summary>
    ''' Right-clicks row index of the main list, and returns its context menu as Mono pops it up:
    ''' after the button's press, which raises MouseDown and then selects the row, before MouseUp.
    ''' </summary>
    Public Function RowMenu(index As Integer) As ContextMenu
        Dim lst As ListView = Window.ListView1
        Dim spot As Rectangle = Ui(Function() lst.Items(index).Bounds)
        Fire(lst, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, spot.X + 5, spot.Y + spot.Height \ 2, 0))
        Ui(Sub() lst.Items(index).Selected = True)
        Return Ui(Function() lst.ContextMenu)
    End Function

    ''' <summary>
    ''' The main list's rows, each as the texts of its columns joined by "/".
    ''' </summary>
    Public Function Rows() As List(Of String)
        Return Ui(Function() Window.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("/", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToList)
    End Function
End Module
