Imports System.IO

Public Class ViewTests
    ''' <summary>
    ''' Opens a view from its menu item, lets check look at it once its text is shown, and goes
    ''' back with 戻る; Form1 must then take input again.
    ''' </summary>
    Sub View(f As Form1, item As ToolStripMenuItem, check As Func(Of Form, Boolean))
        ' Answer calls the function on every tick while a modal view is open, so returning False
        ' waits for the next tick.
        Answer(AddressOf item.PerformClick,
               Function(view)
                   ' A check that is not yet satisfied leaves the view open and tries again on the
                   ' next tick.
                   If Not check(view) Then Return False
                   ' The first menu item is the Back item, which saves the view's place and hides
                   ' it.
                   view.Controls.OfType(Of MenuStrip)().First().Items(0).PerformClick()
                   Return True
               End Function)
        ' Once the view is gone, Form1 must be shown and enabled again.
        Assert.True(f.Visible)
        Assert.True(f.Enabled)
    End Sub

    <Fact>
    Public Sub InputViewShowsTheLogAndItsCount()
        Using f = StartOn(TwoContacts)
            View(f, f.DispInToolStripMenuItem,
                 Function(view)
                     Dim form2 = CType(view, Form2)
                     ' An empty box means Activated has not loaded the file yet, so the check
                     ' waits.
                     If form2.TextBox1.Text = "" Then Return False
                     Assert.Equal(File.ReadAllText(in_name), form2.TextBox1.Text)
                     ' The title carries the record count of the two-contact log.
                     Assert.Contains("件数 : 2", form2.Text)
                     Return True
                 End Function)
            ' A log moved away since it was chosen leaves the view empty.
            File.Delete(in_name)
            ' The view must come up with a visible, empty box when the log is missing.
            View(f, f.DispInToolStripMenuItem, Function(view) CType(view, Form2).TextBox1.Visible AndAlso CType(view, Form2).TextBox1.Text = "")
        End Using
    End Sub

    <Fact>
    Public Sub OutputViewShowsTheCsv()
        Using f = StartOn(TwoContacts)
            ' Converting first creates out_name, which the view reads with no existence check.
            Convert(f)
            View(f, f.DispOutToolStripMenuItem,
                 Function(view)
                     Dim form3 = CType(view, Form3)
                     ' The view waits until Activated has filled the box with the CSV.
                     If form3.TextBox1.Text = "" Then Return False
                     Assert.Equal(File.ReadAllText(out_name), form3.TextBox1.Text)
                     Assert.Contains(out_name, form3.Text)
                     Assert.Contains("件数 : 2", form3.Text)
                     Return True
                 End Function)
        End Using
    End Sub

    <Fact>
    Public Sub InputAndOutputViewShowsBothFiles()
        Using f = StartOn(TwoContacts)
            Convert(f)
            View(f, f.DispInOutToolStripMenuItem,
                 Function(view)
                     Dim form4 = CType(view, Form4)
                     ' TextBox2 is filled after TextBox1, so a non-empty TextBox2 means both files
                     ' are loaded.
                     If form4.TextBox2.Text = "" Then Return False
                     Assert.Equal(File.ReadAllText(in_name), form4.TextBox1.Text)
                     Assert.Equal(File.ReadAllText(out_name), form4.TextBox2.Text)
                     Return True
                 End Function)
            ' With the log gone, the output box must still be shown.
            File.Delete(in_name)
            View(f, f.DispInOutToolStripMenuItem, Function(view) CType(view, Form4).TextBox2.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SecondInputAndOutputViewShowsTheGridAndKeepsItsWidths()
        Using f = StartOn(TwoContacts)
            ' JST for Japanese contacts only, which Form6 reports as 国内はＪＳＴ.
            f.RadioButton3.PerformClick()
            Convert(f)
        End Using
        ' The next start finds the CSV of the last run, and counts it.
        out_rec = 0
        ' This Form1 starts from the ini and the CSV that the first one left behind.
        Using f As New Form1()
            f.Show()
            View(f, f.DispInOut2ToolStripMenuItem,
                 Function(view)
                     Dim form6 = CType(view, Form6)
                     If form6.TextBox1.Text = "" Then Return False
                     Assert.Equal(File.ReadAllText(in_name), form6.TextBox1.Text)
                     Assert.Equal("国内はＪＳＴ", form6.Label1.Text)
                     Assert.Equal("件数： 2", form6.Label9.Text)
                     Dim grid = CType(form6.DataGridView1.DataSource, DataTable)
                     Assert.Equal(2, grid.Rows.Count)
                     Assert.Equal("Hawaii", grid.Rows(1)("QTH"))
                     ' A changed column width, checked when the view is opened again.
                     form6.DataGridView1.Columns(1).Width = 123
                     Return True
                 End Function)
            View(f, f.DispInOut2ToolStripMenuItem,
                 Function(view)
                     ' The second opening must keep the width set in the first one and show the
                     ' same count.
                     Assert.Equal(123, CType(view, Form6).DataGridView1.Columns(1).Width)
                     Assert.Equal("件数： 2", CType(view, Form6).Label9.Text)
                     Return True
                 End Function)
            File.Delete(in_name)
            ' A missing log must leave Form6's text box visible but empty.
            View(f, f.DispInOut2ToolStripMenuItem, Function(view) CType(view, Form6).TextBox1.Visible AndAlso CType(view, Form6).TextBox1.Text = "")
        End Using
    End Sub
End Class
