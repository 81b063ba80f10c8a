' Reads and writes the program's settings in adi2csv.ini beside the executable through the Win32
' private-profile calls, every key under the section Config.
Imports Microsoft.Win32
Imports System
Imports VB = Microsoft.VisualBasic

Module ini
    Declare Function WritePrivateProfileString% Lib "KERNEL32.DLL" Alias _
  "WritePrivateProfileStringA" (ByVal lpAppName$, ByVal lpKeyName$, ByVal lpString$, ByVal lpFileName$)
    '書き込み用関数
    Declare Function GetPrivateProfileString% Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" (ByVal lpAppName$, ByVal lpKeyName$, ByVal lpDefault$, ByVal lpReturnedString$, ByVal nSize%, ByVal lpFileName$)
    '読み込み用関数

    Public Function GetIni(ApName As String, KeyName As String, Defaults As String, Filename As String) As String
        '読み込み用
        GetIni = Space(255) '初期化
        ' The return value is padded with 255 spaces for the API to write into, then only the text
        ' before the first Chr(0) is kept: a stored value abc leaves abc and a Chr(0) ahead of the
        ' padding, and Left keeps 3 characters.
        GetPrivateProfileString(ApName, KeyName, Defaults, GetIni, Len(GetIni), Filename)    'APIの呼び出し
        GetIni = Left(GetIni, InStr(GetIni, Chr(0)) - 1)    '不要な部分を切り取る
    End Function

    Public Sub PutIni(ApName As String, KeyName As String, Param As String, Filename As String)
        '書き込み用 ApName、KeyNameがなかった場合新たな記述も行う
        ' A setting not yet made is Nothing, which Mono's marshalling of a Declare string rejects;
        ' & "" passes it as empty, and it reads back as "" either way.
        WritePrivateProfileString(ApName, KeyName, Param & "", Filename)    'APIの呼び出し
    End Sub

    Public Sub ini_write()
        ' ver is written here, but ini_read loads the stored value into get_ver, so ver always
        ' stays the running program's own value.
        PutIni("Config", "ver", ver, strPath & "adi2csv.ini")
        PutIni("Config", "in_adi_log_path", in_adi_log_path, strPath & "adi2csv.ini")
        PutIni("Config", "time_utc_jst", time_utc_jst, strPath & "adi2csv.ini")
        PutIni("Config", "code_500A_space", code_500A_space, strPath & "adi2csv.ini")
        PutIni("Config", "qth_japan_space", qth_japan_space, strPath & "adi2csv.ini")
        PutIni("Config", "his_my_space", his_my_space, strPath & "adi2csv.ini")
    End Sub

    Public Sub ini_read()
        ' Each read defaults to "", so a missing file or key leaves its field empty.
        get_ver = GetIni("Config", "ver", "", strPath & "adi2csv.ini")
        in_adi_log_path = GetIni("Config", "in_adi_log_path", "", strPath & "adi2csv.ini")
        time_utc_jst = GetIni("Config", "time_utc_jst", "", strPath & "adi2csv.ini")
        code_500A_space = GetIni("Config", "code_500A_space", "", strPath & "adi2csv.ini")
        qth_japan_space = GetIni("Config", "qth_japan_space", "", strPath & "adi2csv.ini")
        his_my_space = GetIni("Config", "his_my_space", "", strPath & "adi2csv.ini")
    End Sub

End Module
