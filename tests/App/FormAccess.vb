Imports System.Reflection
Imports System.Threading

''' <summary>
''' What the job tests share: MainForm's own (private) members reached by name, a shown form, a
''' watcher that answers the windows a job opens, and a wait that keeps the form's messages flowing.
''' </summary>
Friend Module FormAccess

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>
    ''' The form's field of that name, else its property.
    ''' </summary>
    Function Member(ByVal form As MainForm, ByVal name As String) As Object
        Dim field As FieldInfo = GetType(MainForm).GetField(name, Flags)
        If field IsNot Nothing Then Return field.GetValue(form)
        Return GetType(MainForm).GetProperty(name, Flags).GetValue(form)
    End Function

    ''' <summary>
    ''' Calls the form's method of that name that takes as many arguments as given.
    ''' </summary>
    Function CallOn(ByVal form As MainForm, ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(MainForm).GetMethods(Flags).First(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length).Invoke(form, args)
    End Function

    Function Editor(ByVal form As MainForm) As TXTextControl.TextControl
        Return CType(Member(form, "txControlEditor"), TXTextControl.TextControl)
    End Function

    ''' <summary>
    ''' A shown form (its dialogs find it among the open forms) without its start-up handlers, which
    ''' would read the test runner's command line, with its voices listed and the text in its editor.
    ''' </summary>
    Function ShownForm(ByVal text As String) As MainForm
        Dim form As New MainForm()
        For Each handler As String() In {New String() {"Load", "OnFormLoad"}, New String() {"Shown", "OnMainFormShown"}, New String() {"Shown", "OnReminderLaunchShown"}}
            GetType(Form).GetEvent(handler(0)).RemoveEventHandler(form, [Delegate].CreateDelegate(GetType(EventHandler), form, handler(1)))
        Next
        form.Show()
        CallOn(form, "MenuVoicesSub")
        Editor(form).Text = text
        Return form
    End Function

    ''' <summary>
    ''' Runs the job while a watcher answers each window it shows with answer (on the UI thread);
    ''' the add dialog, which closes itself, is left alone.
    ''' </summary>
    Sub WithAnswers(ByVal job As Action, ByVal answer As Action(Of Form))
        Dim done As Boolean = False
        Dim seen As New HashSet(Of Form)
        Dim watcher As New Thread(Sub()
                                      Do Until done
                                          Thread.Sleep(100)
                                          If done Then Exit Do
                                          For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                              If TypeOf open Is MainForm OrElse TypeOf open Is FileAddDialog OrElse seen.Contains(open) OrElse Not open.IsHandleCreated Then Continue For
                                              seen.Add(open)
                                              Dim target As Form = open
                                              open.BeginInvoke(New MethodInvoker(Sub() answer(target)))
                                          Next
                                      Loop
                                  End Sub)
        watcher.IsBackground = True
        watcher.Start()
        Try
            job()
        Finally
            done = True
        End Try
    End Sub

    ''' <summary>
    ''' Lets the form's messages and the engine's events run until the condition holds or the
    ''' seconds pass; returns the condition.
    ''' </summary>
    Function PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return condition()
    End Function

End Module
