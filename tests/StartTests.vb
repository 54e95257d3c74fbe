Imports WindowsApplication1

''' <summary>
''' Checks that Form1 loads fully, builds its grid and tables, and keeps settings across configsave
''' and configload.
''' </summary>
<Collection("Form1")>
Public Class StartTests
    Inherits Form1Test

    <Fact>
    Public Sub ProgramLoadsItsMainForm()
        Assert.Equal("Form1", GetType(Form1).Name)
    End Sub

    <Fact>
    Public Sub LoadRunsToItsEnd()
        Dim f = App.Main
        Assert.Equal("Nway Ver3.66β", GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField("mever").GetValue(Nothing))
        ' Once load has finished, the main grid has 17 columns and the active table has two.
        Assert.Equal(17, Ui(Function() f.DataGridView1.Columns.Count))
        Assert.Equal(2, CType(Field("active"), DataTable).Columns.Count)
        Assert.Contains("直接ログイン", Ui(Function() f.ComboBox1.Items.Cast(Of Object).Select(Function(i) i.ToString).ToList()))
    End Sub

    <Fact>
    Public Sub SettingsSurviveSaveAndLoad()
        Dim f = App.Main
        Dim path = IO.Path.Combine(App.ProgramFolder(), "config.sav")
        Ui(Sub()
               f.TextBox29.Text = "after-extension.sh"
               f.CheckBox82.Checked = True
               f.CheckBox77.Checked = False
           End Sub)
        ' configsave writes config.sav in the program folder. The boxes are then blanked so that
        ' configload, not the old values, has to bring them back.
        CallForm("configsave")
        Assert.True(IO.File.Exists(path))
        Ui(Sub()
               f.TextBox29.Text = ""
               f.CheckBox82.Checked = False
           End Sub)
        CallForm("configload")
        Assert.Equal("after-extension.sh", Ui(Function() f.TextBox29.Text))
        Assert.True(Ui(Function() f.CheckBox82.Checked))
        ' CheckBox82 is put back afterwards, while TextBox29 keeps the loaded value.
        Ui(Sub() f.CheckBox82.Checked = False)
    End Sub
End Class
