''' <summary>
''' Shows the input log and the CSV output one above the other: TextBox1 holds in_name and TextBox2
''' holds out_name, and both paths are in the title. Load restores saved bounds from
''' tmp\adi2csv_Form4_posi.ini, and Activated rereads both files each time the form comes to the
''' front. Resize splits the client height between the two boxes. The Back menu and closing both
''' save the bounds through save_posi_Form4 and hide the form. The position strings, fileNo5 and tmp
''' are shared variables declared outside this class.
''' </summary>
Public Class Form4
  Private Sub Form4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    If System.IO.File.Exists(strPath & "tmp\adi2csv_Form4_posi.ini") Then
      Call load_posi_Form4()
      ' Val turns each saved string into a number, so the ini text "300" becomes a Width or Top of
      ' 300.
      Me.Top = Val(Form4_Top)
      Me.Left = Val(Form4_Left)
      Me.Height = Val(Form4_Height)
      Me.Width = Val(Form4_Width)
    End If

    Me.Text = "  入力ファイル : " & in_name & "   出力ファイル : " & out_name & "     件数が多い時は時間が掛かります。"
  End Sub

  Private Sub Form4_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    TextBox1.Visible = False
    TextBox2.Visible = False
    ' Only the input is checked for existence; when it is gone TextBox1 keeps the text it already
    ' had, and the output is read either way.
    If System.IO.File.Exists(in_name) Then
      Dim sr1 As New System.IO.StreamReader(in_name, System.Text.Encoding.Default)
      TextBox1.Text = sr1.ReadToEnd
      sr1.Close()
    End If
    Dim sr2 As New System.IO.StreamReader(out_name, System.Text.Encoding.Default)
    TextBox2.Text = sr2.ReadToEnd
    sr2.Close()
    ' The caret goes to the end of each box so the last lines are in view when the boxes are shown
    ' again.
    TextBox1.Select(TextBox1.Text.Length, 0)
    TextBox2.Select(TextBox2.Text.Length, 0)
    TextBox1.Visible = True
    TextBox2.Visible = True
  End Sub

  Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
    Call save_posi_Form4()
    Me.Hide()
  End Sub

  Private Sub Form4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Call save_posi_Form4()
    Me.Hide()
  End Sub

  Private Sub Form4_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    ' Each box takes half of the height left under the menu.
    TextBox1.Width = Me.Width - 40
    ' "/" gives a Double that is rounded on assignment: a 600 px form gives 250 per box, and 501
    ' gives 200.5, stored as 200.
    TextBox1.Height = (Me.Height - 100) / 2
    ' The lower box starts 10 px under the upper one, so with TextBox1 at Top 30 and Height 250 it
    ' starts at 290.
    TextBox2.Top = TextBox1.Top + TextBox1.Height + 10
    TextBox2.Width = Me.Width - 40
    TextBox2.Height = TextBox1.Height
  End Sub

#Region "位置・大きさの復元"
  Private Sub load_posi_Form4()
    fileName5 = strPath & "tmp\adi2csv_Form4_posi.ini"
    FileOpen(fileNo5, fileName5, OpenMode.Input)
    ' Lines may come in any order and unknown lines are skipped; "Form4_Width=800" leaves "800" in
    ' Form4_Width.
    While Not EOF(fileNo5)
      Input(fileNo5, tmp)
      If InStr(tmp, "Form4_Top=") > 0 Then Form4_Top = Replace(tmp, "Form4_Top=", "")
      If InStr(tmp, "Form4_Left=") > 0 Then Form4_Left = Replace(tmp, "Form4_Left=", "")
      If InStr(tmp, "Form4_Height=") > 0 Then Form4_Height = Replace(tmp, "Form4_Height=", "")
      If InStr(tmp, "Form4_Width=") > 0 Then Form4_Width = Replace(tmp, "Form4_Width=", "")
    End While
    FileClose(fileNo5)
  End Sub

  Private Sub save_posi_Form4()
    If Me.WindowState = FormWindowState.Minimized Then Exit Sub ' a minimized window has no place to keep
    Form4_Top = Me.Top.ToString
    Form4_Left = Me.Left.ToString
    Form4_Height = Me.Height.ToString
    Form4_Width = Me.Width.ToString
    fileName5 = strPath & "tmp\adi2csv_Form4_posi.ini"
    ' Output mode overwrites the file with the four key=value lines that load_posi_Form4 expects.
    FileOpen(fileNo5, fileName5, OpenMode.Output)
    PrintLine(fileNo5, "Form4_Top=" & Form4_Top)
    PrintLine(fileNo5, "Form4_Left=" & Form4_Left)
    PrintLine(fileNo5, "Form4_Height=" & Form4_Height)
    PrintLine(fileNo5, "Form4_Width=" & Form4_Width)
    FileClose(fileNo5)
  End Sub
#End Region
End Class
