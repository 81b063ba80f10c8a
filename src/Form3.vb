''' <summary>
''' Shows the CSV output file in one text box, with its path and record count in the title, and
''' keeps the window's place and size between runs in tmp\adi2csv_Form3_posi.ini under strPath. Load
''' restores saved bounds, and Activated rereads the file each time the form comes to the front, so
''' the view follows the latest conversion. The Back menu and closing both save the bounds through
''' save_posi_Form3 and hide the form. The Form3_* strings, fileNo5, fileName5 and tmp are shared
''' variables declared outside this class, and load_posi_Form3 fills them before Load applies them.
''' </summary>
Public Class Form3
  Private Sub Form3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    ' The count is refreshed only when the output file exists; otherwise out_rec keeps the value
    ' it already had when it goes into the title.
    If System.IO.File.Exists(out_name) Then
      Call count_adif_sub_out()
    End If

    ' Val turns each saved string into a number, so "120" read from the ini becomes a Top of 120.
    If System.IO.File.Exists(strPath & "tmp\adi2csv_Form3_posi.ini") Then
      Call load_posi_Form3()
      Me.Top = Val(Form3_Top)
      Me.Left = Val(Form3_Left)
      Me.Height = Val(Form3_Height)
      Me.Width = Val(Form3_Width)
    End If

    Me.Text = "  出力ファイル : " & out_name & "  件数 : " & out_rec.ToString & "     件数が多い時は時間が掛かります。"
  End Sub

  Private Sub Form3_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    ' The box is hidden while its text is replaced, then shown again with the caret at the end so
    ' the last rows are in view.
    TextBox1.Visible = False
    Dim stReader As New System.IO.StreamReader(out_name, System.Text.Encoding.Default)
    TextBox1.Text = stReader.ReadToEnd
    stReader.Close()
    TextBox1.Select(TextBox1.Text.Length, 0)
    TextBox1.Visible = True
  End Sub

  Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
    Call save_posi_Form3()
    Me.Hide()
  End Sub

  Private Sub Form3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Call save_posi_Form3()
    Me.Hide()
  End Sub

  Private Sub Form3_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    ' The box stays 40 px narrower and 90 px shorter than the form, so an 800x600 form gives a
    ' 760x510 box.
    TextBox1.Width = Me.Width - 40
    TextBox1.Height = Me.Height - 90
  End Sub

#Region "位置・大きさの復元"
  Private Sub load_posi_Form3()
    fileName5 = strPath & "tmp\adi2csv_Form3_posi.ini"
    FileOpen(fileNo5, fileName5, OpenMode.Input)
    ' Lines may come in any order and unknown lines are skipped; each key is matched and stripped,
    ' so "Form3_Top=120" leaves "120".
    While Not EOF(fileNo5)
      Input(fileNo5, tmp)
      If InStr(tmp, "Form3_Top=") > 0 Then Form3_Top = Replace(tmp, "Form3_Top=", "")
      If InStr(tmp, "Form3_Left=") > 0 Then Form3_Left = Replace(tmp, "Form3_Left=", "")
      If InStr(tmp, "Form3_Height=") > 0 Then Form3_Height = Replace(tmp, "Form3_Height=", "")
      If InStr(tmp, "Form3_Width=") > 0 Then Form3_Width = Replace(tmp, "Form3_Width=", "")
    End While
    FileClose(fileNo5)
  End Sub

  Private Sub save_posi_Form3()
    If Me.WindowState = FormWindowState.Minimized Then Exit Sub ' a minimized window has no place to keep
    Form3_Top = Me.Top.ToString
    Form3_Left = Me.Left.ToString
    Form3_Height = Me.Height.ToString
    Form3_Width = Me.Width.ToString
    fileName5 = strPath & "tmp\adi2csv_Form3_posi.ini"
    ' Output mode overwrites the file with the four key=value lines that load_posi_Form3 reads
    ' back.
    FileOpen(fileNo5, fileName5, OpenMode.Output)
    PrintLine(fileNo5, "Form3_Top=" & Form3_Top)
    PrintLine(fileNo5, "Form3_Left=" & Form3_Left)
    PrintLine(fileNo5, "Form3_Height=" & Form3_Height)
    PrintLine(fileNo5, "Form3_Width=" & Form3_Width)
    FileClose(fileNo5)
  End Sub
#End Region
End Class
