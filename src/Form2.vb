''' <summary>
''' Shows the input file's full text in a resizable text box and keeps the window's position and
''' size between runs. Load counts records only when in_rec is 0 and the file exists, restores the
''' bounds from the ini file in the tmp folder, and puts the file name and count in the title. Each
''' activation reads the file into the box again. Back and closing both save the bounds before
''' hiding.
''' </summary>
Public Class Form2
  Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    If in_rec = 0 Then
      If System.IO.File.Exists(in_name) Then
        Call count_adif_sub_in()
      End If
    End If

    If System.IO.File.Exists(strPath & "tmp\adi2csv_Form2_posi.ini") Then
      Call load_posi_Form2()
      ' Val gives 0 for text that does not start with a number, so a damaged entry sets that bound
      ' to 0.
      Me.Top = Val(Form2_Top)
      Me.Left = Val(Form2_Left)
      Me.Height = Val(Form2_Height)
      Me.Width = Val(Form2_Width)
    End If

    Me.Text = "  入力ファイル : " & in_name & "  件数 : " & in_rec.ToString & "     件数が多い時は時間が掛かります。"

  End Sub
  Private Sub Form2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    TextBox1.Visible = False
    TextBox1.Clear()

    ' Reading on every activation shows the file's current content, and Encoding.Default reads it
    ' in the system's ANSI code page.
    If System.IO.File.Exists(in_name) Then
      Dim stReader As New System.IO.StreamReader(in_name, _
      System.Text.Encoding.Default)
      ' 文字列として読み込む
      TextBox1.Text = stReader.ReadToEnd
      stReader.Close()
    End If

    ' 編集カーソルを最後に移動
    TextBox1.Select(TextBox1.Text.Length, 0)
    ' 表示
    TextBox1.Visible = True

  End Sub
  Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
    Call save_posi_Form2()
    Me.Hide()
  End Sub

  Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Call save_posi_Form2()
    Me.Hide()
  End Sub

  Private Sub Form2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    ' This keeps the text box 40 pixels narrower and 90 pixels shorter than the form whenever the
    ' form is resized.
    TextBox1.Width = Me.Width - 40
    TextBox1.Height = Me.Height - 90
  End Sub

#Region "位置・大きさの復元"
  Private Sub load_posi_Form2()
    fileName5 = strPath & "tmp\adi2csv_Form2_posi.ini"
    FileOpen(fileNo5, fileName5, OpenMode.Input)
    While Not EOF(fileNo5)
      ' Input reads comma-delimited fields, so each field is matched by key and the key is
      ' stripped; "Form2_Top=120" gives "120".
      Input(fileNo5, tmp)
      If InStr(tmp, "Form2_Top=") > 0 Then
        Form2_Top = Replace(tmp, "Form2_Top=", "")
      End If
      If InStr(tmp, "Form2_Left=") > 0 Then
        Form2_Left = Replace(tmp, "Form2_Left=", "")
      End If
      If InStr(tmp, "Form2_Height=") > 0 Then
        Form2_Height = Replace(tmp, "Form2_Height=", "")
      End If
      If InStr(tmp, "Form2_Width=") > 0 Then
        Form2_Width = Replace(tmp, "Form2_Width=", "")
      End If

    End While
    FileClose(fileNo5)
  End Sub
  '
  Private Sub save_posi_Form2()
    If Me.WindowState = FormWindowState.Minimized Then Exit Sub ' a minimized window has no place to keep
    Form2_Top = Me.Top.ToString
    Form2_Left = Me.Left.ToString
    Form2_Height = Me.Height.ToString
    Form2_Width = Me.Width.ToString
    fileName5 = strPath & "tmp\adi2csv_Form2_posi.ini"
    ' Output mode overwrites the file, so only these four lines remain for load_posi_Form2 to read
    ' back.
    FileOpen(fileNo5, fileName5, OpenMode.Output)
    PrintLine(fileNo5, "Form2_Top=" & Form2_Top)
    PrintLine(fileNo5, "Form2_Left=" & Form2_Left)
    PrintLine(fileNo5, "Form2_Height=" & Form2_Height)
    PrintLine(fileNo5, "Form2_Width=" & Form2_Width)
    FileClose(fileNo5)
  End Sub
#End Region
End Class
