Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Runs each test on one thread, since My.Forms' default instances belong to a thread, and answers
''' the modal dialogs that the program opens as a user would.
''' </summary>
Module Ui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly uiThread As Thread = StartThread()
    Private ReadOnly answers As New Queue(Of Object())
    Private ReadOnly clicking As New HashSet(Of Form)
    Private ReadOnly seen As New HashSet(Of Form)
    Private ticker As Windows.Forms.Timer
    Private unexpected As String

    Private Function StartThread() As Thread
        Dim t As New Thread(Sub()
                                For Each job In work.GetConsumingEnumerable()
                                    job()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ''' <summary>Runs a test body on the UI thread with a new main window, made as the program makes it.</summary>
    Sub Run(body As Action(Of FormDPC))
        Dim err As Exception = Nothing
        Dim done As New ManualResetEventSlim
        work.Add(Sub()
                     Try
                         If ticker Is Nothing Then
                             ticker = New Windows.Forms.Timer With {.Interval = 50}
                             AddHandler ticker.Tick, AddressOf Tick
                             ticker.Start()
                         End If
                         answers.Clear()
                         unexpected = Nothing
                         Dim app As New ObroLin.My.MyApplication
                         Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
                         Dim base = GetType(ApplicationServices.WindowsFormsApplicationBase)
                         base.GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
                         Dim main As FormDPC = base.GetProperty("MainForm", flags).GetValue(app)
                         main.Show()
                         body(main)
                         If unexpected IsNot Nothing Then Throw New Exception("Unexpected dialog: " & unexpected)
                         If answers.Count > 0 Then Throw New Exception("Dialogs not shown: " & answers.Count)
                     Catch ex As Exception
                         err = ex
                     Finally
                         ' Dialogs that the program shows and leaves undisposed would otherwise be
                         ' finalized off this thread, which Mono's forms do not survive.
                         For Each f In seen
                             f.Dispose()
                         Next
                         seen.Clear()
                         ObroLin.My.MyProject.Forms.FormDPC = Nothing
                         ObroLin.My.MyProject.Forms.FormAdvOptions = Nothing
                     End Try
                     done.Set()
                 End Sub)
        done.Wait()
        If err IsNot Nothing Then ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>
    ''' Queues answers for the next dialogs, in pairs: what is entered (Nothing, a text typed into the
    ''' first box or a folder picked in the tree, or a Sub(f As Form) that fills the form), then the
    ''' text of the button pressed.
    ''' </summary>
    Sub Answer(ParamArray steps As Object())
        For i = 0 To steps.Length - 1 Step 2
            answers.Enqueue({steps(i), steps(i + 1)})
        Next
    End Sub

    ''' <summary>Calls a handler of the form by name, as its control would.</summary>
    Sub Handle(target As Object, handler As String, Optional e As EventArgs = Nothing)
        target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, {target, If(e, EventArgs.Empty)})
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        Dim top As Form = Nothing
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then top = f
        Next
        If top Is Nothing OrElse clicking.Contains(top) Then Return
        If answers.Count = 0 Then
            unexpected = top.Text
            top.Close()
            Return
        End If
        Dim answer = answers.Dequeue()
        clicking.Add(top)
        seen.Add(top)
        top.BeginInvoke(Sub()
                            Try
                                Enter(top, answer(0))
                                Dim button = FindAll(Of Button)(top).Find(Function(b) b.Text.Replace("&", "") = answer(1))
                                If button IsNot Nothing Then
                                    button.PerformClick()
                                Else
                                    ' A form without buttons, such as FormGraphic, is closed with its window.
                                    If answer(1) IsNot Nothing Then unexpected = top.Text & " has no " & answer(1)
                                    top.Close()
                                End If
                            Catch ex As Exception
                                unexpected = top.Text & ": " & ex.ToString()
                                top.Close()
                            End Try
                            clicking.Remove(top)
                        End Sub)
    End Sub

    Private Sub Enter(form As Form, what As Object)
        If TypeOf what Is [Delegate] Then
            CType(what, [Delegate]).DynamicInvoke(form)
        ElseIf TypeOf what Is String Then
            Dim tree = FindAll(Of TreeView)(form)
            If tree.Count > 0 Then
                ' My Computer's first node is the file system's root.
                Dim roots = tree(0).Nodes.Cast(Of TreeNode).Concat(tree(0).Nodes(0).Nodes.Cast(Of TreeNode))
                Dim node = roots.First(Function(n) n.Text = "My Computer")
                node.Expand()
                node = node.Nodes(0)
                For Each part In CStr(what).Split("/"c).Where(Function(p) p <> "")
                    node.Expand()
                    node = node.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = part)
                Next
                tree(0).SelectedNode = node
            Else
                Dim box = FindAll(Of Control)(form).First(Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList))
                box.Text = what
            End If
        End If
    End Sub

    Function FindAll(Of T As Control)(parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(c)
            found.AddRange(FindAll(Of T)(c))
        Next
        Return found
    End Function
End Module
