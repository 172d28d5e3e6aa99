Imports System.Reflection
Imports System.Threading

''' <summary>
''' What the job tests share: MainForm's own (private) members reached by name, and a wait that
''' keeps the form's messages flowing.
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
