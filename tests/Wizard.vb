Imports System.Windows.Forms

''' <summary>
''' Runs Setup.exe from a setup folder in an AppDomain of its own, so that the program itself makes
''' its forms and My.Application.Info points at that folder. An instance lives in that domain and
''' reaches its open forms, message boxes and settings for the test.
''' </summary>
Public Class Wizard
    Inherits MarshalByRefObject

    Public Const App As String = "Kaminfeuer Comprehensive Edition 5"

    Public Shared Function Start(folder As String, Optional before As Action(Of Wizard) = Nothing) As Wizard
        Dim domain = AppDomain.CreateDomain("Setup" & Now.Ticks, Nothing, New AppDomainSetup With {.ApplicationBase = folder})
        Dim w = CType(domain.CreateInstanceFromAndUnwrap(GetType(Wizard).Assembly.Location, GetType(Wizard).FullName), Wizard)
        If before IsNot Nothing Then before(w)
        Dim t As New Threading.Thread(Sub() domain.ExecuteAssembly(Path.Combine(folder, "Setup.exe")))
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        Return w
    End Function

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    ''' <summary>The open form with that name, or the message box for "MessageBox"; Nothing if none.</summary>
    Private Function Find(formName As String) As Form
        For Each f As Form In Application.OpenForms
            If f.Name = formName OrElse f.GetType().Name = formName & "Form" Then Return f
        Next
        Return Nothing
    End Function

    ''' <summary>Waits up to 30 s for a form; with a control and property, for that value.</summary>
    Public Sub WaitFor(formName As String, Optional control As String = Nothing, Optional prop As String = "Visible", Optional value As Object = True)
        Dim deadline = Now.AddSeconds(30)
        Do
            Dim f = Find(formName)
            If f IsNot Nothing AndAlso (control Is Nothing OrElse Equals(GetValue(formName, control, prop), value)) Then Exit Sub
            If Now > deadline Then Throw New TimeoutException(formName & "." & control & "." & prop & " <> " & CStr(value))
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    Public Function IsOpen(formName As String) As Boolean
        Return Find(formName) IsNot Nothing
    End Function

    Private Function OnUi(formName As String, work As Func(Of Form, Object)) As Object
        Dim f = Find(formName)
        ' Always posted: Mono's InvokeRequired is not to be trusted across domains.
        Return f.EndInvoke(f.BeginInvoke(Function() work(f)))
    End Function

    Private Shared Function Target(f As Form, control As String) As Object
        If control = "" Then Return f
        Return f.Controls.Find(control, True)(0)
    End Function

    Public Function GetValue(formName As String, control As String, prop As String) As Object
        Return OnUi(formName, Function(f) CallByName(Target(f, control), prop, CallType.Get))
    End Function

    Public Sub SetValue(formName As String, control As String, prop As String, value As Object)
        OnUi(formName, Function(f) CallByName(Target(f, control), prop, CallType.Let, value))
    End Sub

    ''' <summary>Raises a control's event through its protected On... method, as a click or press would.</summary>
    Public Sub Raise(formName As String, control As String, method As String, args As EventArgs)
        OnUi(formName, Function(f) Target(f, control).GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public, Nothing, {args.GetType()}, Nothing).Invoke(Target(f, control), {args}))
    End Sub

    Public Sub Click(formName As String, control As String)
        OnUi(formName, Function(f)
                           CType(Target(f, control), Button).PerformClick()
                           Return Nothing
                       End Function)
    End Sub

    ''' <summary>Waits for the message box, answers it and returns its text.</summary>
    Public Function Answer(result As DialogResult) As String
        WaitFor("MessageBox")
        Return CStr(OnUi("MessageBox", Function(f)
                                           f.DialogResult = result
                                           Return f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f)
                                       End Function))
    End Function

    Public Function Setting(section As String, key As String) As String
        Return GetSetting(App, section, key, "")
    End Function

    Public Sub Save(section As String, key As String, value As String)
        SaveSetting(App, section, key, value)
    End Sub
End Class
