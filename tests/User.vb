Imports System.IO
Imports System.Threading

''' <summary>
''' Works the program as a user does: starts it once through My.MyApplication on a thread of its
''' own, answers the start dialogs, and clicks and types in its windows from the test thread.
''' </summary>
Friend Module User
    Private mPump As Control
    Private mMain As frmMain
    ''' <summary>The windows answered while the program started, in order.</summary>
    Friend StartDialogs As New List(Of String)

    ''' <summary>The main window of the running program, started on first use.</summary>
    Friend Function Main() As frmMain
        If mMain Is Nothing Then StartProgram()
        Return mMain
    End Function

    Private Sub StartProgram()
        ' The program finds RepLite.sqlite in its own folder; each run starts on the shipped, empty one.
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        File.Copy(Path.Combine(dir, "empty", "RepLite.sqlite"), Path.Combine(dir, "RepLite.sqlite"), True)
        ' As on a first start, the licence is not accepted yet: the user reads and accepts it below.
        SaveSetting("nordevel", "License", "accepted", "No")
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                mPump = New Control()
                                mPump.CreateControl()
                                Dim h = mPump.Handle
                                ready.Set()
                                Global.Nordevel.net.T.SQLITE.My.MyApplication.Main(New String() {})
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
        ' At the end of the run the test domain is unloaded, which aborts the program's thread and
        ' shows its error dialog. Disposing the windows first lets the program end by itself.
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub()
                                                             mPump.BeginInvoke(Sub() Application.OpenForms.Cast(Of Form).ToList().ForEach(Sub(f) f.Dispose()))
                                                             t.Join(10000)
                                                         End Sub
        ' The first start shows the info and licence dialogs; the user reads and accepts them.
        Dim deadline = Now.AddSeconds(60)
        Do
            For Each reply In {"frmInfo/OK", "frmLicense/Annehmen / Accept", "MessageBoxForm/OK"}
                Dim parts = reply.Split("/"c)
                Dim f = Ui(Function() OpenForm(parts(0)))
                If f IsNot Nothing Then
                    StartDialogs.Add(parts(0))
                    Click(f, reply.Substring(parts(0).Length + 1))
                    Thread.Sleep(300)
                End If
            Next
            Dim m = Ui(Function() CType(OpenForm("frmMain"), frmMain))
            If m IsNot Nothing AndAlso Ui(Function() m.tvMed.Nodes.Count > 0 AndAlso m.tvMed.Nodes(0).Name = "Root") Then
                mMain = m
                Exit Do
            End If
            If Now > deadline Then Throw New TimeoutException("The main window did not open: " & Global.Nordevel.net.T.SQLITE.My.MyProject.Application.Info.DirectoryPath & " / " & Microsoft.VisualBasic.Command() & " / " & Ui(Function() String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(x) x.GetType().Name & "/" & x.Text & "/" & x.Visible))))
            Thread.Sleep(200)
        Loop
    End Sub

    ''' <summary>Runs f on the program's thread and returns its result.</summary>
    Friend Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Return CType(mPump.Invoke(f), T)
    End Function

    Friend Sub Ui(ByVal a As Action)
        mPump.Invoke(a)
    End Sub

    ''' <summary>Starts an action that opens a modal dialog and returns at once.</summary>
    Friend Sub Start(ByVal a As Action)
        mPump.BeginInvoke(a)
    End Sub

    Private Function OpenForm(ByVal typeName As String) As Form
        For Each f As Form In Application.OpenForms
            If f.GetType().Name = typeName AndAlso f.Visible Then Return f
        Next
        Return Nothing
    End Function

    ''' <summary>Waits for the visible window of the given type, e.g. "frmAddLS" or "MessageBoxForm".</summary>
    Friend Function WaitFor(ByVal typeName As String, Optional ByVal seconds As Integer = 20) As Form
        Dim deadline = Now.AddSeconds(seconds)
        Do
            Dim f = Ui(Function() OpenForm(typeName))
            If f IsNot Nothing Then Return f
            If Now > deadline Then Throw New TimeoutException(typeName & " did not open.")
            Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>Waits until the condition holds on the program's thread.</summary>
    Friend Sub WaitUntil(ByVal f As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim deadline = Now.AddSeconds(seconds)
        Do Until Ui(f)
            If Now > deadline Then Throw New TimeoutException("Condition not met.")
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>Clicks the button with the given text on a window.</summary>
    Friend Sub Click(ByVal f As Form, ByVal text As String)
        Start(Sub() FindButton(f, text).PerformClick())
        Thread.Sleep(100)
    End Sub

    Private Function FindButton(ByVal c As Control, ByVal text As String) As Button
        For Each child As Control In c.Controls
            If TypeOf child Is Button AndAlso child.Text.Replace("&", "") = text Then Return CType(child, Button)
            Dim b = FindButton(child, text)
            If b IsNot Nothing Then Return b
        Next
        Return Nothing
    End Function

    ''' <summary>Answers the next message box with the given button, e.g. "Yes" or "OK".</summary>
    Friend Function Answer(ByVal button As String) As String
        Dim f = WaitFor("MessageBoxForm")
        Dim text = Ui(Function() f.Text)
        Click(f, button)
        Return text
    End Function

    ''' <summary>Clicks a menu item or control of a window by its field name, e.g. "mnuAdd"; returns at once.</summary>
    Friend Sub Menu(ByVal f As Form, ByVal name As String)
        Dim item = Member(f, name)
        Start(Sub() item.PerformClick())
    End Sub

    ''' <summary>Sets the text of a control of a window by its field name.</summary>
    Friend Sub Type(ByVal f As Form, ByVal name As String, ByVal text As String)
        Ui(Sub() CType(Member(f, name), Control).Text = text)
    End Sub

    ''' <summary>A control or menu item of a window by its field name (WithEvents fields are properties).</summary>
    Private Function Member(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(f, Nothing)
    End Function

    ''' <summary>Clicks the node with the given key (e.g. "Med3") in a tree and selects it.</summary>
    Friend Function SelectNode(ByVal tv As TreeView, ByVal key As String, Optional ByVal button As MouseButtons = MouseButtons.Left) As TreeNode
        Return Ui(Function()
                      Dim n = tv.Nodes.Find(key, True)(0)
                      n.EnsureVisible()
                      tv.SelectedNode = n
                      GetType(TreeView).GetMethod("OnNodeMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tv, New Object() {New TreeNodeMouseClickEventArgs(n, button, 1, n.Bounds.X + 2, n.Bounds.Y + 2)})
                      Return n
                  End Function)
    End Function

    ''' <summary>Answers the next input box (Mono shows it as a plain Form) with OK after typing the
    ''' given text, or with Cancel when text is Nothing.</summary>
    Friend Sub AnswerInput(ByVal text As String)
        Dim f = WaitFor("Form")
        If text IsNot Nothing Then Ui(Sub() f.Controls.OfType(Of TextBox)().First().Text = text)
        Click(f, If(text Is Nothing, "Cancel", "OK"))
    End Sub

    ''' <summary>Waits until the program has done what it was asked and waits for the user, as a user
    ''' waits for the wait cursor to go: its message loop (or an open dialog's) has run dry. Work
    ''' that pumps with DoEvents on the way is not idle yet.</summary>
    Friend Sub Idle(Optional ByVal seconds As Integer = 20)
        Dim done As New ManualResetEvent(False)
        Dim h As EventHandler = Sub(s, e) done.Set()
        Ui(Sub() AddHandler Application.Idle, h)
        Try
            If Not done.WaitOne(seconds * 1000) Then Throw New TimeoutException("The program did not become idle.")
        Finally
            Ui(Sub() RemoveHandler Application.Idle, h)
        End Try
    End Sub

    ''' <summary>Makes a window the active one, as a click on it does under a window manager (the test
    ''' display has none, so the program sees Activated only from here).</summary>
    Friend Sub Activate(ByVal f As Form)
        Ui(Sub() GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {EventArgs.Empty}))
    End Sub
End Module
