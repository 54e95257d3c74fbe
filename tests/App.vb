Imports System.Reflection
Imports System.Threading
Imports WindowsApplication1

''' <summary>
''' Runs the program's default Form1 the way MainClass.Main does (Application.Run on its own thread) once for all tests.
''' </summary>
Public Module App
    Private started As Form1

    Public ReadOnly Property Main As Form1
        Get
            SyncLock GetType(App)
                If started Is Nothing Then
                    Dim shown As New ManualResetEvent(False)
                    Dim form As Form1 = Nothing
                    ' My.Forms' default instances belong to a thread: take Form1 on the window's own thread, as Main does.
                    Dim ui As New Thread(Sub()
                                             Dim forms = GetType(Form1).Assembly.GetType("WindowsApplication1.My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
                                             form = forms.GetType().GetProperty("Form1").GetValue(forms)
                                             AddHandler form.Shown, Sub() shown.Set()
                                             Application.Run(form)
                                         End Sub)
                    ui.IsBackground = True
                    ui.SetApartmentState(ApartmentState.STA)
                    ui.Start()
                    Assert.True(shown.WaitOne(60000), "Form1 was not shown")
                    started = form
                End If
                Return started
            End SyncLock
        End Get
    End Property

    ''' <summary>The program's folder (My.Application.Info.DirectoryPath).</summary>
    Public Function ProgramFolder() As String
        Return Ui(Function()
                      Dim my = GetType(Form1).Assembly.GetType("WindowsApplication1.My.MyProject").GetProperty("Application", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
                      Return CStr(my.Info.DirectoryPath)
                  End Function)
    End Function

    ''' <summary>Runs code on the window's thread.</summary>
    Public Function Ui(Of T)(f As Func(Of T)) As T
        Return CType(Main.Invoke(f), T)
    End Function

    Public Sub Ui(a As Action)
        Main.Invoke(a)
    End Sub

    ''' <summary>Calls a member of Form1 by name (most are Private), on the window's thread.</summary>
    Public Function CallForm(name As String, ParamArray args() As Object) As Object
        Dim m = GetType(Form1).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return Ui(Function() m.Invoke(Main, args))
    End Function

    Public Function Field(name As String) As Object
        Return GetType(Form1).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Main)
    End Function

    ''' <summary>A control call of the site stand-in (http://nway.stub/...), read as UTF-8.</summary>
    Public Function Stub(path As String) As String
        Return New Net.WebClient() With {.Encoding = Text.Encoding.UTF8}.DownloadString("http://nway.stub" & path)
    End Function

    ''' <summary>A click as the control raises it (PerformClick does nothing on a hidden tab), on the window's thread.</summary>
    Public Sub Click(c As Object)
        Ui(Sub() c.GetType().GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty}))
    End Sub

    ''' <summary>A property or field (most are Friend/Private) of a form or object.</summary>
    Public Function Ctl(o As Object, name As String) As Object
        Dim p = o.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return o.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o)
    End Function

    ''' <summary>The program's default instance of a form (My.Forms keeps one per thread: the window's thread).</summary>
    Public Function MyForm(name As String) As Form
        Return Ui(Function()
                      Dim forms = GetType(Form1).Assembly.GetType("WindowsApplication1.My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
                      Return CType(forms.GetType().GetProperty(name).GetValue(forms), Form)
                  End Function)
    End Function

    Public Sub SetGlobal(name As String, value As Object)
        GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField(name).SetValue(Nothing, value)
    End Sub

    ''' <summary>Connects to lv through TextBox1 and 接続 (disconnecting first) and waits for the thread reply.</summary>
    Public Sub Connect(lv As String)
        Disconnect()
        GetType(Form1).GetField("ticket", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Main, "")
        Ui(Sub()
               Main.TextBox1.Text = lv
               Main.Button1.PerformClick()
           End Sub)
        Assert.Equal("切断", Ui(Function() Main.Button1.Text))
        Assert.True(WaitFor(Function() CStr(Field("ticket")) <> ""), "no thread reply")
    End Sub

    ''' <summary>Presses 切断 if connected (once the receiving thread has its socket) and waits for that thread to end, as every test leaves the window.</summary>
    Public Sub Disconnect()
        Dim t As Thread = Field("thread")
        If Ui(Function() Main.Button1.Text) = "切断" Then
            WaitFor(Function()
                        Dim c As Net.Sockets.TcpClient = Field("tcp")
                        Return Not t.IsAlive OrElse (c IsNot Nothing AndAlso c.Connected)
                    End Function, 5)
            Ui(Sub() Main.Button1.PerformClick())
        End If
        Assert.True(t Is Nothing OrElse WaitFor(Function() Not t.IsAlive), "the receiving thread did not end")
    End Sub

    ''' <summary>Waits until a condition holds (polling), up to the given seconds.</summary>
    Public Function WaitFor(cond As Func(Of Boolean), Optional seconds As Integer = 15) As Boolean
        Dim until = DateTime.Now.AddSeconds(seconds)
        While DateTime.Now < until
            If cond() Then Return True
            Thread.Sleep(100)
        End While
        Return cond()
    End Function
End Module

''' <summary>Ends the window's message loop after the last test, so that the runner can exit.</summary>
Public Class AppFixture
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim f = GetType(App).GetField("started", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        If f IsNot Nothing Then CType(f, Form).Invoke(Sub() Application.ExitThread())
    End Sub
End Class

''' <summary>Base of the test classes: after each test the window is left disconnected.</summary>
Public MustInherit Class Form1Test
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Disconnect()
    End Sub
End Class

<CollectionDefinition("Form1")>
Public Class Form1Collection
    Implements ICollectionFixture(Of AppFixture)
End Class
