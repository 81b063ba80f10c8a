''' <summary>
''' Shows an input text file beside a 16-column grid built from the comma-separated output file
''' out_name, and keeps the window geometry and the grid column widths between openings. Load
''' creates the tmp folder under strPath, sets the record count, restores the saved position from
''' adi2csv_Form6_posi.ini, fills the labels from the option values, then calls disp_csv_sub to fill
''' the table TB and bind it to the grid. Activated reloads the input file into TextBox1 each time
''' the form comes forward. The Back menu item and FormClosing both save the geometry and the
''' current column widths, then hide the form.
''' </summary>
Public Class Form6

#Region "Me Load"

    ''' <summary>
    ''' DS owns TB, and TB gets its columns and rows only in disp_csv_sub.
    ''' </summary>
    Dim DS As New Data.DataSet
    Dim TB As Data.DataTable = DS.Tables.Add()
    ''' <summary>
    ''' Both width fields hold comma-separated width lists. The current list is read from the last
    ''' line of the widths file.
    ''' </summary>
    Dim DataGridView1_cell_width_initial As String
    Dim DataGridView1_cell_width As String
    Private Sub Form6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' CreateDirectory does nothing if the folder already exists, so the later reads and writes
        ' of the tmp files can rely on it.
        System.IO.Directory.CreateDirectory(strPath + "tmp\")

        ' When out_rec is zero, the count comes from the lines of out_name. Otherwise out_rec is
        ' taken as given.
        If out_rec = 0 Then
            If System.IO.File.Exists(out_name) = True Then
                lCount = 0      ' GetLinesOfTextFile adds to it, so a second opening doubled the count
                GetLinesOfTextFile(out_name)
            End If
        Else
            lCount = out_rec
        End If

        ' Val turns a non-numeric value into 0. A key missing from the ini leaves whatever value
        ' that variable already held.
        If System.IO.File.Exists(strPath + "tmp\adi2csv_Form6_posi.ini") Then
            load_posi_Form6()
            Me.Top = Val(Form6_Top)
            Me.Left = Val(Form6_Left)
            Me.Height = Val(Form6_Height)
            Me.Width = Val(Form6_Width)
        End If

        Me.Text = "  入力ファイル and 出力ファイル     件数が多い時は表示、リサイズに時間が掛かります。"
        Label6.Text = "  入力ファイル : " + in_name
        Label7.Text = "  出力ファイル : " + out_name
        Label8.Text = "ウインドウのサイズ及び各セルの幅を個別に変更出来ます。"
        Label9.Text = "件数： " + lCount.ToString

        ' Any other time_utc_jst value leaves Label1 with its existing text.
        If time_utc_jst = "all_utc" Then
            Label1.Text = "全てＵＴＣ"
        ElseIf time_utc_jst = "all_jst" Then
            Label1.Text = "全てＪＳＴ"
        ElseIf time_utc_jst = "ja_jst" Then
            Label1.Text = "国内はＪＳＴ"
        End If

        ' Each of these flags is compared with exactly "yes". Anything else shows the bare
        ' caption.
        If code_500A_space = "yes" Then
            Label2.Text = "Ｃｏｄｅ ： ５００Ａは空白"
        Else
            Label2.Text = "Ｃｏｄｅ ： "
        End If

        If qth_japan_space = "yes" Then
            Label3.Text = "ＱＴＨ：Ｊａｐａｎ は空白"
        Else
            Label3.Text = "ＱＴＨ："
        End If

        If his_my_space = "yes" Then
            Label4.Text = "Ｈｉｓ、Ｍｙ ： 全て空白"
        Else
            Label4.Text = "Ｈｉｓ、Ｍｙ ："
        End If

        ' The grid is filled last, after the labels and geometry are set. It stays hidden while
        ' its rows are added.
        disp_csv_sub()

    End Sub

    ''' <summary>
    ''' Activated fires whenever the form gains focus, so the input file is reread on every return
    ''' to this form. The box stays hidden while its text is replaced.
    ''' </summary>
    Private Sub Form6_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        TextBox1.Visible = False
        TextBox1.Clear()

        If System.IO.File.Exists(in_name) Then
            Dim sr1 As New System.IO.StreamReader(in_name, System.Text.Encoding.Default)
            TextBox1.Text = sr1.ReadToEnd
            sr1.Close()
        End If
        ' Putting the caret at the end with zero length leaves no text selected.
        TextBox1.Select(TextBox1.Text.Length, 0)
        Me.Refresh()

        Dim sr2 As New System.IO.StreamReader(out_name, System.Text.Encoding.Default)
        sr2.Close()
        Me.Refresh()

        TextBox1.Visible = True

    End Sub

    ''' <summary>
    ''' Input reads comma- or line-delimited items, and each item is matched by InStr against the
    ''' four keys. For example, "Form6_Top=120" sets Form6_Top to "120".
    ''' </summary>
    Private Sub load_posi_Form6()

        fileName5 = strPath + "tmp\adi2csv_Form6_posi.ini"
        FileOpen(fileNo5, fileName5, OpenMode.Input)
        Do Until (EOF(fileNo5))
            Input(fileNo5, tmp)
            If InStr(tmp, "Form6_Top=") > 0 Then
                Form6_Top = Replace(tmp, "Form6_Top=", "")
            End If
            If InStr(tmp, "Form6_Left=") > 0 Then
                Form6_Left = Replace(tmp, "Form6_Left=", "")
            End If
            If InStr(tmp, "Form6_Height=") > 0 Then
                Form6_Height = Replace(tmp, "Form6_Height=", "")
            End If
            If InStr(tmp, "Form6_Width=") > 0 Then
                Form6_Width = Replace(tmp, "Form6_Width=", "")
            End If
        Loop
        FileClose(fileNo5)

    End Sub

    ''' <summary>
    ''' Writes four key=value lines in the layout load_posi_Form6 reads. Output mode replaces the
    ''' previous file.
    ''' </summary>
    Private Sub save_posi_Form6()
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub ' a minimized window has no place to keep

        Form6_Top = Me.Top.ToString
        Form6_Left = Me.Left.ToString
        Form6_Height = Me.Height.ToString
        Form6_Width = Me.Width.ToString

        fileName5 = strPath + "tmp\adi2csv_Form6_posi.ini"
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form6_Top=" + Form6_Top)
        PrintLine(fileNo5, "Form6_Left=" + Form6_Left)
        PrintLine(fileNo5, "Form6_Height=" + Form6_Height)
        PrintLine(fileNo5, "Form6_Width=" + Form6_Width)
        FileClose(fileNo5)
    End Sub

#End Region

#Region "Button1_Click"
    ''' <summary>
    ''' Saving both files before hiding lets the next Load restore the same size, position and
    ''' column widths.
    ''' </summary>
    Private Sub BackToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        save_posi_Form6()
        get_DataGridView1_cell_width_sub()
        Me.Hide()
    End Sub
#End Region

#Region "Me Close"

    Private Sub Form6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        save_posi_Form6()
        get_DataGridView1_cell_width_sub()
        Me.Hide()
    End Sub

#End Region

#Region "tHG Resize"
    ''' <summary>
    ''' The height is split between the box and the grid. For example, Height 600 gives a box height
    ''' of 600/2-95 = 205, a grid top of 325 and a grid height of 225. Label7 and Label8 sit 25
    ''' pixels above the grid.
    ''' </summary>
    Private Sub Form6_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        With TextBox1
            .Top = 80
            .Width = Me.Width - 40
            .Height = (Me.Height / 2) - 95
        End With
        With DataGridView1
            .Top = TextBox1.Height + 120
            .Width = Me.Width - 40
            .Height = TextBox1.Height + 20
        End With

        Label6.Top = 60
        Label7.Top = DataGridView1.Top - 25
        Label8.Top = DataGridView1.Top - 25

    End Sub
#End Region

#Region "DataGridView1 Clear"
    ''' <summary>
    ''' Columns, binding and styles are reset only when the grid holds rows. An empty grid is left
    ''' untouched.
    ''' </summary>
    Private Sub DGVClear(ByVal dgv As DataGridView)
        With dgv
            If .Rows.Count > 0 Then
                .Columns.Clear()
                .DataSource = Nothing
                .DefaultCellStyle = Nothing
                .RowHeadersDefaultCellStyle = Nothing
                .RowHeadersVisible = True
                .RowTemplate.Height = 21
                .ColumnHeadersDefaultCellStyle = Nothing
                .ColumnHeadersVisible = True
                .ColumnHeadersHeight = 23
                .TopLeftHeaderCell = Nothing
                .AlternatingRowsDefaultCellStyle = Nothing
                .AdvancedCellBorderStyle.All = Windows.Forms.DataGridViewAdvancedCellBorderStyle.Single
                .GridColor = SystemColors.ControlDark
                .Refresh()
            End If
        End With
    End Sub
#End Region

#Region "disp_csv sub"
    Private Sub disp_csv_sub()
        DataGridView1.Visible = False
        DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 9)   'データ文字をゴシック
        DGVClear(DataGridView1)

        If DataGridView1.Rows.Count > 2 Then
            DataGridView1.Columns.Clear()
            DataGridView1.DataSource = Nothing
            DataGridView1.Refresh()
        End If

        ' Widths come from the last line of DataGridView1_cell_width.csv if that file exists,
        ' otherwise from the 16 defaults below.
        Dim width() As String
        DataGridView1_cell_width_initial = "50,100,60,50,40,40,50,50,50,50,30,40,60,50,50,30"
        If System.IO.File.Exists(strPath + "tmp\DataGridView1_cell_width.csv") = True Then
            fileName4 = strPath + "tmp\DataGridView1_cell_width.csv"
            Dim sr4 As New System.IO.StreamReader(fileName4, System.Text.Encoding.Default)
            Do While sr4.Peek() <> -1
                DataGridView1_cell_width = sr4.ReadLine()
            Loop
            sr4.Close()
        End If

        ' VB Trim returns "" for Nothing, so a missing widths file also falls back to the
        ' defaults.
        If Trim(DataGridView1_cell_width) = "" Then
            DataGridView1_cell_width = DataGridView1_cell_width_initial
        End If
        ' width must end up with at least 16 entries, one per column, because the loop after
        ' binding reads indexes 0 to 15.
        width = DataGridView1_cell_width.Split(","c)

        ' Column 0 is the row number. Columns 1 to 15 take the first fifteen fields of each output
        ' line, in this order.
        TB.Columns.Add("No", Type.GetType("System.String"))
        TB.Columns.Add("Callsign", Type.GetType("System.String"))
        TB.Columns.Add("Date", Type.GetType("System.String"))
        TB.Columns.Add("Time", Type.GetType("System.String"))
        TB.Columns.Add("His", Type.GetType("System.String"))
        TB.Columns.Add("My", Type.GetType("System.String"))
        TB.Columns.Add("Freq", Type.GetType("System.String"))
        TB.Columns.Add("Mode", Type.GetType("System.String"))
        TB.Columns.Add("Code", Type.GetType("System.String"))
        TB.Columns.Add("GL", Type.GetType("System.String"))
        TB.Columns.Add("QSL", Type.GetType("System.String"))
        TB.Columns.Add("Name", Type.GetType("System.String"))
        TB.Columns.Add("QTH", Type.GetType("System.String"))
        TB.Columns.Add("Remaks1", Type.GetType("System.String"))
        TB.Columns.Add("Remaks2", Type.GetType("System.String"))
        TB.Columns.Add("DX", Type.GetType("System.String"))

        DataGridView1.RowHeadersVisible = False

        Dim R(15) As String
        Dim i As Integer = 1
        ' Every line of out_name becomes one row. The file must exist, or the reader throws.
        Dim sr As New System.IO.StreamReader(out_name, System.Text.Encoding.Default)
        Do While sr.Peek() <> -1
            tmp = sr.ReadLine()
            ' Quotes are removed before splitting, so every comma counts as a separator. A line
            ' with fewer than 15 fields throws IndexOutOfRangeException, and fields after the
            ' fifteenth are ignored.
            tmp = Replace(tmp, """", "")
            Dim cells() As String = tmp.Split(","c)
            ' Right-aligns the counter in four characters, so i = 7 gives "   7". Above 9999 only
            ' the last four digits remain, so 12345 shows "2345".
            R(0) = Microsoft.VisualBasic.Right("    " + i.ToString, 4)
            For r_work As Integer = 0 To 14
                R(r_work + 1) = cells(r_work)
            Next r_work
            TB.Rows.Add(R)
            i = i + 1
        Loop
        sr.Close()

        DataGridView1.DataSource = TB
        ' Each width string is converted to Integer when assigned, so a non-numeric entry throws
        ' here.
        For c_work As Integer = 0 To 15
            DataGridView1.Columns(c_work).Width = width(c_work)
        Next c_work
        DataGridView1.Visible = True
    End Sub
#End Region

#Region "get_DataGridView1_width"
    ''' <summary>
    ''' Writes all 16 current widths as one comma-separated line with no trailing comma, for example
    ''' "50,100,60,...,30". This is the same form disp_csv_sub reads back.
    ''' </summary>
    Private Sub get_DataGridView1_cell_width_sub()

        fileName5 = strPath + "tmp\DataGridView1_cell_width.csv"
        tmp4 = ""
        For i As Integer = 0 To 14
            tmp4 = tmp4 & DataGridView1.Columns(i).Width & ","
        Next
        tmp4 = tmp4 & DataGridView1.Columns(15).Width

        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, tmp4)
        FileClose(fileNo5)

    End Sub
#End Region

    ''' <summary>
    ''' Paints the row header with every paint part except the content background. Not applied to
    ''' the ContentBackground flag sets all the other flag bits.
    ''' </summary>
    Public Class dgvRowHeaderCell
        Inherits DataGridViewRowHeaderCell
        Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, Not DataGridViewPaintParts.ContentBackground)
        End Sub
    End Class

    ''' <summary>
    ''' Does the same for column headers, painting everything but the content background.
    ''' </summary>
    Public Class dgvColumnHeaderCell
        Inherits DataGridViewColumnHeaderCell
        Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, Not DataGridViewPaintParts.ContentBackground)
        End Sub
    End Class

End Class
