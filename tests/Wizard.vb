Imports System.Windows.Forms

''' <summary>
''' Runs Setup.exe from a setup folder in an AppDomain of its own, so that the program itself makes
''' its forms and My.Application.Info points at that folder. An instance lives in that domain and
''' reaches its open forms and message boxes for the test.
''' </summary>
Public Class Wizard
    Inherits MarshalByRefObject

    Private program As Threading.Thread
    Private Shared ReadOnly Started As New Dictionary(Of AppDomain, Wizard)

    Public Shared Function Start(folder As String, Optional culture As String = "de-DE") As Wizard
        Dim domain = AppDomain.CreateDomain("Setup" & Now.Ticks, Nothing, New AppDomainSetup With {.ApplicationBase = folder})
        Dim w = CType(domain.CreateInstanceFromAndUnwrap(GetType(Wizard).Assembly.Location, GetType(Wizard).FullName), Wizard)
        Started.Add(domain, w)
        w.Run(Path.Combine(folder, "Setup.exe"), culture)
        Return w
    End Function

    Private Sub Run(exe As String, culture As String)
        program = New Threading.Thread(Sub() AppDomain.CurrentDomain.ExecuteAssembly(exe))
        program.CurrentCulture = New Globalization.CultureInfo(culture)
        program.CurrentUICulture = program.CurrentCulture
        program.IsBackground = True
        program.Start()
    End Sub

    ''' <summary>Ends every setup started so far that still runs (saying yes to its question), and unloads their domains.</summary>
    Public Shared Sub StopAll()
        For Each setup In Started
            If setup.Value.Quit() Then AppDomain.Unload(setup.Key)
        Next
        Started.Clear()
    End Sub

    Private Function Quit() As Boolean
        If program.IsAlive AndAlso Application.OpenForms.Count > 0 Then
            Dim f = Application.OpenForms(0)
            f.BeginInvoke(New Action(AddressOf Application.Exit))
            If WaitUntil(Function() IsOpen("MessageBox"), 5) Then Answer(DialogResult.Yes)
        End If
        Return program.Join(10000)
    End Function

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    ''' <summary>The open form of that name, or the message box for "MessageBox"; Nothing if none.</summary>
    Private Function Find(formName As String) As Form
        For Each f As Form In Application.OpenForms
            If f.Name = formName OrElse f.GetType().Name = formName & "Form" Then Return f
        Next
        Return Nothing
    End Function

    Public Function IsOpen(formName As String) As Boolean
        Return Find(formName) IsNot Nothing
    End Function

    ''' <summary>Waits up to 30 s for a form, and if a control is named, for its property's value.</summary>
    Public Sub WaitFor(formName As String, Optional control As String = Nothing, Optional prop As String = "Visible", Optional value As Object = True)
        If Not WaitUntil(Function() IsOpen(formName) AndAlso (control Is Nothing OrElse Equals(GetValue(formName, control, prop), value)), 30) Then
            Throw New TimeoutException(formName & " " & control & "." & prop & " is not " & CStr(value))
        End If
    End Sub

    Public Sub WaitForEnd()
        If Not program.Join(30000) Then Throw New TimeoutException("setup still runs")
    End Sub

    ''' <summary>
    ''' Runs work on the form's thread, always posted (Mono's InvokeRequired is not to be trusted
    ''' across domains); waits for its result unless it may open a modal dialog.
    ''' </summary>
    Private Function OnUi(formName As String, work As Func(Of Object, Object), control As String, Optional wait As Boolean = True) As Object
        Dim f = Find(formName)
        Dim target As Object = If(control = "", f, f.Controls.Find(control, True).FirstOrDefault())
        Dim result = f.BeginInvoke(Function() work(target))
        Return If(wait, f.EndInvoke(result), Nothing)
    End Function

    Public Function GetValue(formName As String, control As String, prop As String, ParamArray args() As Object) As Object
        Return OnUi(formName, Function(c) CallByName(c, prop, CallType.Get, args), control)
    End Function

    Public Sub SetValue(formName As String, control As String, prop As String, value As Object)
        OnUi(formName, Function(c) CallByName(c, prop, CallType.Let, value), control)
    End Sub

    ''' <summary>Calls a method (PerformClick, Close) without waiting, as it may open a modal dialog.</summary>
    Public Sub [Call](formName As String, control As String, method As String)
        OnUi(formName, Function(c) CallByName(c, method, CallType.Method), control, False)
    End Sub

    ''' <summary>Raises an event through the control's protected On... method, with event data made here from args.</summary>
    Public Sub Raise(formName As String, control As String, eventName As String, argsType As String, ParamArray args() As Object)
        Dim data = Activator.CreateInstance(GetType(Form).Assembly.GetType("System.Windows.Forms." & argsType), args)
        OnUi(formName, Function(c) c.GetType().GetMethod("On" & eventName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {data}), control, False)
    End Sub

    Public Sub Click(formName As String, control As String)
        [Call](formName, control, "PerformClick")
    End Sub

    ''' <summary>Waits for the message box, answers it and returns its text.</summary>
    Public Function Answer(result As DialogResult) As String
        WaitFor("MessageBox")
        Return CStr(OnUi("MessageBox", Function(f)
                                           CType(f, Form).DialogResult = result
                                           Return f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f)
                                       End Function, ""))
    End Function
End Class
