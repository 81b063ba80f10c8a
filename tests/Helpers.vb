Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A program folder of its own for each test, and the dialogs of Form1 answered from the test.
''' </summary>
Module Helpers
    Public Const Hamlog As String = "ADIF Export from Turbo HAMLOG/Win" & vbCrLf & "<ADIF_VER:5>3.1.0" & vbCrLf & "<EOH>" & vbCrLf
    Public Const JaRecord As String = "<CALL:6>JA1ABC <QSO_DATE:8>20200101 <TIME_ON:6>233000 <RST_SENT:3>599 <RST_RCVD:3>579 <FREQ:8>14.07412 <BAND:3>20m <MODE:2>CW <NAME:4>Taro <GRIDSQUARE:4>PM95 <EOR>"
    Public Const DxRecord As String = "<CALL:6>KH6ABC <QSO_DATE:8>20200102 <TIME_ON:4>0115 <RST_SENT:2>59 <RST_RCVD:2>57 <BAND:3>40m <MODE:3>SSB <EOR>"
    Public Const TwoContacts As String = Hamlog & JaRecord & vbCrLf & DxRecord & vbCrLf

    ''' <summary>
    ''' Points strPath at a new folder holding the data files, as the program's own folder, and
    ''' clears the settings an earlier Form1 left in Module1.
    ''' </summary>
    Function NewFolder() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "adi2csv_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For Each name In {"cty.dat", "cty_dat2thw.mas"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), Path.Combine(dir, name))
        Next
        strPath = dir & "\"
        in_adi_log_path = Nothing : in_name = Nothing : out_name = Nothing
        time_utc_jst = Nothing : code_500A_space = Nothing : qth_japan_space = Nothing : his_my_space = Nothing
        in_rec = 0 : out_rec = 0
        Return dir
    End Function

    Function WriteLog(dir As String, text As String) As String
        Dim log = Path.Combine(dir, "mylog.adi")
        File.WriteAllText(log, text)
        Return log
    End Function

    ''' <summary>
    ''' A program folder whose adi2csv.ini names log as the last input file, and Form1 started on it.
    ''' </summary>
    Function StartOn(text As String) As Form1
        Dim dir = NewFolder()
        File.WriteAllText(Path.Combine(dir, "adi2csv.ini"), "[Config]" & vbLf & "ver=" & ver & vbLf & "in_adi_log_path=" & WriteLog(dir, text) & vbLf)
        Dim f As New Form1()
        f.Show()
        Return f
    End Function

    Function Convert(f As Form1) As String()
        f.Button2.PerformClick()
        Return File.ReadAllLines(out_name)
    End Function

    ''' <summary>
    ''' Runs click, and on each tick of the dialog it opens calls answer, until answer returns True.
    ''' A dialog still open after ten seconds is closed, and the test fails.
    ''' </summary>
    Sub Answer(click As Action, answer As Func(Of Form, Boolean))
        Dim ticks = 0, done = False
        Dim failure As Exception = Nothing
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ticks += 1
                               Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso x.Modal)
                               If dialog Is Nothing Then Return
                               Try
                                   done = ticks <= 100 AndAlso answer(dialog)
                               Catch ex As Exception
                                   failure = ex
                               End Try
                               If done Then t.Stop()
                               If failure IsNot Nothing OrElse ticks > 100 Then
                                   t.Stop()
                                   dialog.Close()
                               End If
                           End Sub
        t.Start()
        click()
        t.Stop()
        If failure IsNot Nothing Then Throw failure
        Assert.True(done, "the dialog was not answered")
    End Sub

    Function Press(button As String) As Func(Of Form, Boolean)
        Return Function(dialog)
                   dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
                   Return True
               End Function
    End Function

    Function ChooseFile(file As String) As Func(Of Form, Boolean)
        Return Function(dialog)
                   dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   Return Press("Open")(dialog)
               End Function
    End Function
End Module
