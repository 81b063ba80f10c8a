' Keeps the program's shared settings, file numbers and scratch fields in Module1, with routines
' over ADIF logs: one sorts a callsign into Japanese or not, two count records in the input and
' lines in the output, and read_adif_LoTW_sub turns in_name into a CSV at fileName2. These
' routines take inputs from and leave results in module fields (calls_chk and MyCheck_str, in_name
' and in_rec, out_name and out_rec), so a caller sets the input field, calls, then reads the
' result. Module2 holds two console routines that print a text file with line numbers or a CSV
' field by field.
Imports System
Imports System.IO

Module Module1
    ''' <summary>
    ''' Ends with a backslash so a bare file name can be appended, as ini.vb does for adi2csv.ini.
    ''' </summary>
    Public strPath As String = Application.StartupPath & "\"
    ''' <summary>
    ''' FreeFile only reports a free number without opening it, so each of these calls returns the
    ''' same n and the offsets make the five consecutive; with no file open, n is 1 and fileNo1 to
    ''' fileNo5 are 1 to 5.
    ''' </summary>
    Public fileNo1 As Integer = FreeFile()
    Public fileNo2 As Integer = FreeFile() + 1
    Public fileNo3 As Integer = FreeFile() + 2
    Public fileNo4 As Integer = FreeFile() + 3
    Public fileNo5 As Integer = FreeFile() + 4
    Public ver As String = "0.07"
    Public get_ver As String
    Public adif_type As String
    Public adif_type_eQSLcc As String
    Public adif_type_Hamlog As String
    Public adif_type_N1MM As String
    Public adif_type_LoTW As String
    Public adif_type_else As String
    Public adif_type_eQSLcc_ As String
    Public time_utc_jst As String
    Public code_500A_space As String
    Public qth_japan_space As String
    Public his_my_space As String
    Public in_name As String
    Public out_name As String
    Public get_freq_flag As String
    Public LocalApplicationData_path As String
    Public wsjtx_adif_log_path As String
    Public ros_adif_log_path As String
    Public in_adi_log_path As String
    Public ttmp As String
    Public tmp0 As String
    Public tmp1 As String
    Public tmp2 As String
    Public tmp3 As String
    Public tmp4 As String
    Public read_fp As Integer
    Public in_rec As Integer
    Public out_rec As Integer
    Public get_call As String
    Public get_code As String
    Public get_qth As String
    Public thw_call As String
    Public thw_date As String
    Public thw_date_flag As Integer
    Public thw_code As String
    Public thw_qth As String
    Public hamlog_hdb_dir As String
    Public fp As Integer
    Public fp1 As Integer
    Public fp2 As Integer
    Public fp3 As Integer
    Public fp4 As Integer
    Public fp5 As Integer
    Public buf As String
    Public buf0 As String
    Public buf1 As String
    Public buf2 As String
    Public buf3 As String
    Public buf4 As String
    Public buf5 As String
    Public buf6 As String
    Public buf7 As String
    Public buf8 As String
    Public buf9 As String
    Public buf10 As String
    Public buf11 As String
    Public buf12 As String
    Public buf13 As String
    Public buf14 As String
    Public buf15 As String
    Public buf16 As String
    Public lbuf1 As String
    Public lbuf2 As String
    Public lbuf3 As String

    Public call_adi As String
    Public ymd_adi As String
    Public hhmm_adi As String
    Public rcvd_adi As String
    Public sent_adi As String
    Public mode_adi As String
    Public freq_adi As String
    Public gl_adi As String

    Public hhmm_c As String
    Public key_mae As String
    Public tmp_mae As String

    Public mode_c As String
    Public freq_c As String
    Public band_c As String
    Public qsl_c As String
    Public QSL_str As String
    Public gl_c As String
    Public qra_c As String
    Public qth_c As String
    Public rmk1_c As String
    Public rmk2_c As String

    Public entity As String
    Public entity_name As String
    Public entity_ As String

    Public Form1_Top As String
    Public Form1_Left As String
    Public Form1_Height As String
    Public Form1_Width As String

    Public Form2_Top As String
    Public Form2_Left As String
    Public Form2_Height As String
    Public Form2_Width As String

    Public Form3_Top As String
    Public Form3_Left As String
    Public Form3_Height As String
    Public Form3_Width As String

    Public Form4_Top As String
    Public Form4_Left As String
    Public Form4_Height As String
    Public Form4_Width As String

    Public Form6_Top As String
    Public Form6_Left As String
    Public Form6_Height As String
    Public Form6_Width As String
    Public fileName As String
    Public fileName1 As String
    Public fileName2 As String
    Public fileName3 As String
    Public fileName4 As String
    Public fileName5 As String
    Public conv_jst_flag As Integer
    Public lCount As Long
    Public MyCheck As Object
    Public MyCheck_fp As Integer
    Public MyCheck_str As String
    Public calls_chk As String
    Public dx_flag As String

    ''' <summary>
    ''' Sets MyCheck_str to "ja" when calls_chk starts with 7J to 7N, 8J to 8N or JA to JS followed
    ''' by a digit, else "dx"; Like is case-sensitive under the default Option Compare Binary, so
    ''' "JA1ABC" and "7K3XYZ" give "ja" while "ja1abc" and "W1AW" give "dx".
    ''' </summary>
    Public Sub JA_or_DX_check_sub()
        MyCheck_str = ""
        MyCheck_fp = 0
        MyCheck = calls_chk Like "7[J-N]#*"
        If MyCheck = True Then
            MyCheck_fp = MyCheck_fp + 1
        End If
        MyCheck = calls_chk Like "8[J-N]#*"
        If MyCheck = True Then
            MyCheck_fp = MyCheck_fp + 1
        End If
        MyCheck = calls_chk Like "J[A-S]#*"
        If MyCheck = True Then
            MyCheck_fp = MyCheck_fp + 1
        End If
        ' One match is enough; the three patterns begin with 7, 8 and J, so a callsign can match
        ' at most one of them.
        If MyCheck_fp > 0 Then
            MyCheck_str = "ja"
        Else
            MyCheck_str = "dx"
        End If
    End Sub

    ''' <summary>
    ''' Counts one record per line holding "&lt;CALL:" after upper-casing, so lower-case tags count
    ''' too, but two records on one line count once; read_fp ends one past the number of lines read.
    ''' </summary>
    Public Sub count_adif_sub_in()
        Dim tFile As New System.IO.StreamReader(in_name, System.Text.Encoding.Default)
        in_rec = 0
        read_fp = 1
        While tFile.Peek() <> -1
            get_thw_code.tmp = tFile.ReadLine
            get_thw_code.tmp = UCase(get_thw_code.tmp)
            If InStr(get_thw_code.tmp, "<CALL:") <> 0 Then
                in_rec = in_rec + 1
            End If
            read_fp = read_fp + 1
        End While
        tFile.Close()
    End Sub
    ''' <summary>
    ''' Counts every line of out_name, blank ones included.
    ''' </summary>
    Public Sub count_adif_sub_out()
        Dim tFile As New System.IO.StreamReader(out_name, System.Text.Encoding.Default)
        out_rec = 0
        While tFile.Peek() <> -1
            get_thw_code.tmp = tFile.ReadLine
            out_rec = out_rec + 1
        End While
        tFile.Close()
    End Sub
    ''' <summary>
    ''' Writes one CSV row to fileName2 for each record of in_name: call, date, time, RST sent,
    ''' RST received, mode, frequency and grid square, as the ADIF gives them.
    ''' </summary>
    Public Sub read_adif_LoTW_sub()
        ' Splits the whole file at each "<", so each piece begins with one tag: "<CALL:5>JA1AB
        ' <MODE:3>FT8 <EOR>" gives "", "CALL:5>JA1AB ", "MODE:3>FT8 " and "EOR>"; the value is the
        ' trimmed text between ">" and the next "<", and the length after the colon is not read.
        Dim sr As New System.IO.StreamReader(in_name, System.Text.Encoding.Default)
        Dim tags() As String = sr.ReadToEnd.Split("<"c)
        sr.Close()

        ' OpenMode.Output creates fileName2 or empties an existing one; fileNo2 must not already
        ' be open.
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        For Each tag As String In tags
            Dim sArray() As String = tag.Split(">"c)
            ' Split always returns at least one element, so sArray(0) exists even for the empty
            ' first piece, and UCase lets tags match in any case.
            Dim tag_name As String = UCase(sArray(0).Split(":"c)(0))
            Dim value As String = If(sArray.Length > 1, sArray(1).Trim(), "")
            Select Case tag_name
                Case "CALL" : call_adi = value
                Case "QSO_DATE" : ymd_adi = value
                Case "TIME_ON" : hhmm_adi = value
                Case "RST_SENT" : sent_adi = value
                Case "RST_RCVD" : rcvd_adi = value
                Case "MODE" : mode_adi = value
                Case "FREQ" : freq_adi = value
                Case "GRIDSQUARE" : gl_adi = value
                ' Clearing on EOH too drops any recognised tag seen in the header, so it cannot
                ' leak into the first record.
                Case "EOH", "EOR"
                    If tag_name = "EOR" Then
                        ' Write quotes each string and adds a comma, and WriteLine ends the row,
                        ' giving lines like "JA1AB","","",...; a tag absent from a record is
                        ' written as "" because the fields were cleared at the preceding EOR or
                        ' EOH, and text after the last EOR is never written.
                        Write(fileNo2, call_adi)
                        Write(fileNo2, ymd_adi)
                        Write(fileNo2, hhmm_adi)
                        Write(fileNo2, sent_adi)
                        Write(fileNo2, rcvd_adi)
                        Write(fileNo2, mode_adi)
                        Write(fileNo2, freq_adi)
                        WriteLine(fileNo2, gl_adi)
                    End If
                    call_adi = "" : ymd_adi = "" : hhmm_adi = "" : sent_adi = ""
                    rcvd_adi = "" : mode_adi = "" : freq_adi = "" : gl_adi = ""
            End Select
        Next
        FileClose(fileNo2)
    End Sub
    ''' <summary>
    ''' Reads with StreamReader's default encoding; only line ends matter for the count.
    ''' </summary>
    Public Function GetLinesOfTextFile(ByVal nFilePath As String) As Long

        ' System.IOに對する参照設定が必要
        Dim tFile As New System.IO.StreamReader(nFilePath)

        Do While (tFile.Peek() >= 0)
            tFile.ReadLine()
            lCount = lCount + 1
        Loop
        tFile.Close()

        Return lCount

    End Function

End Module

Module Module2
    Public Sub read_text_sub_1()
        Dim args() As String = System.Environment.GetCommandLineArgs

        Dim cnt As Integer        '読み込んでいる行数のカウント用

        Dim tFile As System.IO.StreamReader '　１行毎のデータを受け取る
        tFile = New System.IO.StreamReader(args(1),
            System.Text.Encoding.Default)
        cnt = 0

        While (tFile.Peek() >= 0)
            cnt = cnt + 1
            Console.WriteLine("{0,6}{1}{2}", cnt, vbTab, tFile.ReadLine())
        End While

        tFile.Close()
    End Sub
    ''' <summary>
    ''' Reads a fixed path as Shift_JIS; a quoted field may hold commas and loses its quotes, and
    ''' since TrimWhiteSpace is False, spaces around fields are kept.
    ''' </summary>
    Public Sub read_text_sub_2()
        ' C:\work\test.csvを読み込む
        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(
            "C:\work\test.csv", System.Text.Encoding.GetEncoding("Shift_JIS"))

            '読み込む形の設定 (デリミタ形式)
            parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited

            'フィールドの区切り文字をカンマにする
            parser.SetDelimiters(",")

            '"で値を囲み、あたかもフィールドがカン
            'マなどを含んでいるときはそのフィールドを
            '"で囲む
            '囲われた"は削除される
            parser.HasFieldsEnclosedInQuotes = True

            '各行のフィールドに対し、前後にあるスペースを切り落とす
            parser.TrimWhiteSpace = False

            '終端に来るまで実行
            Do Until parser.EndOfData
                '1行を読み込む、戻り値はString()
                Dim values() As String = parser.ReadFields()

                '読み込まれた値は各フィールドごとに配列値で返されるので表示
                For Each value As String In values
                    ' Every value, the last included, is followed by a tab.
                    Console.Write(value & vbTab)
                Next

                '1行分を出力したので改行
                Console.WriteLine()
            Loop
        End Using
        ' Blocks until a key is pressed; it throws InvalidOperationException when console input is
        ' redirected.
        Console.ReadKey()
    End Sub
End Module
