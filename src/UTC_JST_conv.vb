''' <summary>
''' Converts a QSO date and time, held in public string fields, between UTC and JST and writes the
''' result back into other public string fields. Callers set adi_yymmdd (eight digits, year first),
''' adi_hhmm (HHmm) and conv_utc_jst, then call jst_utc_conv. That routine picks U_J or J_U, and
''' each fills thw_yymmdd and thw_hhmm with a J or U suffix. U_J and J_U shift by the machine's
''' local time zone, while the private conv_ routines shift by a fixed nine hours using two-digit
''' years. The module-level scratch fields are shared and overwritten by every routine, so one
''' conversion must finish before the next starts.
''' </summary>
Module UTC_JST_conv
    Public yyyy_adi As String           'ADIF previous record end/start date(UTC) yyyy
    Public mm_adi As String             'ADIF previous record end/start date(UTC) mm
    Public dd_adi As String             'ADIF previous record end/start date(UTC) dd
    Public h_adi As String              'ADIF previous record end/start h
    Public m_adi As String              'ADIF previous record end/start m
    Public s_adi As String              'ADIF previous record end/start s
    Public yyyy_thw As String           'JST QSO date yyyy
    Public mm_thw As String             'JST QSO date mm
    Public dd_thw As String             'JST QSO date dd
    Public h_thw As String              'JST QSO date h
    Public m_thw As String              'JST QSO date m
    Public s_thw As String              'JST QSO date s
    ''' <summary>
    ''' Scratch fields reused by the converters; their values are left over from whichever routine
    ''' ran last.
    ''' </summary>
    Dim ymd_ As String
    Dim yy_ As String
    Dim mm_ As String
    Dim dd_ As String
    Dim h_ As String
    Dim m_ As String
    Dim s_ As String
    Dim yymmdd As String
    Dim yymmdd_t As String
    Dim hhmm_t As String
    Dim ymd_t As String
    Public conv_utc_jst As String
    Public jst_yymmdd_hhmm As String
    Public utc_yymmdd_hhmm As String
    Public thw_yymmdd As String
    Public thw_hhmm As String
    Public adi_yymmdd As String
    Public adi_hhmm As String

    ''' <summary>
    ''' Dispatches on conv_utc_jst: "jst" runs U_J and "utc" runs J_U; any other value, including
    ''' Nothing, leaves the outputs unchanged.
    ''' </summary>
    Sub jst_utc_conv()

        If conv_utc_jst = "jst" Then
            U_J()
        Else
            If conv_utc_jst = "utc" Then
                J_U()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Expects yymmdd_t as six-character yyMMdd and hhmm_t as HHmm. Years above 50 get the prefix
    ''' 19 and the rest get 20, so "51" gives 1951 and "50" gives 2050. Example: "230106", "0830"
    ''' becomes "2023/01/06 08:30", minus 9 hours gives "2023/01/05 23:30", so utc_yymmdd_hhmm is
    ''' "230105 2330U".
    ''' </summary>
    Private Sub conv_J2U()

        yy_ = Left(yymmdd_t, 2)
        mm_ = Mid(yymmdd_t, 3, 2)
        dd_ = Right(yymmdd_t, 2)
        h_ = Left(hhmm_t, 2)
        m_ = Mid(hhmm_t, 3, 2)
        If Val(yy_) > 50 Then
            yy_ = "19" & yy_
        Else
            yy_ = "20" & yy_
        End If
        ymd_t = yy_ & "/" & mm_ & "/" & dd_ & " " & h_ & ":" & m_
        ' The composed text is handed to DateAdd, so it must form a valid date and time; a shift
        ' across midnight rolls the day, month and year.
        ymd_ = Format(DateAdd("h", -9, ymd_t), "yyyy/MM/dd HH:mm")
        ' Positions follow "yyyy/MM/dd HH:mm": year 1-4, month 6-7, day 9-10, hour 12-13, minute
        ' 15-16.
        yy_ = Mid(ymd_, 3, 2)
        mm_ = Mid(ymd_, 6, 2)
        dd_ = Mid(ymd_, 9, 2)
        h_ = Mid(ymd_, 12, 2)
        m_ = Mid(ymd_, 15, 2)
        yymmdd_t = yy_ & mm_ & dd_
        hhmm_t = h_ & m_ & "U"
        utc_yymmdd_hhmm = yymmdd_t & " " & hhmm_t

    End Sub

    ''' <summary>
    ''' Unlike conv_J2U, it reads the year from characters 3-4 of the eight-character adi_yymmdd and
    ''' re-applies the two-digit pivot. Example: "20230105", "2330" gives 2023/01/05 23:30, plus 9
    ''' hours gives thw_yymmdd "23/01/06" and thw_hhmm "08:30J".
    ''' </summary>
    Private Sub conv_U2J()

        yymmdd_t = adi_yymmdd
        hhmm_t = adi_hhmm
        yy_ = Mid(yymmdd_t, 3, 2)
        mm_ = Mid(yymmdd_t, 5, 2)
        dd_ = Right(yymmdd_t, 2)
        h_ = Left(hhmm_t, 2)
        m_ = Mid(hhmm_t, 3, 2)
        If Val(yy_) > 50 Then
            yy_ = "19" & yy_
        Else
            yy_ = "20" & yy_
        End If
        ymd_t = yy_ & "/" & mm_ & "/" & dd_ & " " & h_ & ":" & m_
        ymd_ = Format(DateAdd("h", 9, ymd_t), "yyyy/MM/dd HH:mm")
        yy_ = Mid(ymd_, 3, 2)
        mm_ = Mid(ymd_, 6, 2)
        dd_ = Mid(ymd_, 9, 2)
        h_ = Mid(ymd_, 12, 2)
        m_ = Mid(ymd_, 15, 2)
        yymmdd_t = yy_ & mm_ & dd_
        hhmm_t = h_ & m_ & "J"
        thw_yymmdd = yy_ & "/" & mm_ & "/" & dd_
        thw_hhmm = h_ & ":" & m_ & "J"
    End Sub

    ''' <summary>
    ''' Builds a DateTime from adi_yymmdd and adi_hhmm, with seconds fixed at zero, and converts it
    ''' from UTC to the local zone. The result is JST only when the machine runs in that zone. CInt
    ''' throws on non-numeric parts, and the DateTime constructor throws on an impossible date.
    ''' </summary>
    Sub U_J()
        Dim uDT As DateTime
        Dim jDT As DateTime
        Dim strDate1 As String
        Dim strTime1 As String


        yyyy_adi = Left(adi_yymmdd, 4)
        mm_adi = Mid(adi_yymmdd, 5, 2)
        dd_adi = Right(adi_yymmdd, 2)
        h_adi = Left(adi_hhmm, 2)
        m_adi = Mid(adi_hhmm, 3, 2)
        s_adi = "00"
        uDT = New DateTime(CInt(yyyy_adi), CInt(mm_adi), CInt(dd_adi), CInt(h_adi), CInt(m_adi), CInt(s_adi))
        jDT = TimeZoneInfo.ConvertTimeFromUtc(uDT, TimeZoneInfo.Local)

        strDate1 = jDT.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
        ' Right(...,8) drops the century, so "2023/01/06" becomes "23/01/06".
        thw_yymmdd = Right(strDate1, 8)
        strTime1 = jDT.ToString("HH:mm", Globalization.CultureInfo.InvariantCulture)
        ' HH already gives two digits, so the result is always the five-character "HH:mm" before
        ' the J suffix.
        thw_hhmm = Right("0" & strTime1, 5) & "J"
    End Sub

    ''' <summary>
    ''' A constructed DateTime has Kind Unspecified, which ConvertTimeToUtc treats as local time.
    ''' Example: local JST "20230106", "0830" gives thw_yymmdd "23/01/05" and thw_hhmm "23:30U".
    ''' </summary>
    Sub J_U()                                'JST -> UTC
        Dim jDT As DateTime
        Dim uDT As DateTime
        Dim uStr1 As String
        Dim strDate1 As String
        Dim strTime1 As String
        Dim date2 As DateTime

        ymd_ = Left(adi_yymmdd, 4)
        mm_ = Mid(adi_yymmdd, 5, 2)
        dd_ = Right(adi_yymmdd, 2)
        h_ = Left(adi_hhmm, 2)
        m_ = Mid(adi_hhmm, 3, 2)
        s_ = "00"
        jDT = New DateTime(CInt(ymd_), CInt(mm_), CInt(dd_), CInt(h_), CInt(m_), CInt(s_))
        uDT = TimeZoneInfo.ConvertTimeToUtc(jDT)

        strDate1 = uDT.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
        strTime1 = uDT.ToString("HH:mm", Globalization.CultureInfo.InvariantCulture)
        thw_yymmdd = Right(strDate1, 8)
        thw_hhmm = strTime1 & "U"
        ' Everything from here on only writes to the console or to locals and leaves the module's
        ' outputs untouched.
        Console.WriteLine("{0} / {1}", uDT, uDT.Kind)
        uStr1 = CStr(uDT)

        jDT = TimeZoneInfo.ConvertTimeFromUtc(uDT, TimeZoneInfo.Local)

        Console.WriteLine("{0} / {1}", jDT, jDT.Kind)

        date2 = New DateTime(2002, 5, 2, 2, 3, 5, 123) ' set year,mon,day, h,min,s,mSec
        uStr1 = date2.ToString()
        uStr1 = date2.ToShortDateString()
        uStr1 = date2.ToLongDateString() '2002年5月2日
        uStr1 = date2.ToShortTimeString()
        uStr1 = date2.ToLongTimeString()
    End Sub

    ''' <summary>
    ''' Same steps as J_U, but with fixed input values instead of adi_yymmdd and adi_hhmm, and it
    ''' sets no output field.
    ''' </summary>
    Sub J_U_()                                'JST -> UTC
        Dim jDT As DateTime
        Dim uDT As DateTime
        Dim uStr1 As String
        Dim strDate1 As String
        Dim strTime1 As String
        Dim date2 As DateTime

        ymd_ = "2012"
        mm_ = "1"
        dd_ = "4"
        h_ = "14"
        m_ = "9"
        s_ = "00"
        jDT = New DateTime(CInt(ymd_), CInt(mm_), CInt(dd_), CInt(h_), CInt(m_), CInt(s_))
        uDT = TimeZoneInfo.ConvertTimeToUtc(jDT)

        strDate1 = uDT.ToShortDateString()
        strTime1 = uDT.ToShortTimeString()
        Console.WriteLine("{0} / {1}", uDT, uDT.Kind)
        uStr1 = CStr(uDT)

        jDT = TimeZoneInfo.ConvertTimeFromUtc(uDT, TimeZoneInfo.Local)

        Console.WriteLine("{0} / {1}", jDT, jDT.Kind)

        date2 = New DateTime(2002, 5, 2, 2, 3, 5, 123) ' set year,mon,day, h,min,s,mSec
        uStr1 = date2.ToString()
        uStr1 = date2.ToShortDateString()
        uStr1 = date2.ToLongDateString() '2002年5月2日
        uStr1 = date2.ToShortTimeString()
        uStr1 = date2.ToLongTimeString()
    End Sub

    ''' <summary>
    ''' DateTime.Parse reads these strings under the current culture; the time-only string takes
    ''' today's date.
    ''' </summary>
    Sub J_U2()
        Dim date1 As DateTime
        Dim date2 As DateTime
        Dim date3 As DateTime
        Dim dateString As String
        dateString = "1992/2/16 12:15:12"

        date1 = DateTime.Parse(dateString)
        Console.WriteLine(date1)

        dateString = "1992/2/16"
        date2 = DateTime.Parse(dateString)
        Console.WriteLine(date2)

        dateString = "12:15:12"
        date3 = DateTime.Parse(dateString)
        Console.WriteLine(date3)
    End Sub

End Module
