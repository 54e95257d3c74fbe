Imports WindowsApplication1

<Collection("Form1")>
Public Class AlertLinkTests
    Inherits Form1Test

    <Fact>
    Public Sub ListDoubleClickSetsTheAlertTarget()
        Dim f = App.Main
        Click(f.Button24)
        Dim a = MyForm("alertcomform")
        Ui(Sub()
               Ctl(a, "ComboBox1").Text = "コミュ"
               Ctl(a, "TextBox1").Text = "co5"
           End Sub)
        Click(Ctl(a, "Button1"))
        Dim grid As DataGridView = Ctl(a, "DataGridView1")
        Ui(Sub()
               ' Column index 1 holds the number, so this finds the entry just added; First throws
               ' if the add did not put a row for co5 into the grid.
               Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "co5")
               grid.ClearSelection()
               row.Selected = True
               ' OnCellDoubleClick is protected, so it is invoked by reflection with column 1 and
               ' the row's index to raise the grid's CellDoubleClick as a real double click would;
               ' the asserts below expect the entry copied to TextBox5, ComboBox2 and
               ' Module1.arobject, and the list hidden.
               grid.GetType().GetMethod("OnCellDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(1, row.Index)})
           End Sub)
        Assert.Equal("co5", Ui(Function() f.TextBox5.Text))
        Assert.Equal("コミュ", Ui(Function() f.ComboBox2.Text))
        Assert.Equal("co5", GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField("arobject").GetValue(Nothing))
        Assert.False(Ui(Function() a.Visible))
        ' Empties the shared target and TextBox5, so tests that run later don't see co5 as a
        ' target.
        SetGlobal("arobject", "")
        Ui(Sub() f.TextBox5.Text = "")
        ' The entry goes again (削除).
        Click(f.Button24)
        ' Button24 shows the list again, and the grid is fetched anew from that form before the
        ' co5 row is removed through its menu.
        a = MyForm("alertcomform")
        grid = Ctl(a, "DataGridView1")
        Ui(Sub()
               grid.ClearSelection()
               grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "co5").Selected = True
               Click(Ctl(a, "削除ToolStripMenuItem"))
               a.Close()
           End Sub)
    End Sub
End Class
