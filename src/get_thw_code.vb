''' <summary>
''' Turns a cty.dat country file into prefix tables and uses them to find the country of a callsign.
''' cty_dat_sep writes one record per listed prefix. make_dx_mas2_new sorts those records with the
''' external ksort routine and splits them into a short-key master and a long-key master.
''' make_dx_mas3 and make_dx_mas4 build a numbered list of distinct primary prefixes. cty_mas_read
''' loads the masters and builds first-character index ranges, which qso_match1 and its helpers use
''' for longest-prefix matching, including calls that contain "/". Almost all inputs and results
''' pass through shared module fields such as calls, cty and fl_1 to fl_8, so the build steps must
''' run before cty_mas_read, and cty_mas_read must run before any matching.
''' </summary>
Module get_thw_code
    Private fileName3, fileName4, fileName5 As String
    Public Sts As String
    ''' <summary>
    ''' Both file numbers are fixed once, from FreeFile plus an offset, so every FileOpen in the
    ''' module reuses the same two numbers; each routine closes them before it returns.
    ''' </summary>
    Private fileNo4 As Integer = FreeFile() + 3
    Private fileNo5 As Integer = FreeFile() + 4
    ''' <summary>
    ''' This 82-character buffer of spaces is passed to ksort with Param on every sort.
    ''' </summary>
    Private SzOutput As String = New String(" "c, 82)

    Public Param As String

    ''' <summary>
    ''' ksort is an ANSI entry point that receives the option string built in Param and the output
    ''' buffer; its Integer result is stored in Sts by sort_.
    ''' </summary>
    Public Declare Ansi Function ksort Lib "KSORT32.DLL" (ByVal DriveStr As String, ByVal SzOutput As String) As Integer

    ''' <summary>
    ''' These two parallel arrays have fixed sizes (indices 0 to 400) and are filled row by row by
    ''' read_cty_dir_csv_sub; get_cty_dir_sub searches the code column.
    ''' </summary>
    Private cty_dir_code_h(400) As String
    Private cty_dir_houi(400) As String

    Public cty_kazu As Integer
    Public cty_dir As String

    ''' <summary>
    ''' Parallel arrays filled by make_dxcc_mas, with one index per data line; code2 and buro2 hold
    ''' the same columns as code and buro.
    ''' </summary>
    Private dxcc_mas_cty() As String
    Private dxcc_mas_code() As String
    Private dxcc_mas_qth() As String
    Private dxcc_mas_buro() As String
    Private dxcc_mas_code2() As String
    Private dxcc_mas_buro2() As String

    Public mng_find_flag As Integer
    Public cont_flag As Integer

    ''' <summary>
    ''' Parallel arrays loaded from l2h_cty.mas: a 4-character number and a 4-character code taken
    ''' from the same line.
    ''' </summary>
    Private dxcc_no_ary_code_h() As String
    Public mng_rec As Integer
    Private dxcc_no_ary_dxcc_no() As String

    Public m_calls As String
    Public calls As String
    Public calls_ As String
    Public call_ As String
    Public calls_m As String
    Public calls_p As String
    Public calls_mp As String
    ''' <summary>
    ''' search_bas treats dx_calls(1 to mng_rec) as sorted ascending and returns mng_calls at the
    ''' same index, so the two arrays must stay aligned.
    ''' </summary>
    Public dx_calls() As String
    Public get_hamlog_calls As String
    Public get_hamlog_calls_mae As String
    Public mng_calls() As String
    Public dx_ As String
    Public qth As String
    Public rno As Integer
    Public i As Integer
    Public y As Integer
    Public z As Integer
    Public fp As Integer
    Public fp_1 As Integer
    Public fp_2 As Integer
    Public fp_3 As Integer
    Public cty As String
    Public entity As String
    Public state As String
    Public code_h As String
    Public code_h2 As String
    Public fl_1 As Integer
    Public fl_2 As Integer
    Public fl_3 As Integer
    Public fl_4 As Integer
    Public fl_5 As Integer
    Public fl_6 As Integer
    Public fl_7 As Integer
    Public fl_8 As Integer
    Public temp_a As String
    Public temp_b As String
    Public call_t As String
    Public Temp As String
    Public tmp As String
    Public ij As Integer
    Public s_name As String
    Public rec_dxcc_mas As Integer
    Public rec_dxcc_mas2 As Integer
    Public find_flag As Integer
    Private dat() As String
    ''' <summary>
    ''' Each row maps the value in column 0 to the value in column 1; cty_conv_sub reads the first
    ''' cty_conv_kazu rows.
    ''' </summary>
    Private cty_conv(50, 2) As String

    ''' <summary>
    ''' Works in two passes. The first copies cty.dat to cty_dat0.txt with every "=" removed. The
    ''' second treats each non-blank line containing ":" as an entity header and passes the lines
    ''' after it to get_ardx, which writes one record per comma-separated prefix to cty_dat1.txt.
    ''' </summary>
    Public Sub cty_dat_sep()
        If Dir(strPath + "cty.dat", FileAttribute.Normal) = "" Then
            MsgBox(strPath + "cty.dat　がありません。")
            Exit Sub
        End If

        ' テキストファイル名
        fileName3 = strPath + "cty.dat"
        fileName4 = strPath + "cty_dat0.txt"
        ' StreamReaderインスタンス生成
        Dim sr3 As New System.IO.StreamReader(fileName3, System.Text.Encoding.Default)
        FileOpen(fileNo4, fileName4, OpenMode.Output)

        fp = 0
        Do Until sr3.Peek() = -1   ' StreamReader.Peekメソッドで読み込むものがあるか調べる
            '1行読み込み
            tmp = sr3.ReadLine()
            tmp = Replace(tmp, vbCr, vbCrLf)
            tmp = Replace(tmp, vbLf, vbCrLf)
            ' A token written as =ABC is stored as ABC, so it is handled the same way as the other
            ' prefixes.
            tmp = Replace(tmp, "=", "")
            ' WriteLine writes the string inside double quotes, which is why the second pass
            ' removes Chr(34) from every line it reads.
            WriteLine(fileNo4, tmp)
        Loop

        sr3.Close()
        FileClose(fileNo4)

        ' テキストファイル名
        fileName3 = strPath + "cty_dat0.txt"
        fileName5 = strPath + "cty_dat1.txt"
        ' StreamReaderインスタンス生成
        Dim sr As New System.IO.StreamReader(fileName3, System.Text.Encoding.Default)
        FileOpen(fileNo5, fileName5, OpenMode.Output)

        fp = 0
        Do Until sr.Peek() = -1   ' StreamReader.Peekメソッドで読み込むものがあるか調べる
            '1行読み込み
            Temp = sr.ReadLine()
            Temp = Replace(Temp, Chr(34), "")
            ' Only lines that contain a colon start an entity; other lines reach this point only
            ' when they are not read by the continuation loop below.
            fp = InStr(Temp, ":")
            If Trim(Temp) <> "" And fp > 0 Then
                s_name = Left(Temp, 30)

                fp = InStr(s_name, ":")
                ' The entity name is the trimmed text in the first 30 columns up to the first
                ' colon.
                s_name = Trim(Left(s_name, fp - 1))
                ' The primary prefix is cut from columns 70 to 76 and ends at its colon; for
                ' example, "  JA:  " becomes "JA".
                prefix = Mid$(Temp, 70, 7)
                fp = InStr(prefix, ":")
                prefix = Trim(Left(prefix, fp - 1))

                ' Columns 37 and 38 hold a two-letter continent code. The six codes listed get a
                ' space and a digit added, so "EU" becomes "EU 3"; any other text is kept as it
                ' is.
                state = Mid$(Temp, 37, 2)
                Select Case state
                    Case "AF" : state = state + " 1"
                    Case "AS" : state = state + " 2"
                    Case "EU" : state = state + " 3"
                    Case "NA" : state = state + " 4"
                    Case "OC" : state = state + " 5"
                    Case "SA" : state = state + " 6"
                End Select
                ' The first prefix line is always parsed. get_ardx leaves fp at 0 after a comma
                ' and at 1 after a ";", so further lines are read only while the previous line
                ' ended on a comma.
                Temp = sr.ReadLine()
                Temp = Replace(Temp, Chr(34), "")
                get_ardx()
                ' This rno is a counter local to the loop and hides the module field of the same
                ' name. It allows at most 600 continuation lines for each entity.
                For rno As Integer = 1 To 600
                    If fp = 0 Then
                        Temp = sr.ReadLine()
                        Temp = Replace(Temp, Chr(34), "")
                        get_ardx()
                    Else
                        Exit For
                    End If
                Next rno

            End If

        Loop
        sr.Close()
        FileClose(fileNo5)
    End Sub

    ''' <summary>
    ''' Reads Temp one character at a time over positions 1 to 400; Mid returns "" past the end, so
    ''' short lines only add nothing. Characters collect in cty until a "," or ";" ends a token. The
    ''' token is then cut at its first "(" or "[", padded to fixed widths and written to
    ''' cty_dat1.txt with the current s_name, prefix and state.
    ''' </summary>
    Public Sub get_ardx()
        Temp = Trim(Temp)
        cty = ""
        For j As Integer = 1 To 400
            cty_tmp = Mid$(Temp, j, 1)
            If cty_tmp <> "," Then
                ' The text already collected is upper-cased each time a character is added.
                cty = UCase(cty) + cty_tmp
            ElseIf cty_tmp = "," Then
                fp = InStr(cty, "(")
                If fp > 0 Then
                    cty = Left$(cty, fp - 1)
                End If
                fp = InStr(cty, "[")
                If fp > 0 Then
                    cty = Left$(cty, fp - 1)
                End If
                ' Fixed widths (16, 30 and 8) keep every field at the same column in each record,
                ' which the later sort and fixed-column reads depend on.
                cty = Left(cty + Space(16), 16)
                s_name = Left(s_name + Space(30), 30)
                prefix = Left(prefix + Space(8), 8)
                WriteLine(fileNo5, cty, s_name, prefix, state)
                cty = ""
                fp = 0

            End If

            ' The ";" was already added to cty by the branch above, so one character is removed;
            ' "JD1;" becomes "JD1". fp = 1 then ends the continuation loop in cty_dat_sep.
            If cty_tmp = ";" Then
                L = Len(cty)

                cty = Left$(cty, L - 1)
                fp = InStr(cty, "(")
                If fp > 0 Then
                    cty = Left$(cty, fp - 1)
                End If
                fp = InStr(cty, "[")
                If fp > 0 Then
                    cty = Left$(cty, fp - 1)
                End If
                cty = Left(cty + Space(16), 16)
                s_name = Left(s_name + Space(30), 30)
                prefix = Left(prefix + Space(8), 8)
                WriteLine(fileNo5, cty, s_name, prefix, state)
                cty = ""
                fp = 1
            End If
        Next j

    End Sub

    ''' <summary>
    ''' Sorts cty_dat1.txt into cty_dat3.txt, then splits the records by prefix length. Prefixes
    ''' under 7 characters go to cty_mastS.txt as one fixed-width string; longer ones go to
    ''' cty_mastL.txt as separate fields. Unless cont_flag is 15, records whose primary prefix
    ''' starts with "*" are dropped. When it is 15 they are kept with the "*" removed, except long
    ''' records whose prefix is IG9.
    ''' </summary>
    Public Sub make_dx_mas2_new()

        Param = "/k(2:10) /r   '" + strPath + "cty_dat1.txt'  " + strPath + "cty_dat3.txt'"
        Call sort_()

        If Dir(strPath + "cty_dat3.txt", FileAttribute.Normal) = "" Then
            MsgBox(strPath + "cty_dat3.txt　がありません。")
            Exit Sub
        End If
        ' テキストファイル名
        fileName3 = strPath + "cty_dat3.txt"
        fileName4 = strPath + "cty_mastS.txt"
        fileName5 = strPath + "cty_mastL.txt"
        ' StreamReaderインスタンス生成
        Dim sr As New System.IO.StreamReader(fileName3, System.Text.Encoding.Default)
        FileOpen(fileNo4, fileName4, OpenMode.Output)
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        fp = 0
        Do Until sr.Peek() = -1   ' StreamReader.Peekメソッドで読み込むものがあるか調べる
            '1行読み込み
            tmp = sr.ReadLine()
            tmp = Replace(tmp, Chr(34), "")
            ' The fields are the padded prefix, entity name, primary prefix and continent text
            ' written by get_ardx; each line must have at least four fields.
            dat = Split(tmp, ",")
            cty = dat(0)
            entity = dat(1)
            prefix = dat(2)
            wac = dat(3)

            If cont_flag <> 15 Then
                If Left(prefix, 1) <> "*" Then
                    If Len(Trim(cty)) < 7 Then
                        ' After the quotes that WriteLine adds, a short line reads as quote,
                        ' apostrophe, prefix (7), primary prefix (11), continent (6), then name
                        ' (28). cty_mas_read depends on these positions.
                        WriteLine(fileNo4, "'" + Left(cty + Space(7), 7) + Left(prefix + Space(11), 11) + Left(wac + Space(6), 6) + Left(entity + Space(28), 28))
                    Else
                        cty = Left(cty + Space(16), 16)
                        entity = Left(entity + Space(26), 26)
                        prefix = Left(prefix + Space(7), 7)
                        WriteLine(fileNo5, cty, entity, prefix, wac)
                    End If
                End If
            ElseIf cont_flag = 15 Then
                prefix = Replace(prefix, "*", "")
                If Len(Trim(cty)) < 7 Then
                    WriteLine(fileNo4, "'" + Left(cty + Space(7), 7) + Left(prefix + Space(11), 11) + Left(wac + Space(6), 6) + Left(entity + Space(28), 28))
                Else
                    cty = Left(cty + Space(16), 16)
                    entity = Left(entity + Space(26), 26)
                    prefix = Left(prefix + Space(7), 7)
                    If Trim(prefix) <> "IG9" Then
                        WriteLine(fileNo5, cty, entity, prefix, wac)
                    End If
                End If
            End If
        Loop
        sr.Close()
        FileClose(fileNo4)
        FileClose(fileNo5)
    End Sub


    Public Sub make_dx_mas3()
        ' Errors do not stop this sub; a failing statement is skipped and execution goes on with
        ' the next one. Only a cty_dat3.txt that cannot be opened ends it.
        On Error Resume Next
        If Dir(strPath + "cty_dat3.txt", FileAttribute.Normal) = "" Then
            MsgBox(strPath + "cty_dat3.txt　がありません。")
        End If
        ' テキストファイル名
        fileName3 = strPath + "cty_dat3.txt"
        fileName4 = strPath + "cty_dat7.txt"
        ' StreamReaderインスタンス生成
        Dim sr As New System.IO.StreamReader(fileName3, System.Text.Encoding.Default)
        If sr Is Nothing Then Exit Sub
        FileOpen(fileNo4, fileName4, OpenMode.Output)

        fp = 0
        Do Until sr.Peek() = -1   ' StreamReader.Peekメソッドで読み込むものがあるか調べる
            '1行読み込み
            tmp = sr.ReadLine()
            tmp = Replace(tmp, Chr(34), "")
            dat = Split(tmp, ",")
            cty = dat(0)
            entity = dat(1)
            prefix = dat(2)
            wac = dat(3)
            If Left(prefix, 1) <> "*" Then
                ' One line is written per prefix, so a primary prefix repeats many times; the sort
                ' below groups the repeats so make_dx_mas4 can collapse them.
                WriteLine(fileNo4, prefix, wac)
            End If
        Loop
        sr.Close()
        FileClose(fileNo4)

        If Dir(strPath + "cty_dat7.txt", FileAttribute.Normal) = "" Then
        End If
        ' Sorts cty_dat7.txt into cty_dat8.txt so that equal primary prefixes are next to each
        ' other.
        Param = "/k(2:12)   '" + strPath + "cty_dat7.txt'  " + strPath + "cty_dat8.txt'"
        Call sort_()

    End Sub

    ''' <summary>
    ''' Hold the previous line's prefix and continent while make_dx_mas4 looks for the point where a
    ''' run of equal prefixes ends.
    ''' </summary>
    Public prefix_mae, wac_mae As String
    ''' <summary>
    ''' Reads the sorted cty_dat8.txt and writes one line per run of equal prefixes, numbering the
    ''' runs from 1. Each line is an apostrophe, the prefix padded to 16, a right-aligned 3-digit
    ''' number, three spaces and the continent padded to 10. For example, the sequence JA, JA, K
    ''' produces JA numbered "  1" and K numbered "  2". The file must have at least one line,
    ''' because the first line is read before the loop.
    ''' </summary>
    Public Sub make_dx_mas4()
        Dim i As Integer
        If Dir(strPath + "cty_dat8.txt", FileAttribute.Normal) = "" Then
        End If
        ' テキストファイル名
        fileName3 = strPath + "cty_dat8.txt"
        fileName4 = strPath + "cty_dat9.mas"
        ' StreamReaderインスタンス生成
        Dim sr As New System.IO.StreamReader(fileName3, System.Text.Encoding.Default)
        FileOpen(fileNo4, fileName4, OpenMode.Output)

        fp = 0
        tmp = sr.ReadLine()
        tmp = Replace(tmp, Chr(34), "")
        dat = Split(tmp, ",")
        prefix = dat(0)
        wac = dat(1)
        prefix_mae = prefix
        wac_mae = wac
        i = 1
        Do Until sr.Peek() = -1
            '1行読み込み
            tmp = sr.ReadLine()
            tmp = Replace(tmp, Chr(34), "")
            dat = Split(tmp, ",")
            prefix = dat(0)
            wac = dat(1)
            ' wac_mae is replaced on every line, so each output line carries the continent of the
            ' last line in its run.
            If prefix_mae = prefix Then

            Else
                cty_No = Right("   " & i, 3)
                temp_a = Left(prefix_mae + Space(16), 16) + cty_No + "   "
                temp_b = Left(wac_mae + Space(10), 10)
                WriteLine(fileNo4, "'" + temp_a + temp_b)
                i = i + 1
            End If
            prefix_mae = prefix
            wac_mae = wac

        Loop
        ' No later prefix change can trigger output for the last run, so it is written here.
        cty_No = Right("   " & i, 3)
        temp_a = Left(prefix_mae + Space(16), 16) + cty_No + "   "
        temp_b = Left(wac_mae + Space(10), 10)
        WriteLine(fileNo4, "'" + temp_a + temp_b)

        sr.Close()
        FileClose(fileNo4)
    End Sub
    Public count_file_rec_filename As String
    ''' <summary>
    ''' Counts the lines of count_file_rec_filename into nj_rec; callers use the count to size
    ''' arrays before loading them. It also overwrites the shared field tmp.
    ''' </summary>
    Public Sub count_file_rec_sub()
        Dim sr2 As New System.IO.StreamReader(count_file_rec_filename, System.Text.Encoding.Default)

        nj_rec = 0
        Do Until sr2.Peek() = -1   ' StreamReader.Peekメソッドで読み込むものがあるか調べる
            '1行読み込み
            tmp = sr2.ReadLine()
            nj_rec = nj_rec + 1
        Loop

        sr2.Close()
    End Sub

    ''' <summary>
    ''' Writes the Low/High index table for Z to A and then 9 to 0 to cty_mastS_Low_High.txt, using
    ''' Write for the first two fields and WriteLine for the last. It then copies cty_mastS.txt with
    ''' a 1-based line number and a comma in front of each line.
    ''' </summary>
    Public Sub cty_mas_read_print()
        fileName4 = strPath + "cty_mastS_Low_High.txt"
        FileOpen(fileNo4, fileName4, OpenMode.Output)
        For i As Integer = 90 To 65 Step -1    'A~Z
            Write(fileNo4, Chr(i))
            Write(fileNo4, cty_mastS_kazu_Low(i))
            WriteLine(fileNo4, cty_mastS_kazu_High(i))
        Next i
        For i As Integer = 57 To 48 Step -1    '9~0
            Write(fileNo4, Chr(i))
            Write(fileNo4, cty_mastS_kazu_Low(i))
            WriteLine(fileNo4, cty_mastS_kazu_High(i))
        Next i
        FileClose(fileNo4)


        fileName3 = strPath + "cty_mastS.txt"
        fileName4 = strPath + "cty_mastS_number.txt"
        FileOpen(fileNo4, fileName4, OpenMode.Output)

        Dim sr3 As New System.IO.StreamReader(fileName3, System.Text.Encoding.Default)
        fp = 1
        Do Until sr3.Peek() = -1   ' StreamReader.Peekメソッドで読み込むものがあるか調べる
            '1行読み込み
            tmp = sr3.ReadLine()
            WriteLine(fileNo4, fp & "," & tmp)
            fp = fp + 1
        Loop
        sr3.Close()
        FileClose(fileNo4)

    End Sub
    ''' <summary>
    ''' Indexed by character code: 48 to 57 for digits and 65 to 90 for letters. Low and High give
    ''' the first and last positions in cty_key whose key starts with that character; unset entries
    ''' stay 0.
    ''' </summary>
    Private cty_mastS_kazu(95) As Integer
    Private cty_mastS_kazu_count(95) As Integer
    Private cty_mastS_kazu_Low(95) As Integer
    Private cty_mastS_kazu_High(95) As Integer


    ''' <summary>
    ''' 1-based parallel arrays that hold each short-master key and the primary prefix text stored
    ''' with it.
    ''' </summary>
    Private cty_key() As String
    Private cty_his() As String
    Private cty_mastS_cty() As String
    Private cty_mastS_entity() As String
    Private cty_mastS_prefix() As String

    ''' <summary>
    ''' 0-based parallel arrays loaded from cty_mastL.txt; cty_mastL_kazu holds the number of rows.
    ''' </summary>
    Private cty_mastL_cty() As String
    Private cty_mastL_entity() As String
    Private cty_mastL_prefix() As String

    Private cty_mastL_kazu As Integer

    ''' <summary>
    ''' Loads the short master into cty_key and cty_his, then builds the first-character ranges. The
    ''' ranges are correct only if all keys that share a first character sit together in the file.
    ''' The long master is loaded as well if it exists.
    ''' </summary>
    Public Sub cty_mas_read()
        On Error Resume Next

        If Dir(strPath + "cty_mastS.txt", FileAttribute.Normal) = "" Then
            MsgBox(strPath + "cty_mastS.txt　がありません。")
            Exit Sub
        End If

        For j As Integer = 48 To 90
            cty_mastS_kazu(j) = 0
        Next j

        fileName3 = strPath + "cty_mastS.txt"
        ' StreamReaderインスタンス生成
        Dim sr1 As New System.IO.StreamReader(fileName3, System.Text.Encoding.Default)
        Do Until sr1.Peek() = -1   ' StreamReader.Peekメソッドで読み込むものがあるか調べる
            '1行読み込み
            tmp = sr1.ReadLine()
            ' Before the quotes are removed, column 3 is the first key character, because column 1
            ' is the quote and column 2 is the apostrophe.
            buf = Trim(Mid(tmp, 3, 1))
            For i As Integer = 48 To 90
                If Chr(i) = buf Then
                    cty_mastS_kazu(i) = cty_mastS_kazu(i) + 1
                End If

            Next i
        Loop
        sr1.Close()

        For i As Integer = 48 To 90
            ReDim cty_mastS_cty(cty_mastS_kazu(i) + 1)
            ReDim cty_mastS_entity(cty_mastS_kazu(i) + 1)
            ReDim cty_mastS_prefix(cty_mastS_kazu(i) + 1)
        Next i

        '*******  cty MAS load　　　cty_key   cty_hisの定義

        count_file_rec_filename = strPath + "cty_mastS.txt"
        Call count_file_rec_sub()


        ' Sized nj_rec + 1 so that indices 1 to nj_rec fit.
        ReDim cty_key(nj_rec + 1)
        ReDim cty_his(nj_rec + 1)

        fileName3 = strPath + "cty_mastS.txt"
        Dim sr As New System.IO.StreamReader(fileName3, System.Text.Encoding.Default)
        cty_kazu = 0
        Do Until sr.Peek() = -1   ' StreamReader.Peekメソッドで読み込むものがあるか調べる
            '1行読み込み

            tmp = sr.ReadLine()
            tmp = Replace(tmp, Chr(34), "")

            cty_kazu = cty_kazu + 1
            ' After the quotes are removed, column 1 is the apostrophe, columns 2 to 8 hold the
            ' key and columns 9 to 17 hold the first 9 characters of the primary prefix.
            cty_key(cty_kazu) = Trim(Mid(tmp, 2, 7))
            cty_his(cty_kazu) = Trim(Mid(tmp, 9, 9))
        Loop
        sr.Close()

        ' Low is the first index whose key starts with each letter from Z down to A; this loop
        ' does not set Low for digits, so their Low stays 0.
        For i As Integer = 90 To 65 Step -1
            buf2 = Chr(i)
            fp = 0
            For j As Integer = 1 To cty_kazu
                buf = Trim(Left(cty_key(j), 1))
                If buf = buf2 And fp = 0 Then
                    cty_mastS_kazu_Low(i) = j
                    fp = 1
                    Exit For
                End If
            Next j
        Next i
        '************   High call master を作る

        For i As Integer = 90 To 65 Step -1
            buf2 = Chr(i)
            fp = 0
            For j As Integer = 1 To cty_kazu

                buf = Trim(Left(cty_key(j), 1))
                If buf <> buf2 And fp = 1 Then
                    Exit For
                ElseIf buf = buf2 Then
                    cty_mastS_kazu_High(i) = j
                    fp = 1
                End If
            Next j
        Next i

        For i As Integer = 57 To 48 Step -1
            buf2 = Chr(i)
            fp = 0
            For j As Integer = 1 To cty_kazu

                buf = Trim(Left(cty_key(j), 1))
                If buf <> buf2 And fp = 1 Then
                    Exit For
                ElseIf buf = buf2 Then
                    cty_mastS_kazu_High(i) = j
                    fp = 1
                End If
            Next j
        Next i
        Call cty_mas_read_print()


        ' The long master is optional. If the file is absent, cty_mastL_kazu keeps its previous
        ' value and the arrays are not resized.
        If Dir(strPath + "cty_mastL.txt", FileAttribute.Normal) <> "" Then
            count_file_rec_filename = strPath + "cty_mastL.txt"
            Call count_file_rec_sub()
            ReDim cty_mastL_cty(nj_rec + 1)
            ReDim cty_mastL_entity(nj_rec + 1)
            ReDim cty_mastL_prefix(nj_rec + 1)

            fileName3 = strPath + "cty_mastL.txt"
            ' StreamReaderインスタンス生成
            Dim sr2 As New System.IO.StreamReader(fileName3, System.Text.Encoding.Default)
            cty_mastL_kazu = 0
            Do Until sr2.Peek() = -1   ' StreamReader.Peekメソッドで読み込むものがあるか調べる
                '1行読み込み
                tmp = sr2.ReadLine()
                tmp = Replace(tmp, Chr(34), "")
                dat = Split(tmp, ",")
                ' Rows are stored from index 0, unlike the 1-based short master.
                cty_mastL_cty(cty_mastL_kazu) = dat(0)
                cty_mastL_entity(cty_mastL_kazu) = dat(1)
                cty_mastL_prefix(cty_mastL_kazu) = dat(2)
                cty_mastL_kazu = cty_mastL_kazu + 1
            Loop
            sr2.Close()
        End If


    End Sub
    Public match_long_flag As Integer
    Public wac As String
    ''' <summary>
    ''' Takes the call from the shared field calls and clears the flags and result fields. It first
    ''' tries the long master; if that matches, cty is already set and nothing else runs. Otherwise
    ''' a call containing "/" goes through qso_match_yes and any other call through qso_match_no.
    ''' </summary>
    Public Sub qso_match1()
        rno = 0
        fl_1 = 0        '0:/MOBILE なし  1:/MOBILEあり
        fl_2 = 0
        fl_3 = 0
        fl_4 = 0
        fl_5 = 0        'fl_5 = 1 ; calls_Rを選択　　　（/r  or /P）
        fl_6 = 0        'fl_6 = 1 ; calls_Lを選択　　　（/r  or /P）
        fl_7 = 0
        fl_8 = 0
        z = 0
        rno = rno + 1
        calls_ = ""              '元のcall 記号　qso(rno).calls
        calls_R = ""
        calls_L = ""

        key_call = ""
        cty_mp = ""              '入力元のcall 記号       qso(rno).calls

        calls_p = ""             'DX call                 qso(rno).calls_R
        cty_p = ""               '入力元の国              qso(rno).calls_R
        cty = ""
        cty_L = ""
        cty_R = ""
        cty_No = ""
        cty_Long = ""
        key__call = ""
        qth_L = ""
        qth_R = ""
        qth_Long = ""

        Call qso_match_Long()
        If match_long_flag = 1 Then
            Exit Sub
        End If

        Lz = Len(calls)                                                        '　　　calls　のキャラクターの長さ（長さ）
        fp_3 = InStr(calls, "/")
        If fp_3 > 0 Then
            ' call_t is the text after the first "/", for example "R" for "3D2ABC/R";
            ' qso_match_yes checks it for the 3D2 case.
            call_t = Trim(Right$(calls, Lz - fp_3))
        End If
        fp_3 = InStr(calls, "/")
        If fp_3 > 0 Then
            Call qso_match_yes()  ' (/MOBILE)がある場合
        Else
            Call qso_match_no()
        End If
    End Sub

    ''' <summary>
    ''' Finds the longest leading part of calls that is a short-master key. It tries Left(calls, n)
    ''' for n from the full length down to 1, so "JA1ABC" tries "JA1ABC", "JA1AB" and so on until a
    ''' key matches. Only the Low to High range of the first character is searched, and the first
    ''' hit sets cty and cty_No. The "0" and "1" strings are converted to the Integer flags.
    ''' </summary>
    Public Sub qso_match_no()                                               '(/MOBILE)がない場合
        fl_1 = "0"
        fl_3 = "0"
        fl_4 = "0"
        fl_5 = "0"
        fl_6 = "0"
        fl_7 = "0"
        fl_8 = "1"

        Dim z As Integer = 0
        calls_R = " "
        cty_No = " "
        calls_L = calls
        Lz = Len(Trim(calls))

        For Llz = Lz To 1 Step -1

            key_call = Trim(Left(calls, Llz))
            If Llz = 6 Then
                fl_2 = "1"                   '　left 6 のcallがある場合=1
            Else
                fl_2 = "0"
            End If

            ' The character code selects the range. Only codes up to 95 have slots, and only
            ' digits and capital letters ever receive non-zero bounds.
            fp = AscW(Left(key_call, 1))
            For j As Integer = cty_mastS_kazu_Low(fp) To cty_mastS_kazu_High(fp)
                If Trim(cty_key(j)) = key_call Then
                    cty = Trim(cty_his(j))
                    cty_No = UCase(cty)
                    z = 1
                    Exit For
                End If
            Next j
            If z = 1 Then Exit Sub
        Next Llz
    End Sub

    ''' <summary>
    ''' Looks up the two parts of the call separately, then picks a country. Later assignments
    ''' override earlier ones, in this order: partial right match when the left part is longer,
    ''' partial left match when it is shorter, exact right match, exact left match, suffix marker
    ''' (module z &gt; 0) and finally the 3D2 special case. For /M and /MM, qso_match_R clears
    ''' cty_L, so cty ends up empty.
    ''' </summary>
    Public Sub qso_match_yes()

        ' qso_match_L uses Ll, which qso_match_Long set earlier from the same call, so
        ' qso_match_Long has to run first.
        Call qso_match_L()
        Call qso_match_R()
        Lz = Len(calls)
        fp_3 = InStr(calls, "/")                                                '"/"の場所
        If fp_3 > 0 Then
            calls_R = Trim(Right$(calls, Lz - fp_3))          'callの"/"の後ろ側のcall
            calls_L = Left(calls, fp_3 - 1)                   'callの"/"より前側（左）のcall
            Ll = Len(calls_L)
            Lr = Len(calls_R)
        End If

        If fl_6 = "1" And Ll > Lr Then

            cty = UCase(cty_R)

        End If

        If fl_5 = "1" And Ll < Lr Then

            cty = UCase(cty_L)
        End If

        If fl_4 = "1" Then

            cty = UCase(cty_R)

        End If
        If fl_3 = "1" Then

            cty = UCase(cty_L)

        End If

        If z > 0 Then
            cty = UCase(cty_L)
            fl_5 = "1"
            fl_8 = "1"
        End If
        If match_long_flag = 1 Then
            cty = UCase(cty_Long)
        End If
        ' fl_7 = 1 means the part before "/" is shorter; calls_check2 then treats the right part
        ' as the main call.
        If Ll < Lr Then
            fl_7 = 1
        End If
        If Trim(cty_L) = "3D2" And call_t = "R" Then
            cty = "3D2/r"
        End If
    End Sub

    ''' <summary>
    ''' Splits calls at the first "/" and joins the trimmed parts into key__call, or uses the
    ''' trimmed call when there is no "/". It then scans the long master in order, and the first
    ''' entry that key__call starts with (InStr = 1) wins: cty and cty_Long become that entry's
    ''' primary prefix padded to 9, and match_long_flag becomes 1. match_long_flag is written only
    ''' inside the loop, so it keeps its old value when the long master is empty.
    ''' </summary>
    Public Sub qso_match_Long()
        Lz = Len(calls)
        fp_3 = InStr(calls, "/")                                                '"/"の場所
        If fp_3 > 0 Then
            calls_L = Trim(Left$(calls, fp_3 - 1))          'callの"/"より前側（左）のcall
            calls_R = Trim(Right$(calls, Lz - fp_3))          'callの"/"の後ろ側のcall
            Ll = Len(calls_L)
            Lr = Len(calls_R)

            calls_mp = calls
            key__call = calls_L & "/" & calls_R
            y = 1
            ' fl_1 = 1 records that the call has a "/", which calls_check2 reads; it is not
            ' changed when there is no "/".
            fl_1 = 1
        Else
            key__call = Trim(calls)
        End If

        For i As Integer = 0 To cty_mastL_kazu - 1

            fp = InStr(key__call, Trim(cty_mastL_cty(i)))
            If fp = 1 Then
                match_long_flag = 1
                cty_Long = Left(cty_mastL_prefix(i) + Space(9), 9)
                cty = Left(cty_mastL_prefix(i) + Space(9), 9)
                qth_log = cty_mastL_entity(i)
                fl_2 = 1
                Exit Sub
            Else
                match_long_flag = 0
            End If
        Next i


    End Sub
    ''' <summary>
    ''' Longest-prefix match on the part before "/", searched in the range of its first character. A
    ''' key that covers the whole left part sets fl_3; a shorter key sets fl_5. For example, with
    ''' calls_L "JA1ABC", a hit on "JA1" sets fl_5, and a key "JA1ABC" would set fl_3.
    ''' </summary>
    Public Sub qso_match_L()
        fl_3 = "0"
        fl_5 = "0"
        Dim z As Integer = 0
        fp_3 = InStr(calls, "/")                                                '"/"の場所
        If fp_3 > 0 Then
            calls_L = Left(calls, fp_3 - 1)                   'callの"/"より前側（左）のcall
        End If
        For Llz = Ll To 1 Step -1

            key_call = Trim(Left(calls_L, Llz))              '　　callの"/"より前側（左）のcallのキャラクター数Llzだけ切り出し
            Lk = Len(Trim(key_call))                                                   'callのキャラクターの長さ（長さ）
            fp = AscW(Trim(calls_L))
            For j As Integer = cty_mastS_kazu_Low(fp) To cty_mastS_kazu_High(fp)
                If Trim(cty_key(j)) = Trim(key_call) Then
                    cty = Trim(cty_his(j))
                    cty_L = UCase(cty)
                    call_ = cty_key(j)
                    If Ll = Len(Trim(call_)) Then
                        fl_3 = "1"                                               '/より前の基直のcallがある場合
                    Else
                        fl_5 = "1"                                              '/より前のlengthの長い基直のcallがある場合
                    End If
                    z = 1
                    If z = 1 Then
                        Exit For
                    End If
                End If
            Next j
            If z = 1 Then Exit For ' the longest key wins
        Next Llz
    End Sub

    ''' <summary>
    ''' Stores in the module field z how many suffix markers the right part matches: MM, M, P or R
    ''' in either case, or a leading digit. If any matches, the routine returns without a lookup, so
    ''' "JA1ABC/7" gives z = 1. Otherwise it does a longest-prefix match on the right part, setting
    ''' fl_4 for a whole-part key and fl_6 for a shorter key.
    ''' </summary>
    Public Sub qso_match_R()
        fl_4 = "0"
        fl_6 = "0"
        Dim hit_flag As Integer = 0
        Lz = Len(Trim(calls))
        fp_3 = InStr(calls, "/")                                                '"/"の場所
        If fp_3 > 0 Then
            calls_R = Trim(Right$(calls, Lz - fp_3))          'callの"/"の後ろ側のcall
        End If
        z = 0
        If calls_R = "MM" Or calls_R = "mm" Then
            z = z + 1
            cty_L = ""
            qth_L = ""
            cty_R = ""
            qth_R = ""
        End If
        If calls_R = "M" Or calls_R = "m" Then
            z = z + 1
            cty_L = ""
            qth_L = ""
            cty_R = ""
            qth_R = ""

        End If
        If calls_R = "P" Or calls_R = "p" Then
            z = z + 1
        End If
        If calls_R = "R" Or calls_R = "r" Then
            z = z + 1
        End If
        buf = Left$(calls_R, 1)
        fp = InStr("0123456789", buf)
        If fp > 0 Then
            z = z + 1
        End If
        If z > 0 Then
            Exit Sub
        End If

        Lr = Len(calls_R)
        For Llz = Lr To 1 Step -1

            key_call = Trim(Left(calls_R, Llz))          'callの"/"の後ろ側のcallのキャラクター数Llzだけ切り出し
            Lk = Len(Trim(key_call))                                                   'callのキャラクターの長さ（長さ）
            fp = AscW(Left(key_call, 1))
            For j As Integer = cty_mastS_kazu_Low(fp) To cty_mastS_kazu_High(fp)
                If Trim(cty_key(j)) = key_call Then
                    cty = Trim(cty_his(j))
                    cty_R = UCase(cty)
                    call_ = cty_key(j)
                    If Lr = Len(Trim(call_)) Then
                        fl_4 = "1"                                               '/より　後ろの基直のcallがある場合
                    Else
                        fl_6 = "1"                                              '/より　前後のlengthの長い基直のcallがある場合
                    End If
                    hit_flag = 1
                    Exit For
                End If
            Next j
            If hit_flag = 1 Then
                Exit For
            End If

        Next Llz

    End Sub

    Public dxcc_no, dxcc_no2 As String

    Public qth_h, qth_h2 As String
    Public buro_h, buro_h2 As String


    ''' <summary>
    ''' Loads dxcc_mas.txt after skipping two lines, then l2h_cty.mas after skipping one line, each
    ''' by fixed columns once the quotes are removed. The arrays are sized by the total line count,
    ''' which includes the skipped lines, so some slots at the end stay empty.
    ''' </summary>
    Public Sub make_dxcc_mas()
        count_file_rec_filename = strPath + "dxcc_mas.txt"
        Call count_file_rec_sub()
        ReDim dxcc_mas_cty(nj_rec)
        ReDim dxcc_mas_code(nj_rec)
        ReDim dxcc_mas_qth(nj_rec)
        ReDim dxcc_mas_buro(nj_rec)

        ReDim dxcc_mas_code2(nj_rec)
        ReDim dxcc_mas_buro2(nj_rec)

        fileName3 = strPath + "dxcc_mas.txt"
        Dim sr As New System.IO.StreamReader(fileName3, System.Text.Encoding.Default)

        Temp = sr.ReadLine()
        Temp = sr.ReadLine()

        rec_dxcc_mas = 0
        Do Until sr.Peek() = -1   ' StreamReader.Peekメソッドで読み込むものがあるか調べる
            '1行読み込み
            Temp = sr.ReadLine()
            Temp = Replace(Temp, Chr(34), "")
            ' Columns 2 to 8 hold the key, 20 to 25 the code, 26 to 53 the place text and 55 a
            ' single character.
            dxcc_mas_cty(rec_dxcc_mas) = Mid(Temp, 2, 7)
            dxcc_mas_code(rec_dxcc_mas) = Mid(Temp, 20, 6)
            dxcc_mas_qth(rec_dxcc_mas) = Mid(Temp, 26, 28)
            dxcc_mas_buro(rec_dxcc_mas) = Mid(Temp, 55, 1)

            dxcc_mas_code2(rec_dxcc_mas) = Mid(Temp, 20, 6)
            dxcc_mas_buro2(rec_dxcc_mas) = Mid(Temp, 55, 1)
            rec_dxcc_mas = rec_dxcc_mas + 1
        Loop

        sr.Close()
        ' rec_dxcc_mas ends as the number of data lines; the search in get_code_h_2 also reads
        ' index rec_dxcc_mas, which exists because of the spare slots.
        rec_dxcc_mas2 = rec_dxcc_mas

        count_file_rec_filename = strPath + "l2h_cty.mas"
        Call count_file_rec_sub()
        ReDim dxcc_no_ary_code_h(nj_rec)
        ReDim dxcc_no_ary_dxcc_no(nj_rec)

        fileName3 = strPath + "l2h_cty.mas"
        Dim sr3 As New System.IO.StreamReader(fileName3, System.Text.Encoding.Default)

        Temp = sr3.ReadLine()

        dxcc_no_rec = 0
        Do Until sr3.Peek() = -1   ' StreamReader.Peekメソッドで読み込むものがあるか調べる
            '1行読み込み
            Temp = sr3.ReadLine()
            Temp = Replace(Temp, Chr(34), "")
            ' Each line yields its first 4 characters as the number and columns 19 to 22 as the
            ' code; get_code_h_2_dxcc_no compares the code exactly, including any spaces.
            dxcc_no_ary_dxcc_no(dxcc_no_rec) = Left(Temp, 4)
            dxcc_no_ary_code_h(dxcc_no_rec) = Mid(Temp, 19, 4)

            dxcc_no_rec = dxcc_no_rec + 1
        Loop

        sr3.Close()
    End Sub

    ''' <summary>
    ''' The untyped parameter hides the module field cty inside this function. The search is linear
    ''' over the trimmed keys and the first equal key wins. A hit fills code_h, qth_h and buro_h and
    ''' copies them into the *2 fields; a miss clears all six. The return value is code_h.
    ''' </summary>
    Public Function get_code_h_2(ByVal cty) As Object
        code_h = ""
        qth_h = ""
        buro_h = ""
        cty = Trim(cty)
        Dim cty_al As String
        Dim fp As Integer
        fp = 0
        For i As Integer = 0 To rec_dxcc_mas

            cty_al = Trim(dxcc_mas_cty(i))
            If cty_al = cty Then
                code_h = Trim(dxcc_mas_code(i))
                qth_h = Trim(dxcc_mas_qth(i))
                buro_h = Trim(dxcc_mas_buro(i))
                fp = 1
                Exit For
            End If
        Next i
        If fp = 1 Then
            code_h2 = code_h
            qth_h2 = qth_h
            buro_h2 = buro_h
        Else
            code_h = ""
            qth_h = ""
            buro_h = ""

            code_h2 = ""
            qth_h2 = ""
            buro_h2 = ""
        End If
        get_code_h_2 = code_h
    End Function
    Public cty_conv_kazu As Long

    ''' <summary>
    ''' Replaces the module field cty with the column-1 value of the first row whose column 0 equals
    ''' it. If no row matches, or cty_conv_kazu is 0, cty is left unchanged.
    ''' </summary>
    Public Sub cty_conv_sub()
        For i As Integer = 0 To cty_conv_kazu - 1
            If cty_conv(i, 0) = cty Then
                cty = cty_conv(i, 1)
                Exit For
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Runs ksort with the current Param and repeats the call for as long as the status equals
    ''' 7000; Sts is a String, so the Integer result is converted for the comparison.
    ''' </summary>
    Public Sub sort_()


Start:
        Sts = ksort(Param, SzOutput)

        If Sts = 7000 Then
            GoTo Start
        End If

    End Sub

    Public cty_p As String
    Public cty_mp As String
    Public cty_L As String                              'QTHが入っているならこれを先に使う
    Public cty_R As String                              'QTHが入っているならこれを先に使う

    Public cty_No As String
    Public cty_Long As String
    Public cty_tmp As String
    Public prefix As String
    Public qth_L As String
    Public qth_R As String
    Public qth_Long As String

    Public key__call As String
    Public qth_log As String
    ''' <summary>
    ''' In this declaration both names are Integer; nj_rec receives the line count from
    ''' count_file_rec_sub.
    ''' </summary>
    Public j, nj_rec As Integer
    Public calls_L As String
    Public calls_R As String
    Public key_call As String
    ''' <summary>
    ''' Lengths of the whole call (Lz), the part before "/" (Ll) and the part after "/" (Lr), shared
    ''' by the matching routines.
    ''' </summary>
    Public Lz As Integer
    Public Ll As Integer
    Public Lr As Integer
    Public Lk As Integer
    Public L As Integer

    ''' <summary>
    ''' The final calls_m, calls_p and dx_ come from the fl_7 block. With fl_7 = 1 the right part is
    ''' the main call and dx_ is "$DX"; otherwise the left part is the main call. For example,
    ''' "W6/JA1ABC" gives calls_m "JA1ABC", calls_p "W6", dx_ "$DX", and calls_ holds the full call.
    ''' calls_ keeps the full call only when dx_ is "$DX" or the main call is longer than 6
    ''' characters.
    ''' </summary>
    Public Sub calls_check2()




        If fl_6 = 0 Then       'fl_6 = 1 ; calls_Rを選択　　　（/r  or /P）
            calls_m = calls_L                                                   'calls_L を選択     （/r  or /P）
            calls_p = calls_R
            dx_ = ""
        End If


        If fl_5 = 0 Then

            calls_m = calls_R
            calls_p = calls_L
            dx_ = "$DX"

        End If
        If fl_1 = 0 Then
            calls_m = calls
            calls_p = ""
            dx_ = ""
            calls_ = ""
            If Len(calls_m) > 6 Then
                calls_ = calls                                                  '元call
            End If
        Else
            calls_ = calls                                                      '元っcall
        End If
        If fl_7 = 1 Then
            calls_m = calls_R
            calls_p = calls_L
            dx_ = "$DX"
        Else
            calls_m = calls_L
            calls_p = calls_R
            dx_ = ""
        End If
        If dx_ = "$DX" Or Len(calls_m) > 6 Then
            calls_ = calls                                                  '元call

        Else
            calls_ = ""
        End If
        If dx_ = "$DX" Or Len(calls_m) > 6 Then
            calls_ = calls                                                  '元call
        Else
            calls_ = ""
        End If

        ' Any call with a "/" whose left part starts with "9M" is forced to 9M6 and East Malaysia
        ' and marked "$DX", whatever was matched before.
        If Left(calls_L, 2) = "9M" And InStr(calls, "/") Then
            cty = "9M6"
            qth = "East Malaysia"
            dx_ = "$DX"
        Else
        End If
    End Sub

    ''' <summary>
    ''' Finds the first row whose code equals code_h exactly and copies its number into dxcc_no and
    ''' dxcc_no2. The value returned is the field dxcc_no, which is assigned only on a match.
    ''' </summary>
    Public Function get_code_h_2_dxcc_no(ByVal code_h) As String

        For i As Integer = 0 To dxcc_no_rec
            If dxcc_no_ary_code_h(i) = code_h Then
                dxcc_no = dxcc_no_ary_dxcc_no(i)
                dxcc_no2 = dxcc_no
                Exit For
            End If
        Next i
        Return dxcc_no
    End Function

    Public dxcc_no_rec As Integer

    ''' <summary>
    ''' Skips the first line, then keeps the second and third comma-separated fields of each line in
    ''' row order; the fixed arrays have room for 401 rows.
    ''' </summary>
    Public Sub read_cty_dir_csv_sub()
        fileName3 = strPath + "cty_dir.csv"
        Dim sr2 As New System.IO.StreamReader(fileName3, System.Text.Encoding.Default)
        Temp = sr2.ReadLine()
        cty_dir_rec = 0
        Do Until sr2.Peek() = -1   ' StreamReader.Peekメソッドで読み込むものがあるか調べる
            '1行読み込み
            Temp = sr2.ReadLine()
            Temp = Replace(Temp, Chr(34), "")
            dat = Split(Temp, ",")
            cty_dir_houi(cty_dir_rec) = dat(1)
            cty_dir_code_h(cty_dir_rec) = dat(2)
            cty_dir_rec = cty_dir_rec + 1
        Loop
        sr2.Close()

    End Sub

    Private cty_dir_rec As Integer

    ''' <summary>
    ''' Sets cty_dir from the first row whose code equals the module field code_h; on no match
    ''' cty_dir keeps its previous value.
    ''' </summary>
    Public Sub get_cty_dir_sub()
        For i As Integer = 0 To cty_dir_rec

            If code_h = cty_dir_code_h(i) Then
                cty_dir = cty_dir_houi(i)

                Exit For

            End If

        Next i
    End Sub
    ''' <summary>
    ''' Binary search for the trimmed get_hamlog_calls in dx_calls(1 to mng_rec) using ordinary
    ''' string comparison, so the array must be sorted the same way. For example, with mng_rec = 7
    ''' the first probe is index 4; if that entry is greater, high becomes 3 and the next probe is
    ''' index 2. A hit sets mng_find_flag to -1 and get_mng_calls; a miss changes neither.
    ''' </summary>
    Public Sub search_bas()
        get_hamlog_calls_mae = get_hamlog_calls
        tmp = Trim(get_hamlog_calls)
        '!! ---------------------------------------------
        Dim high, low, half As Integer
        ' 検索作業用変数の初期化（探索開始直近での初期化が望ましい）
        low = 1                          ' 配列１データ目の要素番号を格納
        high = mng_rec                  ' 配列２データ目の要素番号を格納

        ' ２データの間を中央を指すインデックスを検索ごとに狭めていく
        '!! ---------------------------------------------
        Do While low <= high            ' lowとhighが等しくなるまで繰り返し

            half = (low + high) \ 2            ' 中央のインデックスを計算

            If dx_calls(half) = tmp Then   ' 検索値が見つかった場合
                mng_find_flag = -1
                get_mng_calls = mng_calls(half)
                Exit Sub
            ElseIf dx_calls(half) > tmp Then  ' 検索値が現在のインデックスより前にある場合
                high = half - 1
            Else                           ' 検索値が現在のインデックスより後ろにある場合
                low = half + 1
            End If

        Loop

    End Sub
    Public get_mng_calls As String

End Module
