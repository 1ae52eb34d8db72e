Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms on one UI thread, as the program does, and answers its modal dialogs:
''' each is recorded in Dialogs and closed with Answer.
''' </summary>
Friend Module Ui

    Friend ReadOnly Dialogs As New List(Of String)
    Friend ReadOnly Statuses As New List(Of String)
    ''' <summary>The program's default form instances, which belong to the thread that asks: ask on the UI thread.</summary>
    Friend ReadOnly Property Forms As Global.Encode360.My.MyProject.MyForms
        Get
            Return Global.Encode360.My.Forms
        End Get
    End Property
    Friend Answer As DialogResult = DialogResult.Cancel
    ''' <summary>The main window's top when MainForm first showed it, where the program's start put it.</summary>
    Friend FirstTop As Integer?
    Private _invoker As Control

    ''' <summary>Runs the work on the UI thread; a job that hangs fails after three minutes.</summary>
    Friend Function Run(Of T)(ByVal work As Func(Of T)) As T
        Start()
        Dim result As IAsyncResult = _invoker.BeginInvoke(work)
        If Not result.AsyncWaitHandle.WaitOne(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("The UI thread did not finish the work")
        Return CType(_invoker.EndInvoke(result), T)
    End Function

    Friend Sub Run(ByVal work As Action)
        Run(Function()
                work()
                Return True
            End Function)
    End Sub

    Friend Function RunLater(ByVal work As Action) As IAsyncResult
        Start()
        Return _invoker.BeginInvoke(work)
    End Function

    ''' <summary>Calls one of a form's private handlers or helpers.</summary>
    Friend Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Function

    ''' <summary>Queues files as the program's own add does, for "+", drops and the command line.</summary>
    Friend Sub Queue(ByVal form As form_Encode360, ParamArray files As String())
        CallPrivate(form, "subSupport_ListView_AddFiles", New Object() {files})
    End Sub

    ''' <summary>The main window shown with the settings' defaults, an empty queue and an empty log.</summary>
    Friend Function MainForm() As form_Encode360
        Dim form As form_Encode360 = Forms.form_Encode360
        Global.Encode360.My.Settings.Reset()
        If Not form.Visible Then
            Dim shown As Boolean = False
            AddHandler form.Shown, Sub() shown = True
            AddHandler form.label_Status.TextChanged, Sub() Record(Statuses, form.label_Status.Text)
            form.Show()
            Pump(Function() shown)
            If Not FirstTop.HasValue Then FirstTop = form.Top
        End If
        subSupport_LoadFormDefaults()
        form.listView.Items.Clear()
        form.checkbox_Autoshutdown.Checked = False
        strOutputFolder = Nothing
        form.checkBox_SaveTo.Checked = False
        Forms.form_DebugInfo.richTextBox_Logging.Clear()
        boolDebugVerbose = False
        Answer = DialogResult.Cancel
        SyncLock Dialogs
            Dialogs.Clear()
            Statuses.Clear()
        End SyncLock
        Return form
    End Function

    ''' <summary>On the UI thread: lets the window system's events arrive until the condition holds, 5 s at most.</summary>
    Friend Sub Pump(ByVal condition As Func(Of Boolean))
        Dim deadline As Date = Now.AddSeconds(5)
        While Not condition() AndAlso Now < deadline
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    Friend Sub SetCommandLine(ParamArray args As String())
        GetType(Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.Instance Or BindingFlags.NonPublic) _
            .SetValue(Global.Encode360.My.Application, New ReadOnlyCollection(Of String)(args))
    End Sub

    ''' <summary>Waits, off the UI thread, until a status shown since MainForm matches.</summary>
    Friend Sub WaitForStatus(ByVal match As Func(Of String, Boolean))
        Dim deadline As Date = Now.AddSeconds(120)
        While Not Seen(Statuses, match)
            If Now > deadline Then Throw New TimeoutException("No such status among: " & String.Join(" | ", Statuses))
            Thread.Sleep(50)
        End While
    End Sub

    Friend Function Seen(ByVal list As List(Of String), ByVal match As Func(Of String, Boolean)) As Boolean
        SyncLock Dialogs
            Return list.Any(match)
        End SyncLock
    End Function

    Private Sub Record(ByVal list As List(Of String), ByVal text As String)
        SyncLock Dialogs
            list.Add(text)
        End SyncLock
    End Sub

    Friend Function Log() As String
        Return Run(Function() Forms.form_DebugInfo.richTextBox_Logging.Text)
    End Function

    Private Sub Start()
        If _invoker IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        Dim thread As New Thread(Sub()
                                     Dim invoker As New Control()
                                     invoker.CreateControl()
                                     Dim handle As IntPtr = invoker.Handle
                                     Dim timer As New System.Windows.Forms.Timer()
                                     timer.Interval = 200
                                     AddHandler timer.Tick, AddressOf AnswerDialogs
                                     timer.Start()
                                     _invoker = invoker
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        ready.WaitOne()
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToList()
            Dim message As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            Record(Dialogs, If(message Is Nothing, dialog.Text, CStr(message.GetValue(dialog))))
            dialog.DialogResult = If(message Is Nothing, DialogResult.OK, Answer)
        Next
    End Sub

End Module
