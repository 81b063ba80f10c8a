Imports System.IO

Public Class Form1Tests
    ''' <summary>
    ''' JaRecord in the default UTC mode: 20200101 233000 becomes 20/01/01 and 23:30U, FREQ 14.07412
    ''' becomes 14.074, Taro becomes TARO, and QTH Japan comes from the call.
    ''' </summary>
    Const JaRow As String = """JA1ABC"",""20/01/01"",""23:30U"",""599"",""579"",""14.074"",""CW"",""500A"",""PM95"",""J"",""TARO"",""Japan"","""","""",""0"""
    ''' <summary>
    ''' DxRecord has no FREQ, so its 40m band is filled in as 7 from the band list, and its blank
    ''' name and grid stay empty.
    ''' </summary>
    Const DxRow As String = """KH6ABC"",""20/01/02"",""01:15U"",""59"",""57"",""7"",""SSB"",""110A"","""",""J"","""",""Hawaii"","""","""",""8"""

    <Fact>
    Public Sub StartShowsAndCountsTheLastInputFile()
        Using f = StartOn(TwoContacts)
            ' NewFolder ends strPath with a backslash, so it is trimmed first to get the same
            ' string that WriteLog built.
            Assert.Equal(Path.Combine(strPath.TrimEnd("\"c), "mylog.adi"), f.TextBox1.Text)
            Assert.Equal("入力件数 ： 2", f.Label6.Text)
            Assert.Equal(strPath & "mylog.csv", f.Label3.Text)
            Assert.True(f.Button2.Enabled)
            ' 29 prefixes of Japan, 8 of Hawaii, 6 of the United States and one exact call.
            Assert.Equal(44, f.ListBox1.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingTheInputShowsPathCountAndType()
        ' Conversion stays disabled until an input file is chosen.
        Dim dir = NewFolder()
        Dim log = WriteLog(dir, Hamlog & JaRecord & vbCrLf)
        Using f As New Form1()
            f.Show()
            Assert.False(f.Button2.Enabled)
            ' The open dialog gets the path typed into its file name box and Open pressed.
            Answer(AddressOf f.Button1.PerformClick, ChooseFile(log))
            Assert.Equal(log, f.TextBox1.Text)
            Assert.Equal("入力件数 ： 1", f.Label6.Text)
            Assert.Equal("Hamlog", f.Label8.Text)
            Assert.True(f.Button2.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ConversionWritesOneRowPerContact()
        Using f = StartOn(TwoContacts)
            Assert.Equal({JaRow, DxRow}, Convert(f))
            Assert.Equal("出力件数 ： 2", f.Label4.Text)
            Assert.True(f.Enabled)
            Assert.True(f.DispOutToolStripMenuItem.Enabled)

            ' A band with no frequency in the list leaves it blank, not the last record's.
            WriteLog(Path.GetDirectoryName(in_name), TwoContacts & "<CALL:6>KH6ABC <QSO_DATE:8>20200102 <TIME_ON:4>0115 <BAND:4>70cm <EOR>" & vbCrLf)
            ' Field 5 is the frequency of the third row, the added 70cm contact.
            Assert.Equal("""""", Convert(f)(2).Split(","c)(5))
        End Using
    End Sub

    <Fact>
    Public Sub TimeChoicesConvertUtcToJst()
        Using f = StartOn(TwoContacts)
            ' RadioButton2 adds nine hours to every contact: 23:30 on 20/01/01 becomes 08:30 on
            ' 20/01/02, and 01:15 becomes 10:15.
            f.RadioButton2.PerformClick()
            Dim rows = Convert(f)
            Assert.StartsWith("""JA1ABC"",""20/01/02"",""08:30J""", rows(0))
            Assert.StartsWith("""KH6ABC"",""20/01/02"",""10:15J""", rows(1))

            ' RadioButton3 shifts only the Japanese contact, so the Hawaii row stays exactly as in
            ' UTC mode.
            f.RadioButton3.PerformClick()
            rows = Convert(f)
            Assert.StartsWith("""JA1ABC"",""20/01/02"",""08:30J""", rows(0))
            Assert.Equal(DxRow, rows(1))

            f.RadioButton1.PerformClick()
            Assert.Equal({JaRow, DxRow}, Convert(f))
        End Using
    End Sub

    <Fact>
    Public Sub BlankingOptionsClearTheirFields()
        Using f = StartOn(TwoContacts)
            f.CheckBox1.Checked = True
            f.CheckBox2.Checked = True
            f.CheckBox3.Checked = True
            ' Code and QTH are blanked for Japan only, His and My for every contact.
            Assert.Equal({"""JA1ABC"",""20/01/01"",""23:30U"","""","""",""14.074"",""CW"","""",""PM95"",""J"",""TARO"","""","""","""",""0""",
                          """KH6ABC"",""20/01/02"",""01:15U"","""","""",""7"",""SSB"",""110A"","""",""J"","""",""Hawaii"","""","""",""8"""}, Convert(f))
        End Using
    End Sub

    <Fact>
    Public Sub EqslInBoxAnswersMoveKeepOrCancel()
        ' The DownloadInBox program id marks an eQSL inbox log, and converting it asks a Yes, No
        ' or Cancel question.
        Const InBox As String = "ADIF 3 Export from eQSL.cc" & vbCrLf & "<PROGRAMID:21>eQSL.cc DownloadInBox" & vbCrLf & "<EOH>" & vbCrLf &
            "<CALL:6>JA1ABC <QSO_DATE:8>20200101 <TIME_ON:4>2330 <RST_SENT:3>589 <BAND:3>20m <MODE:2>CW <EOR>" & vbCrLf
        Using f = StartOn(InBox)
            ' Cancel ends the run before any output file is written.
            Answer(AddressOf f.Button2.PerformClick, Press("Cancel"))
            Assert.False(File.Exists(out_name))
            Assert.Equal("eQSLcc_InBox", f.Label8.Text)

            ' Yes puts the 589 report in the fifth field, and No keeps it in the fourth, as in
            ' JaRow.
            Answer(AddressOf f.Button2.PerformClick, Press("Yes"))
            Assert.StartsWith("""JA1ABC"",""20/01/01"",""23:30U"","""",""589"",", File.ReadAllLines(out_name)(0))

            Answer(AddressOf f.Button2.PerformClick, Press("No"))
            Assert.StartsWith("""JA1ABC"",""20/01/01"",""23:30U"",""589"","""",", File.ReadAllLines(out_name)(0))
        End Using
    End Sub

    <Fact>
    Public Sub AdifTypeComesFromTheHeader()
        Using f = StartOn(Hamlog & JaRecord & vbCrLf)
            ' Each header maps to a type, and a header matching none of them gives "else".
            For Each kind In {({"ADIF 3 Export from eQSL.cc" & vbCrLf & "<PROGRAMID:20>eQSL.cc DownloadADIF", "eQSLcc_OutBox"}),
                              ({"ARRL Logbook of the World Status Report", "LoTW"}),
                              ({"WSJT-X ADIF Export", "wsjtx_jtdx"}),
                              ({"Some other log", "else"})}
                ' mylog.adi is rewritten in place; Convert rereads in_name, so no file dialog is
                ' needed.
                WriteLog(Path.GetDirectoryName(in_name), kind(0) & vbCrLf & "<EOH>" & vbCrLf & JaRecord & vbCrLf)
                Convert(f)
                Assert.Equal(kind(1), f.Label8.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CountryLookupByExactCallThenLongestPrefix()
        ' A call listed exactly wins over its prefix, which is why KH6ZZZ gives United States; a
        ' portable prefix or suffix such as KH6/ or /KH6 decides the country, while /P, /QRP and
        ' /1 leave it alone.
        Dim calls = {"KH6ZZZ", "KH6ABC", "K1ABC", "JA1ABC/P", "KH6ABC/QRP", "KH6/JA1ABC", "JA1ABC/KH6", "KH6ABC/1"}
        Dim log = Hamlog
        For Each c In calls
            log &= "<CALL:" & c.Length & ">" & c & " <QSO_DATE:8>20200101 <TIME_ON:4>1200 <EOR>" & vbCrLf
        Next
        Using f = StartOn(log)
            ' Field 11 of each row is the QTH.
            Dim qth = Convert(f).Select(Function(row) row.Split(","c)(11)).ToArray()
            Assert.Equal({"""United States""", """Hawaii""", """United States""", """Japan""", """Hawaii""", """Hawaii""", """Hawaii""", """Hawaii"""}, qth)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsComeBackAtTheNextStart()
        Dim dir = NewFolder()
        Dim log = WriteLog(dir, Hamlog & JaRecord & vbCrLf)
        Using f As New Form1()
            f.Show()
            ' These choices and the chosen log must reach the ini by the time the form is
            ' disposed.
            f.RadioButton3.PerformClick()
            f.CheckBox1.Checked = True
            f.CheckBox3.Checked = True
            Answer(AddressOf f.Button1.PerformClick, ChooseFile(log))
        End Using
        ' Clearing the module copies makes the second Form1 read every setting back from the ini.
        time_utc_jst = Nothing : code_500A_space = Nothing : his_my_space = Nothing : in_adi_log_path = Nothing
        Using f As New Form1()
            f.Show()
            Assert.Equal(log, f.TextBox1.Text)
            Assert.True(f.RadioButton3.Checked)
            Assert.True(f.CheckBox1.Checked)
            Assert.False(f.CheckBox2.Checked)
            Assert.True(f.CheckBox3.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub ReadAdifWritesTheLotwReportAsCsv()
        Dim dir = NewFolder()
        ' Read ADIF takes LoTW\lotwreport.adi under the program folder and writes
        ' tmp\lotwreport.csv.
        Directory.CreateDirectory(Path.Combine(dir, "LoTW"))
        ' Bare LF line ends, lower-case eoh and eor, one field per line in the first record and
        ' all on one line in the second.
        File.WriteAllText(Path.Combine(dir, "LoTW", "lotwreport.adi"),
            "ARRL Logbook of the World Status Report" & vbLf & "<PROGRAMID:4>LoTW" & vbLf & "<eoh>" & vbLf &
            "<CALL:6>JA1ABC" & vbLf & "<MODE:2>CW" & vbLf & "<FREQ:8>14.02500" & vbLf & "<QSO_DATE:8>20200101" & vbLf & "<TIME_ON:6>123000" & vbLf & "<QSL_RCVD:1>Y" & vbLf & "<eor>" & vbLf &
            "<CALL:5>K1ABC <RST_SENT:3>599 <RST_RCVD:3>579 <GRIDSQUARE:4>FN42 <MODE:3>FT8 <QSO_DATE:8>20200102 <TIME_ON:6>010000 <eor>" & vbLf)
        Using f As New Form1()
            f.Show()
            f.ReadADIFToolStripMenuItem.PerformClick()
            Assert.Equal("終　了", f.Label4.Text)
        End Using
        ' Rows keep the raw date and time and order the fields as call, date, time, RST sent, RST
        ' received, mode, frequency, grid; a missing field is left empty.
        Assert.Equal({"""JA1ABC"",""20200101"",""123000"","""","""",""CW"",""14.02500"",""""",
                      """K1ABC"",""20200102"",""010000"",""599"",""579"",""FT8"","""",""FN42"""},
                     File.ReadAllLines(Path.Combine(dir, "tmp", "lotwreport.csv")))
    End Sub

    <Fact>
    Public Sub ClosingSavesThePlaceAndRemovesTheTmpFiles()
        Dim dir = NewFolder()
        Dim f As New Form1()
        f.Show()
        ' Moving the form before closing gives a known value to look for in the saved ini.
        f.Left = 40
        f.Close()
        ' Application.Exit has posted a quit, which would end the next test's dialog.
        Application.DoEvents()
        Dim tmp = Path.Combine(dir, "tmp")
        Assert.Contains("Form1_Left=40", File.ReadAllLines(Path.Combine(tmp, "adi2csv_Form1_posi.ini")))
        ' Closing also deletes the cty_*.dat working copies from tmp.
        Assert.Empty(Directory.GetFiles(tmp, "cty_*.dat"))
    End Sub
End Class
