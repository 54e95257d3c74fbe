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
                    ' My.Forms is per thread, so the default Form1 is taken on the window's thread, as the seat windows reach it there.
                    Dim form As Form1 = Nothing
                    Dim shown As New ManualResetEvent(False)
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

    ''' <summary>Runs code on the window's thread.</summary>
    Public Function ProgramFolder() As String
        Return Ui(Function()
                      Dim my = GetType(Form1).Assembly.GetType("WindowsApplication1.My.MyProject").GetProperty("Application", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
                      Return CStr(my.Info.DirectoryPath)
                  End Function)
    End Function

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

<CollectionDefinition("Form1")>
Public Class Form1Collection
    Implements ICollectionFixture(Of AppFixture)
End Class
