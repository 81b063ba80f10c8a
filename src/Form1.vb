''' <summary>
''' Converts an ADIF log into a fifteen-column CSV and looks up each contact's country in tables
''' built from cty.dat and cty_dat2thw.mas. Loading builds those tables and restores the window and
''' options. Choosing a file sets in_name and out_name and detects the exporting program from the
''' header. Convert runs Button2_sub: it first rewrites the log as one tag per line in
''' tmp\tmp_1.txt, then reads that file back, fills the *_hl fields until each &lt;EOR&gt; and
''' writes one row. Record values, lookup results (cFind_*, code_hl, entity_name_hl) and
''' module-level settings such as time_utc_jst pass through shared fields, not parameters, so the
''' tables must exist before get_cty_sub runs and get_cty_sub must run before a row is written.
''' Closing the form deletes the temporary files under tmp\ and saves the window position.
''' </summary>
Public Class Form1
    Dim myLeft As Integer, myTop As Integer, myWidth As Integer, myHeight As Integer, myTxt As String
    Dim iniFileName As String    'データ格納用iniファイル名

    Dim f2 As New Form2, f3 As New Form3, f4 As New Form4   '05

    Dim temp, temp_a, temp_b As String
    Dim temp_a_mae, temp_b_mae As String    '05

    Dim temp_a_ary(20) As String  '21

    Dim buf1, buf2, buf3, buf4, tmp, tmp0, tmp1 As String
    ''' <summary>
    ''' fp and fp1 are shared scratch counters: cty_dat_sep_sub uses them as row indexes into the
    ''' lookup arrays and Button2_sub resets fp, so they hold nothing meaningful between calls.
    ''' </summary>
    Dim fp, fp1, fp2, sp_ari, keta_awase, fp_1, Timer1_fp As Integer
    Dim calls_org, calls, search_calls, ymd, ymd_yyyy, ymd_mm, ymd_dd As String
    Dim yyyy, mm, dd, band, mode, band_, mode_, freq, freq_ As String
    Dim hhmm, hhmm_hh, hhmm_mm, his, my, buf, buf_, STX, SRX As String
    Dim dat2() As String
    Dim fileNo2, fileNo3 As Integer

    Dim entity_name, entity, cty As String
    Dim cFind As Integer, cFind_entity_name, cFind_entity, cFind_cty As String
    ''' <summary>
    ''' Exact-call entries from cty.dat (those written with '='), stored without the '='. Column 0
    ''' is the call, 1 the country prefix and 2 the entity name. Rows 0 to 1500 exist, and more
    ''' exact entries than that overflow the array while loading.
    ''' </summary>
    Dim full_call_ary(1500, 4 - 1) As String
    ''' <summary>
    ''' Ordinary prefix entries with the same column layout, filled in ListBox1 order.
    ''' search_calls2cty_sub takes the first prefix that matches the left of a call, so this order
    ''' decides which entity wins. Rows 0 to 8000 exist.
    ''' </summary>
    Dim prefix_ary(8000, 4 - 1) As String
    Dim full_rec, prefix_rec, j, k As Integer
    ''' <summary>
    ''' Zero until get_cty_sub has run once; while it is zero, get_cty_sub rebuilds every table
    ''' first. Form1_Load builds the tables without setting it, so the first lookup rebuilds them
    ''' once more.
    ''' </summary>
    Dim cty_dat_sep_sub_flag As Integer
    ''' <summary>
    ''' Rows from cty_dat2thw.mas. Column 0 is matched against cFind_cty, column 1 becomes code_hl
    ''' and column 2 (the file's fourth field) becomes entity_name_hl.
    ''' </summary>
    Dim cty_dat2thw_mas_ary(500, 6 - 1) As String
    Dim cty_dat2thw_mas_rec As Integer

    ''' <summary>
    ''' Field values of the record being read in Button2_sub; each tag line overwrites one of them,
    ''' and the record is written out at &lt;EOR&gt;.
    ''' </summary>
    Dim calls_hl, ymd_hl, hhmm_hl, his_hl, my_hl, freq_hl, band_hl, mode_hl, code_hl, gl_hl, qsl_hl, name_hl, qth_hl, rmks1_hl, rmks2_hl, cty_hl As String
    Dim entity_name_hl As String
    Dim search_calls_ As String
    Dim ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Choice made in check_adif_type_2 for eQSL.cc InBox files: 0 means no question was asked, 1
    ''' moves RST_SENT into My, 2 keeps it in His, 3 cancels the conversion. check_adif_type resets
    ''' it to 0.
    ''' </summary>
    Dim eQSLcc_InBox_shori_fp As Integer

    ''' <summary>
    ''' Restores saved settings and window bounds, then prepares the input and output names if the
    ''' last log still exists, then builds the country tables, in that order.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = " adi2csv.exe  ver " & ver & "-3" & "         @ EXAMPLE" & "              件数が多い時は時間が掛かります。"

        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        Label6.Text = ""
        Label8.Text = ""
        Label9.Text = ""

        eQSLcc_InBox_shori_fp = 0

        DispInToolStripMenuItem.Enabled = False
        DispOutToolStripMenuItem.Enabled = False
        DispInOutToolStripMenuItem.Enabled = False
        DispInOut2ToolStripMenuItem.Enabled = False

        ' Every temporary file and the position file live under tmp\; CreateDirectory does nothing
        ' when the folder already exists.
        System.IO.Directory.CreateDirectory(strPath + "tmp\")  '2019.10.06

        iniFileName = strPath & "adi2csv.ini"

        If System.IO.File.Exists(strPath & "adi2csv.ini") = True Then
            ini_read()

            fp1 = Val(ver) * 100
            fp2 = Val(get_ver) * 100
            ' A newer program version discards the saved window bounds, so the designer size is
            ' used. Example: ver '1.05' gives 105 and get_ver '1.04' gives 104, so the position
            ' file is deleted; an equal or older version restores it instead.
            If Val(ver) * 100 > Val(get_ver) * 100 Then
                Dim fn As String = strPath & "tmp\adi2csv_Form1_posi.ini"   ' ファイルのパスを指定します
                If System.IO.File.Exists(fn) Then     ' ファイルが存在するか確認します
                    Dim fi As New System.IO.FileInfo(fn)    ' ファイル情報オブジェクトを作成します
                    fi.Delete()     ' ファイルを削除します
                End If
            Else
                If System.IO.File.Exists(strPath & "tmp\adi2csv_Form1_posi.ini") Then
                    Call load_posi_Form1()
                    ' Val turns the stored strings back into numbers; an empty value gives 0.
                    Me.Top = Val(Form1_Top)
                    Me.Left = Val(Form1_Left)
                    Me.Height = Val(Form1_Height)
                    Me.Width = Val(Form1_Width)
                End If
            End If

            ' Copies the loaded option strings onto the radio buttons and check boxes.
            Call check_Config()
        End If

        ' An input path is reused only if the file still exists; otherwise Convert stays disabled
        ' until a file is chosen.
        If System.IO.File.Exists(in_adi_log_path) Then      '2020.12.18
            TextBox1.Text = in_adi_log_path
            '右へシフト
            TextBox1.Select(TextBox1.Text.Length, 0)

            in_name = in_adi_log_path

            'ログファイル名（拡張子なし）として保存
            tmp = IO.Path.GetFileNameWithoutExtension(in_adi_log_path)

            ' The CSV takes the log's base name but is placed in strPath, not next to the log:
            ' 'D:\logs\field.adi' becomes strPath & 'field.csv'.
            out_name = strPath & tmp & ".csv"
            Label3.Text = out_name
            count_adif_sub_in()     'Module1.vb　で宣言している
            Label6.Text = "入力件数 ： " & in_rec
            Button2.Enabled = True
            DispInToolStripMenuItem.Enabled = True
        Else
            Button2.Enabled = False
        End If

        ' The output viewers are enabled only when a CSV from an earlier run is already there.
        If System.IO.File.Exists(out_name) Then
            DispOutToolStripMenuItem.Enabled = True
            DispInOutToolStripMenuItem.Enabled = True
            DispInOut2ToolStripMenuItem.Enabled = True
        End If

        ' Builds the lookup arrays from cty.dat before any conversion needs them.
        Call cty_dat_sep_sub()
    End Sub

    ''' <summary>
    ''' Scans only the ADIF header, up to the line with &lt;EOH&gt;, for text that identifies the
    ''' exporting program. The result goes into adif_type and Label8. When several signatures
    ''' appear, the last one read wins; if none appears, the result is 'else'.
    ''' </summary>
    Private Sub check_adif_type()   '2018.10.08

        Label8.Text = ""    '2019.11.06
        Label9.Text = ""    '2019.11.06

        adif_type = ""

        eQSLcc_InBox_shori_fp = 0

        ' Encoding.Default is the system ANSI code page, the same encoding Button2_sub uses to
        ' read the log.
        Dim yd As New System.IO.StreamReader(in_name, System.Text.Encoding.Default)      '2018.10.10
        Do While yd.Peek() <> -1
            tmp = yd.ReadLine() '１行ずつ読み込む
            If InStr(tmp, "<EOH>") <> 0 Then
                Exit Do
            End If

            ' For an eQSL.cc export, up to six more lines are read looking for a PROGRAMID. Either
            ' PROGRAMID ends the scan at once. If neither turns up, the checks below continue on
            ' the last line read.
            If InStr(tmp, "ADIF") > 0 Then
                If InStr(tmp, "Export from eQSL.cc") > 0 Then
                    Dim i As Integer

                    For i = 0 To 5
                        tmp = yd.ReadLine() '１行ずつ読み込む
                        If InStr(tmp, "<EOH>") <> 0 Then
                            Exit Do
                        End If

                        If InStr(tmp, "<PROGRAMID:21>eQSL.cc DownloadInBox") <> 0 Then
                            adif_type = "eQSLcc_InBox"
                            Exit Do
                        End If

                        If InStr(tmp, "<PROGRAMID:20>eQSL.cc DownloadADIF") <> 0 Then
                            adif_type = "eQSLcc_OutBox"
                            Exit Do
                        End If
                    Next
                End If
            End If

            '開始のタグが見つかった！
            If InStr(tmp, "ARRL Logbook of the World") <> 0 Then
                adif_type = "LoTW"
            End If

            '開始のタグが見つかった！
            If InStr(tmp, "ADIF Export from Turbo HAMLOG/Win") <> 0 Then
                adif_type = "Hamlog"
            End If

            '開始のタグが見つかった！
            If InStr(tmp, "ADIF Export from Logger32") <> 0 Then
                adif_type = "Logger32"
            End If

            '開始のタグが見つかった！
            If InStr(tmp, "ADIF Export from N1MMLogger") <> 0 Then
                adif_type = "N1MMLogger"
            End If

            '開始のタグが見つかった！
            If InStr(tmp, "This file is created by CTESTWIN") <> 0 Then
                adif_type = "CTESTWIN"
            End If

            '開始のタグが見つかった！
            If InStr(tmp, "ADIF export from zLog for Windows") <> 0 Then
                adif_type = "zLog"
            End If

            '開始のタグが見つかった！
            If InStr(tmp, "WSJT-X ADIF Export") <> 0 Then
                adif_type = "wsjtx_jtdx"
            End If

            ' The <EOH> test at the top of the loop is case-sensitive; this uppercase repeat also
            ' stops on '<eoh>'.
            tmp = UCase(tmp)
            If InStr(tmp, "<EOH>") <> 0 Then
                Exit Do
            End If

        Loop
        yd.Close()

        If adif_type = "" Then
            adif_type = "else"
        End If

        Label8.Text = adif_type
    End Sub

    ''' <summary>
    ''' Runs only for eQSL.cc InBox files. It asks where RST_SENT should go, because in an InBox it
    ''' is the report the other station sent. The answer goes into eQSLcc_InBox_shori_fp and Label9;
    ''' any other adif_type leaves both unchanged.
    ''' </summary>
    Private Sub check_adif_type_2()
        If adif_type = "eQSLcc_InBox" Then
            buf = ""
            buf0 = "普通は eQSL.cc InBox を Hamlog にインポートはしないと思います。" & vbCrLf & vbCrLf
            buf1 = "eQSL.cc の InBox の ADIF です。" & vbCrLf
            buf2 = "ＱＳＯ相手からの InBox <RST_SENT: は"
            buf3 = "こちらに対するレポートですので" & vbCrLf
            buf4 = " Hamlog での My にあたります。" & vbCrLf
            buf5 = "<RST_SENT: を Hamlog の My に転記しますか？" & vbCrLf
            buf = buf0 & buf1 & buf2 & buf3 & buf4 & buf5

            ' The second button, No, is the default, so pressing Enter keeps RST_SENT as His.
            ' Closing the box counts as Cancel.
            Dim result As DialogResult = MessageBox.Show(buf, _
                                                               "ADIF InBox の <RST_SENT:　の扱い", _
                                                               MessageBoxButtons.YesNoCancel, _
                                                               MessageBoxIcon.Exclamation, _
                                                               MessageBoxDefaultButton.Button2)
            If result = DialogResult.Yes Then
                Label9.Text = "はい：<RST_SENT: を Hamlog の My に転記する。 His は空白"
                eQSLcc_InBox_shori_fp = 1
            ElseIf result = DialogResult.No Then
                Label9.Text = "いいえ：<RST_SENT: を Hamlog の His に転記する。My は空白"
                eQSLcc_InBox_shori_fp = 2
            ElseIf result = DialogResult.Cancel Then
                Label9.Text = "キャンセル：　変換処理の実行を中止する。"
                eQSLcc_InBox_shori_fp = 3
            End If
        End If

    End Sub

    ''' <summary>
    ''' Maps the stored option strings onto the controls. An empty time_utc_jst becomes 'all_utc',
    ''' and any check-box setting other than 'yes' is set to 'no'. Setting Checked can raise the
    ''' CheckedChanged handlers below, which also write the ini file.
    ''' </summary>
    Private Sub check_Config()

        If time_utc_jst = "" Then
            RadioButton1.Checked = True
            RadioButton2.Checked = False
            RadioButton3.Checked = False
            RadioButton1.ForeColor = Color.Blue
            RadioButton2.ForeColor = Color.Black
            RadioButton3.ForeColor = Color.Black
            time_utc_jst = "all_utc"
        End If

        If time_utc_jst = "all_utc" Then
            RadioButton1.Checked = True
            RadioButton2.Checked = False
            RadioButton3.Checked = False
            RadioButton1.ForeColor = Color.Blue
            RadioButton2.ForeColor = Color.Black
            RadioButton3.ForeColor = Color.Black
        End If
        If time_utc_jst = "all_jst" Then
            RadioButton2.Checked = True
            RadioButton1.Checked = False
            RadioButton3.Checked = False
            RadioButton2.ForeColor = Color.Blue
            RadioButton1.ForeColor = Color.Black
            RadioButton3.ForeColor = Color.Black
        End If
        If time_utc_jst = "ja_jst" Then
            RadioButton3.Checked = True
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            RadioButton3.ForeColor = Color.Blue
            RadioButton1.ForeColor = Color.Black
            RadioButton2.ForeColor = Color.Black
        End If

        If code_500A_space = "yes" Then
            CheckBox1.Checked = True
            CheckBox1.ForeColor = Color.Blue
        Else
            code_500A_space = "no"
            CheckBox1.Checked = False
            CheckBox1.ForeColor = Color.Black
        End If

        If qth_japan_space = "yes" Then
            CheckBox2.Checked = True
            CheckBox2.ForeColor = Color.Blue
        Else
            qth_japan_space = "no"
            CheckBox2.Checked = False
            CheckBox2.ForeColor = Color.Black
        End If

        If his_my_space = "yes" Then
            CheckBox3.Checked = True
            CheckBox3.ForeColor = Color.Blue
        Else
            his_my_space = "no"
            CheckBox3.Checked = False
            CheckBox3.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick an .adi file, saves its path to the ini file, derives out_name, counts
    ''' the records for Label6 and detects the exporting program. Cancelling the dialog changes
    ''' nothing except clearing the labels.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click        'ＡＤＩファイルの選択
        Label4.Text = ""    '2018.10.08
        Label5.Text = ""    '2019.11.06       
        Label6.Text = ""
        Label8.Text = ""    '2019.11.06
        Label9.Text = ""

        Dim ofd As New OpenFileDialog() 'OpenFileDialogクラスのインスタンスを作成
        With ofd

            .Filter = "ADIF files (*.adi)|*.adi"
            .FilterIndex = 1
            .RestoreDirectory = True    '閉じる前のフォルダを復元するように設定する（デフォルトでTrue）
            If ofd.ShowDialog() = DialogResult.OK Then
                in_adi_log_path = ofd.FileName

                TextBox1.Text = in_adi_log_path
                '右へシフト
                TextBox1.Select(TextBox1.Text.Length, 0)

                in_name = in_adi_log_path
                'iniファイルを書き込む(ini.vb)
                Call ini_write()
                Button2.Enabled = True

                'ログファイル名（拡張子なし）として保存
                tmp = IO.Path.GetFileNameWithoutExtension(in_adi_log_path)
                ' Same naming rule as at load: the log's base name plus '.csv', placed in strPath.
                out_name = strPath & tmp & ".csv"
                Label3.Text = out_name
                count_adif_sub_in()     'Module1.vb　で宣言している
                Label6.Text = "入力件数 ： " & in_rec
                DispInToolStripMenuItem.Enabled = True

                Call check_adif_type()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Saves the position and deletes the temp files before exiting. Application.Exit then raises
    ''' FormClosing, which repeats both steps.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Call save_posi_Form1()
        Call del_files_sub()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Saving the position and deleting the temp files happen on every entry, before the guard
    ''' below.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call save_posi_Form1()
        Call del_files_sub()
        ' Under Mono, Application.Exit raises FormClosing again with no guard of its own.
        Static exiting As Boolean
        ' The Static flag keeps its value across calls, so only the first entry calls
        ' Application.Exit.
        If exiting Then Exit Sub
        exiting = True
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Detection runs again on each Convert because in_name may have changed since it last ran. It
    ''' also resets the InBox choice to 0, so a choice made for an earlier file never carries over.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Call check_adif_type()

        If adif_type = "eQSLcc_InBox" Then
            Call check_adif_type_2()
        End If

        ' 3 means the user cancelled the InBox question; no file is read or written.
        If eQSLcc_InBox_shori_fp = 3 Then
            Exit Sub
        End If

        Call Button2_sub()
    End Sub

    ''' <summary>
    ''' Works in two passes. The log is first rewritten as one '&lt;TAG...' per line in
    ''' tmp\tmp_1.txt; that file is then read back and a CSV row is written at each &lt;EOR&gt;. The
    ''' form stays disabled until the end.
    ''' </summary>
    Private Sub Button2_sub()  '変換ボタン
        Me.Enabled = False                          '処理中にフォームが選択できないようにする
        Label5.Text = ""
        '-------------------------------------------------------------------------------------------
        Call check_Config()
        '-------------------------------------------------------------------------------------------
        get_freq_flag = "Yes"

        Dim tfp As Integer

        ' Pass 1. Every line is uppercased, so all tag names and values reach pass 2 in capitals.
        Dim sr As New System.IO.StreamReader(in_name, System.Text.Encoding.Default)      '2018.10.10
        Dim code As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim sw As New System.IO.StreamWriter(strPath & "tmp\tmp_1.txt", False, code)        'UTF-8,Shift_JIS がある 2015.10.09

        ProgressBar1.Maximum = read_fp     '全部の数
        ProgressBar1.Minimum = 1           '最小は１

        tfp = 1
        Do While sr.Peek() <> -1
            temp = sr.ReadLine
            temp = temp.ToUpper()

            ProgressBar1.Value = tfp

            'ADIF ヘッダーはカット
            If InStr(UCase(temp), "<EOH>", CompareMethod.Text) <> 0 Then
                ' Only the line containing <EOH> is skipped. Header lines before it are split like
                ' records, and pass 2 ignores their tags unless one matches a field below.
                fp = 1
            Else
                'ここで分離していく 2014.02.27
                If Trim(temp) <> "" Then
                    ' Every space is removed, including spaces inside values: '<NAME:8>AB CD EF'
                    ' becomes '<NAME:8>ABCDEF'.
                    temp = Trim(Replace(temp, " ", ""))   'スペースの削除 2015.01.02
                    Dim sl As String()
                    ' Splitting on '<' puts each tag and its value on a line of its own, and the
                    ' ADIF length count is ignored. Example: '<CALL:6>JA1XXX<BAND:3>20M' gives
                    ' '<CALL:6>JA1XXX' and '<BAND:3>20M'; the empty piece before the first '<' is
                    ' dropped.
                    sl = temp.Split("<"c)
                    Dim i As Integer
                    For i = 0 To sl.GetUpperBound(0)
                        If Trim(sl(i)) <> "" Then
                            sw.Write("<" & sl(i))
                            sw.Write(vbCrLf)
                        End If
                    Next i
                End If
            End If

            tfp += 1
        Loop
        sr.Close()

        sw.Close()

        ProgressBar1.Value = 1

        ' Pass 2 reads the tag-per-line file back; the text after the first '>' on a line is the
        ' value.
        Dim sr2 As New System.IO.StreamReader(strPath & "tmp\tmp_1.txt", System.Text.Encoding.Default)      '2018.10.10

        fileNo3 = FreeFile()
        ' Output mode replaces any CSV left from an earlier conversion.
        FileOpen(fileNo3, out_name, OpenMode.Output)

        fp = 0              '
        out_rec = 0         '出力件数

        '//初期化
        his_hl = ""
        my_hl = ""
        freq_hl = ""
        band_hl = ""
        gl_hl = ""
        name_hl = ""
        ' No tag below sets qsl_hl, so every row gets 'J'.
        qsl_hl = "J"
        code_hl = ""
        mode_hl = ""
        qth_hl = ""
        rmks1_hl = ""
        rmks2_hl = ""

        ProgressBar1.Maximum = read_fp     '全部の数
        ProgressBar1.Minimum = 1           '最小は１

        tfp = 1
        fp2 = 0
        Do While sr2.Peek() <> -1
            tmp = sr2.ReadLine
            temp = tmp.ToUpper()

            ' A record ends at <EOR>. The collected fields are then completed and written, and the
            ' per-record fields are cleared.
            If (InStr(temp, "<EOR>", CompareMethod.Text) Or InStr(temp, "<eor>", CompareMethod.Text)) <> 0 Then

                tfp += 1
                ProgressBar1.Value = tfp

                '出力
                calls = calls_hl
                ' Looks up the country of calls_hl. A match sets code_hl and entity_name_hl, and
                ' entity_name_hl becomes the QTH column.
                Call get_cty_sub()      '国名のチェック

                qth_hl = entity_name_hl        '国名を表示

                calls_chk = calls_hl    '２０１６0７１１
                ' The branches below read MyCheck_str as 'ja' or 'dx'.
                Call JA_or_DX_check_sub()

                ''JST_UTC　時刻の設定
                If time_utc_jst = "all_jst" Then        'すべて　ＪＳＴ　から
                    ' ADIF dates and times are UTC. After U_J the converted values are taken from
                    ' UTC_JST_conv; 'all_utc' keeps the UTC values with their 'U' suffix.
                    Call U_J()
                    ymd_hl = UTC_JST_conv.thw_yymmdd
                    hhmm_hl = UTC_JST_conv.thw_hhmm
                End If
                If time_utc_jst = "ja_jst" Then        '国内　ＪＳＴ　から　
                    If MyCheck_str = "ja" Then
                        Call U_J()
                        ymd_hl = UTC_JST_conv.thw_yymmdd
                        hhmm_hl = UTC_JST_conv.thw_hhmm
                    End If
                End If
                '-------------------------------------------------------------------
                '500A,QTH が日本の時　空白の追加　2014.06.05
                If MyCheck_str = "ja" Then
                    If code_500A_space = "yes" Then         'チェック済み（空白とする）
                        code_hl = ""        '2014.06.05
                    End If
                    If qth_japan_space = "yes" Then         'チェック済み（空白とする）
                        qth_hl = ""        '2015.11.07
                    End If
                End If
                '-------------------------------------------------------------------
                If eQSLcc_InBox_shori_fp = 1 Then           '2018.12.10
                    ' Option 1 of the InBox question: the RST_SENT value read into his_hl becomes
                    ' My. Example: RST_SENT 599 gives an empty His and My '599'.
                    my_hl = his_hl
                    his_hl = ""
                End If
                '-------------------------------------------------------------------
                If his_my_space = "yes" Then         'チェック済み（空白とする）
                    ' This runs after the InBox move, so with this option on both columns end up
                    ' blank whatever was chosen.
                    his_hl = ""
                    my_hl = ""
                End If
                '-------------------------------------------------------------------
                If MyCheck_str = "ja" Then
                    ' Last column: '0' for a domestic contact, '8' for DX.
                    dx_flag = "0"    '2014.06.05
                ElseIf MyCheck_str = "dx" Then
                    dx_flag = "8"    '2014.06.05
                End If

                '出力 -------------------------------------------------------
                Write(fileNo3, calls_hl)
                ' Write quotes each value and puts commas between values, so each row is fifteen
                ' quoted fields, from the call to dx_flag, and WriteLine ends it.
                Write(fileNo3, ymd_hl)
                Write(fileNo3, hhmm_hl)
                Write(fileNo3, his_hl)
                Write(fileNo3, my_hl)

                ' get_freq_flag is always 'Yes' here, so FREQ is used when present and the
                ' BAND-derived freq only when FREQ is absent. Example: FREQ 14.07400 gives
                ' '14.074'; BAND 20M alone gives '14'.
                If get_freq_flag = "Yes" Then
                    If freq_hl = "" Then
                        Write(fileNo3, freq)
                    Else
                        Write(fileNo3, freq_hl)
                    End If
                Else
                    Write(fileNo3, freq)
                End If

                Write(fileNo3, mode_hl)
                Write(fileNo3, code_hl)

                ' In VB a String compared with Nothing is also True for '', so empty and missing
                ' values both take these branches; for QSL that means 'J'.
                If gl_hl = Nothing Then
                    Write(fileNo3, "")
                Else
                    Write(fileNo3, gl_hl)
                End If

                If qsl_hl = Nothing Then
                    Write(fileNo3, "J")
                Else
                    Write(fileNo3, qsl_hl)
                End If

                If name_hl = Nothing Then
                    Write(fileNo3, "")
                Else
                    Write(fileNo3, name_hl)
                End If

                Write(fileNo3, qth_hl)  'qth)

                If rmks1_hl = Nothing Then
                    Write(fileNo3, "")
                Else
                    Write(fileNo3, rmks1_hl)
                End If

                If rmks2_hl = Nothing Then
                    Write(fileNo3, "")
                Else
                    Write(fileNo3, rmks2_hl)
                End If

                WriteLine(fileNo3, dx_flag)   '2014.06.05

                ' Counts the rows written; Label4 shows the total.
                out_rec += 1

                '初期化　2014.05.05
                his_hl = ""
                my_hl = ""
                freq_hl = ""
                ' freq is cleared too, because it is derived from BAND for each record.
                freq = ""
                band_hl = ""
                gl_hl = ""
                name_hl = ""
                qsl_hl = "J"
                code_hl = ""
                mode_hl = ""
                qth_hl = ""
                rmks1_hl = ""
                rmks2_hl = ""

            Else

                ' For each line only the first matching tag in this chain is used.
                ' CompareMethod.Text ignores case, and '<CALL:' does not match tags such as
                ' '<STATION_CALLSIGN:'.
                If InStr(temp, "<CALL:", CompareMethod.Text) <> 0 Then
                    Dim sArray() = temp.Split(">")
                    calls_hl = sArray(1)
                ElseIf InStr(temp, "<QSO_DATE:8", CompareMethod.Text) <> 0 Then
                    ' QSO_DATE is YYYYMMDD. Characters 3-4, 5-6 and the last two give YY/MM/DD.
                    Dim sArray() = tmp.Split(">")
                    tmp = sArray(1)
                    adi_yymmdd = tmp
                    ymd_yyyy = Mid(tmp, 3, 2)
                    ymd_mm = Mid(tmp, 5, 2)
                    ymd_dd = Microsoft.VisualBasic.Right(tmp, 2)
                    ymd_hl = ymd_yyyy & "/" & ymd_mm & "/" & ymd_dd
                ElseIf InStr(temp, "<TIME_ON:6>", CompareMethod.Text) <> 0 Then
                    ' A six-digit TIME_ON drops the seconds: '123456' gives '12:34U', with 'U'
                    ' marking UTC.
                    Dim sArray() = tmp.Split(">")
                    tmp = sArray(1)
                    adi_hhmm = tmp
                    hhmm_hh = Microsoft.VisualBasic.Left(tmp, 2)
                    hhmm_mm = Mid(tmp, 3, 2)
                    hhmm_hl = hhmm_hh & ":" & hhmm_mm & "U"
                ElseIf InStr(temp, "<TIME_ON:4>", CompareMethod.Text) <> 0 Then
                    ' Four-digit form: '0930' gives '09:30U'. A TIME_ON of any other length sets
                    ' no time.
                    Dim sArray() = tmp.Split(">")
                    tmp = sArray(1)
                    adi_hhmm = tmp
                    hhmm_hh = Microsoft.VisualBasic.Left(tmp, 2)
                    hhmm_mm = Microsoft.VisualBasic.Right(tmp, 2)
                    hhmm_hl = hhmm_hh & ":" & hhmm_mm & "U"
                ElseIf InStr(temp, "<RST_SENT:", CompareMethod.Text) <> 0 Then
                    ' RST_SENT fills His and RST_RCVD fills My; the InBox choice and the blanking
                    ' option may change them before output.
                    Dim sArray() = tmp.Split(">")
                    his_hl = sArray(1)
                ElseIf InStr(temp, "<RST_RCVD:", CompareMethod.Text) <> 0 Then
                    Dim sArray() = tmp.Split(">")
                    my_hl = sArray(1)
                ElseIf InStr(temp, "<NAME:", CompareMethod.Text) <> 0 Then
                    Dim sArray() = tmp.Split(">")
                    name_hl = sArray(1)
                ElseIf InStr(temp, "<GRIDSQUARE:", CompareMethod.Text) <> 0 Then
                    Dim sArray() = tmp.Split(">")
                    gl_hl = sArray(1)
                ElseIf InStr(temp, "<FREQ:", CompareMethod.Text) <> 0 Then
                    Dim sArray() = tmp.Split(">")
                    tmp = sArray(1)

                    If InStr(tmp, ".", CompareMethod.Text) <> 0 Then        '2017.10.04
                        ' Keeps at most three decimals, without rounding: '7.0255' gives '7.025'.
                        ' A value without a point is kept as it is.
                        Dim sArray1() = tmp.Split(".")
                        freq_hl = sArray1(0) & "." & Microsoft.VisualBasic.Left(sArray1(1), 3)

                    Else                                                    '2018.10.10
                        freq_hl = tmp
                    End If

                ElseIf InStr(temp, "<FREQ_RX:", CompareMethod.Text) <> 0 Then       '2018.10.10
                    Dim sArray() = tmp.Split(">")
                    tmp = sArray(1)
                ElseIf InStr(temp, "<BAND:", CompareMethod.Text) <> 0 Then
                    Dim sArray() = tmp.Split(">")
                    band = sArray(1)

                    ' freq is set only from BAND and is used when the record has no FREQ. A band
                    ' not listed here leaves freq blank.
                    Select Case band       '１、表示１

                        Case "160M"
                            freq = "1.9"
                        Case "80M"
                            freq = "3.5"
                        Case "75M"
                            freq = "3.8"
                        Case "40M"
                            freq = "7"
                        Case "30M"
                            freq = "10"
                        Case "20M"
                            freq = "14"
                        Case "17M"
                            freq = "18"
                        Case "15M"
                            freq = "21"
                        Case "12M"
                            freq = "24"
                        Case "10M"
                            freq = "28"
                        Case "6M"
                            freq = "50"
                        Case "2M"
                            freq = "144"
                    End Select

                ElseIf InStr(temp, "<MODE:", CompareMethod.Text) <> 0 Then
                    Dim sArray() = temp.Split(">")
                    mode_hl = sArray(1)
                End If

            End If
        Loop
        sr2.Close()

        FileClose(fileNo3)

        ProgressBar1.Value = 1
        Label4.Text = "出力件数 ： " & out_rec
        Label5.Text = "変 換 終 了"
        DispInToolStripMenuItem.Enabled = True     '2018.10.10
        DispOutToolStripMenuItem.Enabled = True     '2018.10.10
        DispInOutToolStripMenuItem.Enabled = True   '2018.10.10
        DispInOut2ToolStripMenuItem.Enabled = True   '2018.10.10
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds the country lookup from cty.dat in stages through tmp\ files. cty_0.dat gets one line
    ''' per continuation line and cty_1.dat one line per alias. ListBox1 gets one fixed-width row
    ''' per alias; those rows are written to cty_2.dat and split into full_call_ary and prefix_ary.
    ''' Finally cty_dat2thw.mas is loaded into cty_dat2thw_mas_ary. Each call rebuilds all of it.
    ''' </summary>
    Private Sub cty_dat_sep_sub()
        Label5.Text = ""
        '----------------------------------------------------
        Dim tfp As Integer, keta_awase As Integer
        'Shift JISで書き込む
        Dim sr As New System.IO.StreamReader(strPath & "cty.dat", System.Text.Encoding.Default)      '2018.10.10     
        Dim code As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim sw As New System.IO.StreamWriter(strPath & "tmp\cty_0.dat", False, code)        'UTF-8,Shift_JIS がある 2015.10.09
        Dim blank30 As String
        Dim IO_w_00_dat As New System.IO.StreamWriter(strPath & "tmp\cty_00.dat", False, code)        'UTF-8,Shift_JIS がある 2015.10.09
        Do While sr.Peek() <> -1
            temp = sr.ReadLine
            Dim sl As String()
            ' A line that does not start with a space opens an entity; its ':'-separated fields
            ' give the name (first field) and main prefix (eighth field). The indented lines after
            ' it list that entity's aliases, so they use the name and prefix from the last header
            ' read.
            If Microsoft.VisualBasic.Left(temp, 1) <> " " Then
                sl = temp.Split(":")
                entity_name = Trim(sl(0))
                cty = UCase(Trim(sl(7)))     'DAT ファイルの　８つ目

                IO_w_00_dat.Write(entity_name)
                IO_w_00_dat.Write(",")
                IO_w_00_dat.Write(cty)
                IO_w_00_dat.Write(vbCrLf)

            ElseIf Microsoft.VisualBasic.Left(temp, 1) = " " Then

                fp = 0

                fp1 = 0

                sw.Write(entity_name)
                sw.Write(",")
                sw.Write(cty)

                temp_a = Trim(temp)

                ' ';' ends an entity's alias list; turning it into ',' lets one split handle both
                ' separators.
                temp_a = Replace(temp_a, ";", ",")   ';を,へ
                Dim sl2 As String()

                sl2 = temp_a.Split(","c)
                Dim i2 As Integer
                For i2 = 0 To sl2.GetUpperBound(0)

                    '(の後ろを削除
                    If InStr(sl2(i2), "(", CompareMethod.Text) <> 0 Then
                        ' Everything from '(' or '[' onward is cut off, leaving only the prefix or
                        ' '=call'.
                        Dim sArray2() = sl2(i2).Split("(")
                        sl2(i2) = sArray2(0)

                    End If
                    '[の後ろを削除
                    If InStr(sl2(i2), "[", CompareMethod.Text) <> 0 Then
                        Dim sArray2() = sl2(i2).Split("[")
                        sl2(i2) = sArray2(0)
                    End If

                Next

                ' Each continuation line becomes 'name,prefix,alias1,alias2,...'. A line ending in
                ' ',' or ';' leaves an empty last alias.
                For i2 = 0 To sl2.GetUpperBound(0)
                    sw.Write(",")
                    sw.Write(sl2(i2))

                Next

                sw.Write(vbCrLf)
            End If

        Loop

        sr.Close()
        sw.Close()
        IO_w_00_dat.Close()


        Dim sr2 As New System.IO.StreamReader(strPath & "tmp\cty_0.dat", System.Text.Encoding.Default)      '2018.10.10
        Dim sw2 As New System.IO.StreamWriter(strPath & "tmp\cty_1.dat", False, code)        'UTF-8,Shift_JIS がある 2015.10.09
        Do While sr2.Peek() <> -1

            temp = sr2.ReadLine

            Dim sl As String()
            Dim i As Integer
            sl = temp.Split(",")

            entity_name = Trim(sl(0))
            cty = UCase(Trim(sl(1)))
            ' Starts at 2 to skip the name and prefix, and stops one short of the end to drop the
            ' empty piece after the final separator. Example: 'Name,JA,JA,JE,' splits into five
            ' parts; i runs from 2 to 3, giving JA and JE.
            For i = 2 To sl.GetUpperBound(0) - 1
                sw2.Write(entity_name)
                sw2.Write(",")
                sw2.Write(cty)
                sw2.Write(",")
                sw2.Write(sl(i))
                sw2.Write(vbCrLf)
            Next i
        Loop
        sr2.Close()
        sw2.Close()

        ' ListBox1 is the staging list; its order becomes the order of the lookup arrays.
        ListBox1.Items.Clear()
        blank30 = New [String](" "c, 30)       '30個の空白を作る
        full_rec = 0        '全変数の件数                                                                 
        prefix_rec = 0      '通常の件数

        Dim sr3 As New System.IO.StreamReader(strPath & "tmp\cty_1.dat", System.Text.Encoding.Default)      '2018.10.10

        Do While sr3.Peek() <> -1

            temp = sr3.ReadLine
            temp_b = ""
            Dim sl As String()

            sl = temp.Split(",")
            entity = Trim(sl(2))

            ' '=' marks an exact call. These counts are replaced by the real row counts once the
            ' arrays are filled.
            If InStr(entity, "=", CompareMethod.Text) <> 0 Then
                full_rec = full_rec + 1
            Else
                prefix_rec = prefix_rec + 1
            End If

            ' The leading two-digit field is 15 minus the entity length, zero-padded: 'JA' gives
            ' '13' and '=JA1XXX' (7 characters) gives '08'. Longer entities get smaller numbers,
            ' so sorting the rows as text would put them first.
            keta_awase = 15 - Len(entity)           '15桁に合わせる
            temp_a = Microsoft.VisualBasic.Right("0" & keta_awase, 2) & "  ,"      'ＸＸ,を前へ
            ' fStrCut pads each column to a fixed Shift_JIS byte width: 15 for the entity, 15 for
            ' the prefix and 30 for the name.
            temp_b = temp_a + fStrCut(entity & blank30, 15) & ","      'MSDOS用２、半角１５桁に合わし
            cty = UCase(Trim(sl(1)))
            temp_b = temp_b + fStrCut(cty & blank30, 15) & ","      'MSDOS用２、半角１５桁に合わし

            entity_name = Trim(sl(0))
            temp_b = temp_b + fStrCut(entity_name & blank30, 30)      '半角３０桁に合わし

            ListBox1.Items.Add(temp_b)


        Loop
        sr3.Close()

        fp = 0      '出力件数
        fp1 = 0      '通常の呼出

        Using Sw3 As IO.StreamWriter = New IO.StreamWriter(strPath & "tmp\cty_2.dat", False, System.Text.Encoding.Default)
            ' Each row splits on ',' into the length field, entity, prefix and name; index 0 is
            ' not stored.
            For tfp = 0 To ListBox1.Items.Count - 1
                Sw3.WriteLine(ListBox1.Items(tfp).ToString)

                'split メソッドでバラバラにする
                tmp = ListBox1.Items(tfp).ToString
                Dim sl As String()
                sl = tmp.Split(",")

                ' Rows whose entity contains '=' go to full_call_ary with the '=' removed; all
                ' others go to prefix_ary. fp and fp1 count the rows in each.
                If InStr(sl(1), "=", CompareMethod.Text) <> 0 Then
                    full_call_ary(fp, 0) = Trim(sl(1).Replace("=", ""))     'エンティティ名
                    full_call_ary(fp, 1) = Trim(sl(2))     '国名略称
                    full_call_ary(fp, 2) = Trim(sl(3))     '国名 
                    fp = fp + 1
                Else

                    prefix_ary(fp1, 0) = Trim(sl(1))     'エンティティ名
                    prefix_ary(fp1, 1) = Trim(sl(2))     '国名略称
                    prefix_ary(fp1, 2) = Trim(sl(3))     '国名 
                    fp1 = fp1 + 1

                End If

            Next tfp

            ' From here on, full_rec and prefix_rec are the real row counts that the searches loop
            ' over.
            full_rec = fp
            prefix_rec = fp1
        End Using

        '日本のデータ 2015.01.02--------------

        'Shift JISで書き込む
        Dim sr_thw_mas As New System.IO.StreamReader(strPath & "cty_dat2thw.mas", System.Text.Encoding.Default)      '2018.10.10
        ' cty_dat2thw.mas is comma-separated with at least four fields per line; the third field
        ' is not kept.
        fp = 0
        Do While sr_thw_mas.Peek() <> -1

            temp = sr_thw_mas.ReadLine
            Dim sl As String()
            sl = temp.Split(",")
            cty_dat2thw_mas_ary(fp, 0) = Trim(sl(0))
            cty_dat2thw_mas_ary(fp, 1) = Trim(sl(1))
            cty_dat2thw_mas_ary(fp, 2) = Trim(sl(3))

            fp = fp + 1

        Loop
        cty_dat2thw_mas_rec = fp
        sr_thw_mas.Close()

    End Sub

    ''' <summary>
    ''' Finds the country for calls. It first tries an exact match in full_call_ary. Failing that,
    ''' it runs a left-anchored prefix search on the call, adjusted for '/'. A hit sets cFind and
    ''' the cFind_* fields and calls get_thw_code_sub to set code_hl and entity_name_hl; a miss
    ''' leaves those two as they were.
    ''' </summary>
    Private Sub get_cty_sub()       '国名のチェック
        If cty_dat_sep_sub_flag = 0 Then Call cty_dat_sep_sub()

        '//サーチ用変数の設定
        search_calls = calls

        cFind = 0                       '//見つからない
        Dim i As Integer
        For i = 0 To full_rec       'fp

            If full_call_ary(i, 0) = calls Then        '//とりあえずコールサイン
                cFind = 1            '//発見！
                cFind_entity = full_call_ary(i, 0)
                cFind_cty = full_call_ary(i, 1)
                cFind_entity_name = full_call_ary(i, 2)

                Call get_thw_code_sub()

                Exit For            '//発見したので探索終了
            End If
        Next

        If cFind = 0 Then   '見つからない場合

            ' The suffixes /P, /M, /AM, /MM, /QRP and /QRPP are removed only at the end of the
            ' call; the '*' marks the end, so a '/P' elsewhere is not touched. Example: 'JA1XXX/P'
            ' becomes 'JA1XXX'.
            If InStr(calls, "/", CompareMethod.Text) <> 0 Then        '*を付ける　2014.10.01
                search_calls_ = calls & "*"
                search_calls_ = Replace(search_calls_, "/P*", "")   '/Pは削除　2014.06.17
                search_calls_ = Replace(search_calls_, "/M*", "")   '/Mは削除
                search_calls_ = Replace(search_calls_, "/AM*", "")   '/AMは削除
                search_calls_ = Replace(search_calls_, "/MM*", "")   '/MMは削除
                search_calls_ = Replace(search_calls_, "/QRP*", "")   '/PQRP　2017.01.09
                search_calls_ = Replace(search_calls_, "/QRPP*", "")   '/PQRPP　2017.01.09
                search_calls = Replace(search_calls_, "*", "")
            End If
            ' When a '/' remains, the part after the first '/' decides. If it is numeric, the
            ' whole string is searched; otherwise the shorter part is searched as the prefix.
            ' Example: 'DL/JA1XXX' searches 'DL'. Parts of equal length are not searched at all,
            ' so cFind stays 0.
            If InStr(search_calls, "/", CompareMethod.Text) <> 0 Then        '/がある　
                Dim cal As String
                dat2 = search_calls.Split("/")        '
                cal = dat2(1)      '/の後ろを取り出し

                If IsNumeric(cal) Then

                    Call search_calls2cty_sub()
                Else
                    If Len(dat2(0)) < Len(dat2(1)) Then     '短いほうを採用　2014.09.20
                        search_calls = dat2(0)
                        Call search_calls2cty_sub()
                    ElseIf Len(dat2(0)) > Len(dat2(1)) Then
                        search_calls = dat2(1)
                        Call search_calls2cty_sub()
                    End If
                End If
            Else    '/が含まれていない
                ' Without a '/', including a call whose suffix was just removed, the original call
                ' in calls is searched.
                search_calls = calls            '2016.10.19
                Call search_calls2cty_sub()

            End If

        End If

        cty_dat_sep_sub_flag = 1

    End Sub

    ''' <summary>
    ''' Searches prefix_ary in array order. Each prefix is compared with the same number of leading
    ''' characters of search_calls, and the first equal one wins. Example: if 'JA' comes before
    ''' 'JA1', 'JA1XXX' matches 'JA'.
    ''' </summary>
    Private Sub search_calls2cty_sub()

        cFind = 0                           '見つからない
        Dim hit_flag As Integer = 0               'flag
        Dim i As Integer

        For i = 0 To prefix_rec       '最後まで    'サーチしてもらう文字列より短い呼出に対応 2014.02.28
            j = Len(prefix_ary(i, 0))               '呼出符号を長さに制約

            If prefix_ary(i, 0) = Microsoft.VisualBasic.Left(search_calls, j) Then    '（文字数を合わせる）
                cFind = 1            '//発見！
                cFind_entity = prefix_ary(i, 0)
                cFind_cty = prefix_ary(i, 1)
                cFind_entity_name = prefix_ary(i, 2)

                hit_flag = 1
                Exit For            '//発見したので探索終了
            End If
        Next

        If hit_flag = 1 Then get_thw_code_sub()

    End Sub

    ''' <summary>
    ''' Translates the found prefix cFind_cty into code_hl and entity_name_hl using the first
    ''' matching row of cty_dat2thw_mas_ary. No match leaves both unchanged.
    ''' </summary>
    Private Sub get_thw_code_sub()

        Dim i As Integer

        For i = 0 To cty_dat2thw_mas_rec       'fp

            If cFind_cty = cty_dat2thw_mas_ary(i, 0) Then   'thw.mas とマッチング
                code_hl = cty_dat2thw_mas_ary(i, 1)
                entity_name_hl = cty_dat2thw_mas_ary(i, 2)

                Exit For
            End If
        Next

    End Sub

    '--------------------------------------------------------
    '文字列の左からバイト数分切り出す
    '第1引数：Mystring  対  切り出す文字 列
    '第2引数：nLen  対   バイト数
    Private Function fStrCut(ByVal Mystring As String, ByVal nLen As Integer) As String
        ' Pads or cuts a string to a width counted in Shift_JIS bytes, where full-width characters
        ' take two bytes, so the columns line up in fixed-width text. Example: 'ABC' at width 5
        ' gives 'ABC  '; a two-character full-width name (4 bytes) at width 5 gets one space,
        ' making 5 bytes.
        Dim myEncording As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim StrCut As String, nBytes As Integer, [SByte] As Byte()
        nBytes = myEncording.GetByteCount(Mystring)
        ' A width below 1 or an empty string is returned unchanged.
        If nLen < 1 Or Mystring.Length < 1 Then
            fStrCut = Mystring      '引数チェック
        ElseIf nBytes <= nLen Then
            '出力のバイト数が指定された長さより同じか少ない場合
            '文字列の後ろをスペースで埋める
            fStrCut = Mystring.PadRight(nLen - (nBytes - Mystring.Length), " "c)
        Else
            '出力のバイト数が指定された長さより大きい場合
            [SByte] = myEncording.GetBytes(Mystring)
            ' Too long: only the first nLen bytes are decoded, which can split a two-byte
            ' character.
            StrCut = myEncording.GetString([SByte], 0, nLen)
            'バイトの途中で切れた場合
            If StrCut.EndsWith(Chr(0)) Or StrCut.EndsWith("・") Then
                ' A split character decodes to Chr(0) or '・'. In that case one byte fewer is kept
                ' and a space fills the width.
                StrCut = myEncording.GetString([SByte], 0, nLen - 1) + " "
            End If
            fStrCut = StrCut
        End If
    End Function

    ''' <summary>
    ''' Deletes the conversion and lookup temp files in tmp\. Each file is checked first, so one
    ''' that was never created raises nothing. The window position file is kept.
    ''' </summary>
    Private Sub del_files_sub()         'My.　を使っていない

        If System.IO.File.Exists(strPath & "tmp\tmp_1.txt") Then Kill(strPath & "tmp\tmp_1.txt")

        If System.IO.File.Exists(strPath & "tmp\cty_0.dat") Then Kill(strPath & "tmp\cty_0.dat")
        If System.IO.File.Exists(strPath & "tmp\cty_00.dat") Then Kill(strPath & "tmp\cty_00.dat")
        If System.IO.File.Exists(strPath & "tmp\cty_1.dat") Then Kill(strPath & "tmp\cty_1.dat")
        If System.IO.File.Exists(strPath & "tmp\cty_2.dat") Then Kill(strPath & "tmp\cty_2.dat")

    End Sub

    ''' <summary>
    ''' Shows a new Form2 modally each time; this form stays hidden until that form closes.
    ''' </summary>
    Private Sub DispInToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DispInToolStripMenuItem.Click
        Me.Hide()
        Dim f2 = New Form2()

        '表示する
        f2.ShowDialog()
        Me.Show()
        Me.Enabled = True   ' Mono leaves the hidden form disabled after the dialog
    End Sub

    ''' <summary>
    ''' Same pattern as above, with Form3.
    ''' </summary>
    Private Sub DispOutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DispOutToolStripMenuItem.Click
        Me.Hide()
        Dim f3 = New Form3()

        '表示する
        f3.ShowDialog()
        Me.Show()
        Me.Enabled = True   ' Mono leaves the hidden form disabled after the dialog
    End Sub

    ''' <summary>
    ''' Same pattern as above, with Form4.
    ''' </summary>
    Private Sub DispInOutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DispInOutToolStripMenuItem.Click
        Me.Hide()
        Dim f4 = New Form4()

        '表示する
        f4.ShowDialog()
        Me.Show()
        Me.Enabled = True   ' Mono leaves the hidden form disabled after the dialog
    End Sub

    ''' <summary>
    ''' Reads back the key=value lines written by save_posi_Form1. Each value stays a string until
    ''' Form1_Load applies Val, and keys that are not found keep their earlier values.
    ''' </summary>
    Private Sub load_posi_Form1()     ' データファイルを読込み

        fileName5 = strPath & "tmp\adi2csv_Form1_posi.ini"

        FileOpen(fileNo5, fileName5, OpenMode.Input)

        Do Until EOF(fileNo5)
            ' Input reads one comma-delimited field, which here is a whole line because the values
            ' hold no commas.
            Input(fileNo5, tmp)

            If InStr(tmp, "Form1_Top=") > 0 Then Form1_Top = Replace(tmp, "Form1_Top=", "")
            If InStr(tmp, "Form1_Left=") > 0 Then Form1_Left = Replace(tmp, "Form1_Left=", "")
            If InStr(tmp, "Form1_Height=") > 0 Then Form1_Height = Replace(tmp, "Form1_Height=", "")
            If InStr(tmp, "Form1_Width=") > 0 Then Form1_Width = Replace(tmp, "Form1_Width=", "")
        Loop
        FileClose(fileNo5)

    End Sub

    ''' <summary>
    ''' Writes the current bounds as four key=value lines for load_posi_Form1 to read back.
    ''' </summary>
    Private Sub save_posi_Form1()
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub ' a minimized window has no place to keep
        Form1_Top = Me.Top.ToString
        Form1_Left = Me.Left.ToString
        Form1_Height = Me.Height.ToString
        Form1_Width = Me.Width.ToString

        fileName5 = strPath & "tmp\adi2csv_Form1_posi.ini"

        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form1_Top=" & Form1_Top)
        PrintLine(fileNo5, "Form1_Left=" & Form1_Left)
        PrintLine(fileNo5, "Form1_Height=" & Form1_Height)
        PrintLine(fileNo5, "Form1_Width=" & Form1_Width)
        FileClose(fileNo5)

    End Sub

    ''' <summary>
    ''' Any change to this button records 'all_utc' and writes the ini file at once. Button2_sub
    ''' reads the setting again through check_Config before converting.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        '-----------------------------------------------------------------------------------------
        RadioButton1.ForeColor = Color.Blue
        RadioButton2.ForeColor = Color.Black
        RadioButton3.ForeColor = Color.Black

        time_utc_jst = "all_utc"
        ini.ini_write()
        '-----------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Any change to this button records 'all_jst' and saves it at once; with this setting every
    ''' row's date and time are converted.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        '-----------------------------------------------------------------------------------------
        RadioButton2.ForeColor = Color.Blue
        RadioButton1.ForeColor = Color.Black
        RadioButton3.ForeColor = Color.Black

        time_utc_jst = "all_jst"
        ini.ini_write()
        '-----------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Any change to this button records 'ja_jst' and saves it at once; with this setting only rows
    ''' whose MyCheck_str is 'ja' are converted.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        '-----------------------------------------------------------------------------------------
        RadioButton3.ForeColor = Color.Blue
        RadioButton1.ForeColor = Color.Black
        RadioButton2.ForeColor = Color.Black

        time_utc_jst = "ja_jst"
        ini.ini_write()
        '-----------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Stores as 'yes' or 'no' whether 'ja' contacts get a blank code column, and saves it
    ''' immediately.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            code_500A_space = "yes"         'チェック済み（空白とする）
            CheckBox1.ForeColor = Color.Blue
        Else
            code_500A_space = "no"
            CheckBox1.ForeColor = Color.Black
        End If
        ini.ini_write()
    End Sub


    ''' <summary>
    ''' 'yes' blanks the QTH column for 'ja' contacts.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            qth_japan_space = "yes"         'チェック済み（空白とする）
            CheckBox2.ForeColor = Color.Blue
        Else
            qth_japan_space = "no"
            CheckBox2.ForeColor = Color.Black
        End If
        ini.ini_write()
    End Sub

    ''' <summary>
    ''' 'yes' blanks both His and My on every row.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked Then
            his_my_space = "yes"         'チェック済み（空白とする）
            CheckBox3.ForeColor = Color.Blue
        Else
            his_my_space = "no"
            CheckBox3.ForeColor = Color.Black
        End If
        ini.ini_write()
    End Sub

    ''' <summary>
    ''' Converts the fixed file LoTW\lotwreport.adi to tmp\lotwreport.csv with read_adif_LoTW_sub.
    ''' It also changes in_name, which Convert reads, so Convert uses this file until another log is
    ''' chosen.
    ''' </summary>
    Private Sub ReadADIFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReadADIFToolStripMenuItem.Click
        Label4.Text = ""

        in_name = strPath & "LoTW\lotwreport.adi"
        fileName2 = strPath & "tmp\lotwreport.csv"
        Call read_adif_LoTW_sub()

        Label4.Text = "終　了"

    End Sub

    ''' <summary>
    ''' Same pattern as the other viewers, with Form6.
    ''' </summary>
    Private Sub DispInOut2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DispInOut2ToolStripMenuItem.Click
        Me.Hide()
        Dim f6 = New Form6()

        '表示する
        f6.ShowDialog()
        Me.Show()
        Me.Enabled = True   ' Mono leaves the hidden form disabled after the dialog
    End Sub
End Class
