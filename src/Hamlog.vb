' Declares the managed side of two native libraries, THW2VBNET.dll and Hamlog50.dll, together with
' the fixed-layout structures the Hamlog50.dll functions take by reference, the user32 calls for
' finding a window and sending it a WM_COPYDATA message, and a large set of module-wide fields.
' The only executable code is the structures' Initialize methods and LenB. THW2VBNET.dll entries
' work through Integer handles and String or StringBuilder buffers, while the Hamlog50.dll entries
' act on the caller's own TDBFh and TIDXh variables. Each field here is a single process-wide copy
' shared by all code that uses the module.
Imports System
Imports System.Text
Imports System.Runtime.InteropServices
Module Hamlog
    ' Module統合 07/29
    ' 発信
    '-------------------------------------------------
    Public Structure TDBFh
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4), VBFixedArray(4)> _
        Public lupdt As Byte()

        Public Rcount As Integer

        Public hsize As Integer

        Public recnm As Integer

        Public fHdl As Integer

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=260), VBFixedArray(260)> _
        Public Temp As Byte()

        ''' <summary>
        ''' Structure array fields start as Nothing and VB never calls this for you, so the byte
        ''' arrays of any TDBFh variable exist only after it runs; ReDim replaces them, so calling
        ''' it again drops their contents.
        ''' </summary>
        Public Sub Initialize()
            ReDim lupdt(4)
            ReDim Temp(260)
        End Sub
    End Structure

    ''' <summary>
    ''' Holds one record as a single opaque block of bytes; nothing in this module splits it into
    ''' fields.
    ''' </summary>
    Public Structure TThLog

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3927), VBFixedArray(3927)> _
        Public Qso As Byte()

        Public Sub Initialize()
            ReDim Qso(3927)
        End Sub
    End Structure

    ''' <summary>
    ''' Passed ByRef to idx_open, idx_close, idx_search and the idx_ movement functions; as with
    ''' TDBFh, field order is the native layout and Temp exists only after Initialize.
    ''' </summary>
    Public Structure TIDXh

        Public p As Integer

        Public fHdl As Integer

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=260), VBFixedArray(260)> _
        Public Temp As Byte()

        Public Sub Initialize()
            ReDim Temp(260)
        End Sub
    End Structure

    Public Structure TJccgMas

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=55), VBFixedArray(55)> _
        Public buff As Byte()

        Public Sub Initialize()
            ReDim buff(55)
        End Sub
    End Structure

    ''' <summary>
    ''' The THW2VBNET.dll entries take Integer handles by value, so apart from return values only
    ''' the ByRef parameters of THW_update and THW_append and the StringBuilder buffers carry data
    ''' back.
    ''' </summary>
    Public Declare Function InitHamlogDLL _
        Lib "THW2VBNET.dll" () As Integer

    Public Declare Sub DoneHamlogDLL _
        Lib "THW2VBNET.dll" ()

    ''' <summary>
    ''' LPStr sends f as a null-terminated ANSI copy in the system code page, so characters that
    ''' page cannot represent arrive altered.
    ''' </summary>
    Public Declare Function HamlogOpen _
        Lib "THW2VBNET.dll" (ByVal handle As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal f As String, ByVal v As Integer) As Integer

    Public Declare Sub HamlogClose _
        Lib "THW2VBNET.dll" (ByVal handle As Integer, ByVal i As Integer)

    Public Declare Function THW_update _
        Lib "THW2VBNET.dll" (ByVal handle1 As Integer, ByVal handle2 As Integer, ByVal r As Integer, ByVal p As Integer, ByRef m As Integer) As Integer

    Public Declare Function THW_read _
        Lib "THW2VBNET.dll" (ByVal handle As Integer, ByVal n As Integer, ByVal i As Integer) As Integer

    Public Declare Function THW_append _
        Lib "THW2VBNET.dll" (ByVal handle As Integer, ByVal n As Integer, ByRef i As Integer) As Integer

    Public Declare Function THW_skip _
        Lib "THW2VBNET.dll" (ByVal handle As Integer, ByVal n As Integer, ByVal i As Integer) As Integer

    Public Declare Function THW_seek _
        Lib "THW2VBNET.dll" (ByVal handle As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal s As String, ByVal i As Integer) As Integer

    Public Declare Function THW_top _
        Lib "THW2VBNET.dll" (ByVal handle As Integer, ByVal i As Integer) As Integer

    Public Declare Function THW_btm _
        Lib "THW2VBNET.dll" (ByVal handle As Integer, ByVal i As Integer) As Integer

    Public Declare Function THW_flush _
        Lib "THW2VBNET.dll" (ByVal handle As Integer) As Integer

    Public Declare Function dbf_read_Master _
        Lib "THW2VBNET.dll" (ByVal handle As Integer, ByVal n As Integer, ByVal i As Integer) As Integer

    ''' <summary>
    ''' A Declare Boolean is marshalled as a four-byte Win32 BOOL, nonzero for True.
    ''' </summary>
    Public Declare Function dbf_rcount _
        Lib "THW2VBNET.dll" (ByVal handle As Integer, ByVal isQSO As Boolean) As Integer

    ''' <summary>
    ''' The StringBuilder is filled in place from a native buffer sized by its capacity, so
    ''' buffersize should not exceed that capacity; readbuffer's 1000 is the limit when it is
    ''' passed.
    ''' </summary>
    Public Declare Function THWVB_ReadBuffer _
        Lib "THW2VBNET.dll" (<MarshalAs(UnmanagedType.LPStr)> ByVal s As StringBuilder, ByVal buffersize As Integer, ByVal handle As Integer, ByVal index As Integer) As Integer

    ''' <summary>
    ''' i is a 16-bit Short, so an Integer argument above 32767 throws OverflowException on
    ''' conversion.
    ''' </summary>
    Public Declare Function THWVB_SetBuffer _
        Lib "THW2VBNET.dll" (ByVal handle As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal s As String, ByVal i As Short) As Integer

    Public Declare Function THWVB_CopyBuffer _
        Lib "THW2VBNET.dll" (ByVal handle_dst As Integer, ByVal handle_src As Integer) As Integer

    Public Declare Function THWVB_ReadMasterBuffer _
        Lib "THW2VBNET.dll" (<MarshalAs(UnmanagedType.LPStr)> ByVal s As StringBuilder, ByVal buffersize As Integer, ByVal handle As Integer, ByVal index As Integer) As Integer

    ''' <summary>
    ''' Each THW_ constant is a distinct single bit, as are IsQSOdata and the two RMKS values, so
    ''' they can be combined with Or; IsQSOdata and KAKUNIN_NO share the value &amp;H10.
    ''' </summary>
    Public Const IsQSOdata As Integer = &H10

    Public Const THW_ENTER As Integer = &H10000

    Public Const THW_FOCUS As Integer = &H20000

    Public Const THW_SAVEBOX_ON As Integer = &H40000

    Public Const THW_SAVEBOX_OFF As Integer = &H80000

    Public Const THW_APPLIHWND As Integer = &H100000

    Public Const THW_RMKS_RIGHT As Integer = &H20

    Public Const THW_RMKS_LEFT As Integer = &H40

    Public Const THW_SHUUSEI_WIN As Integer = &H200000

    Public Const THW_SHUUSEIWIN4 As Integer = &H400000

    Public strBuffer As New StringBuilder

    Public readbuffer As New StringBuilder(1000)

    ''' <summary>
    ''' Counts bytes, not characters, in code page 932: "ABC" gives 3, and a kana such as "あ", two
    ''' bytes there, gives 2, which suits byte-length fields such as cbData.
    ''' </summary>
    Public Function LenB(str As String) As Integer
        Return Encoding.GetEncoding(932).GetByteCount(str)
    End Function
    '-------------------------------------------------
    ' 着信
    '-------------------------------------------------
    Public Const WM_COPYDATA As Integer = &H4A

    Public Const WM_CLOSE As Long = &H10

    Public Const WM_COMMAND As Integer = &H111

    Public Const BN_CLICKED As Long = 0

    ''' <summary>
    ''' Dim makes structure fields Public; dwData is IntPtr so it matches pointer size in 32- and
    ''' 64-bit processes, and lpData is marshalled as a pointer to an ANSI copy of the string, whose
    ''' byte length belongs in cbData.
    ''' </summary>
    Public Structure COPYDATASTRUCT
        Dim dwData As IntPtr
        Dim cbData As Integer
        Dim lpData As String
    End Structure

    <DllImport("user32.dll", EntryPoint:="FindWindow")> _
    Public Function FindWindow( _
    ByVal lpClassName As String, _
    ByVal lpWindowName As String _
    ) As IntPtr
    End Function

    ''' <summary>
    ''' lParam is ByRef, so the address of the marshalled structure is sent; SendMessage waits until
    ''' the target window has handled the message before returning.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessage")> _
    Public Function SendMessage( _
   ByVal hWnd As IntPtr, _
   ByVal Msg As Integer, _
   ByVal wParam As IntPtr, _
   ByRef lParam As COPYDATASTRUCT _
   ) As IntPtr
    End Function

    Public cmmd As Integer
    Public Hwnd1 As Integer
    Public Hwnd2 As Integer
    Public cds As COPYDATASTRUCT
    <VBFixedString(256)> Public cbuff As String

    <DllImport("user32.dll", EntryPoint:="SetForegroundWindow")> _
    Public Function SetForegroundWindow(ByVal wnd As Integer) As IntPtr
    End Function
    '-------------------------------------------------
    ' add 08/23
    ' 仕様：交信記録を読み込み、鍵を作成する
    '-------------------------------------------------
    Public rd As Integer

    Public sd As Integer

    Public mes As Integer

    Public Dchk As Integer

    Public Tchk As Integer

    Public Inid As Integer

    Public Rno As Integer

    Public recno As Integer

    Public recno_mae As Integer

    Public recno_ato As Integer

    Public success As Integer

    Public datastring As String

    Public tth As TDBFh

    Public Th As TDBFh

    Public log As TThLog

    Public THindx As TIDXh

    Public TJccgMas_ As TJccgMas

    Public Th1 As Integer = 0
    Public Th2 As Integer = 1

    Private Vsd As Integer
    Private Vrecno As Integer
    Public Declare Function MakeIndex _
        Lib "Hamlog50.dll" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef s As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef k As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef i As String) As Integer

    Public Declare Function idx_open _
        Lib "Hamlog50.dll" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef s As String, ByRef p As TIDXh) As Integer

    Public Declare Sub idx_close _
        Lib "Hamlog50.dll" (ByRef p As TIDXh)

    Public Declare Function dbf_open _
        Lib "Hamlog50.dll" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef s As String, ByRef d As TDBFh) As Integer

    Public Declare Sub dbf_close _
        Lib "Hamlog50.dll" (ByRef d As TDBFh)

    ''' <summary>
    ''' Overloads the THW2VBNET.dll dbf_rcount by parameter type: a TDBFh argument binds to this
    ''' Hamlog50.dll entry, an Integer and Boolean to the other.
    ''' </summary>
    Public Declare Function dbf_rcount _
        Lib "Hamlog50.dll" (ByRef d As TDBFh) As Integer

    Public Declare Function idx_search _
        Lib "Hamlog50.dll" (ByRef p As TIDXh, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef s As String, ByVal l As Integer) As Integer

    ''' <summary>
    ''' Like idx_next and idx_search, these three take p ByRef, so the library moves the caller's
    ''' TIDXh.
    ''' </summary>
    Public Declare Function idx_back _
        Lib "Hamlog50.dll" (ByRef p As TIDXh) As Integer

    Public Declare Function idx_top _
        Lib "Hamlog50.dll" (ByRef p As TIDXh) As Integer

    Public Declare Function idx_bottom _
        Lib "Hamlog50.dll" (ByRef p As TIDXh) As Integer

    Public Declare Function SetDbsShare _
        Lib "Hamlog50.dll" (ByVal i As Integer) As Boolean

    Public Declare Function idx_next _
        Lib "Hamlog50.dll" (ByRef p As TIDXh) As Integer

    ''' <summary>
    ''' Suspends the calling thread; on the UI thread the window stops responding for that many
    ''' milliseconds.
    ''' </summary>
    Public Declare Sub Sleep _
        Lib "kernel32" (ByVal milliseconds As Integer)

    Public Const KAKUNIN_NO As Integer = &H10

    Private c As Integer
    Private cc As Integer
    Private sc As Integer
    Private key_ As String
    Private get_calls As String
    Public get_idx_Date_search_start_rec As Integer
    Public get_idx_Date_search_end_rec As Integer
    Private Hamlog_hdb_path As String
    Public in_file_hdb As String
    Public out_file As String
    Public out_Folder As String

    Public hdb_out_hani As String
    ''' <summary>
    ''' hdb_dat(17) declares 18 elements, indexes 0 to 17.
    ''' </summary>
    Private hdb_dat(17) As String

    Public ProgressBar1_fp As Integer

    Public count_file_rec As Integer   '検索件数
    Public count_file_rec_filename As String   '検索件数　

    Public Kyoyu_flag As Integer
    Public KenSaku_Windows_flag As Integer
    Public LineCount As Integer = 0
    Public f As String
    Public rec As Integer
    Public rec_start As Integer
    Public rec_end As Integer
    Public fp0 As Integer
    Public fpp1 As Integer
    Public fpp2 As Integer
    Public QSL_Q As String
    Public QSL_S As String
    Public QSL_L As String
    Public QSL_c As String
    Public QSL_not_str As String
    Public yy_c As String
    Public hhmm_c As String
    Public ymd_utc As String
    Public hhmm_utc As String
    Public ymd_jst As String
    Public hhmm_jst As String
    Public qsl_r As String

    Public yyyy_h_utc As String
    Public mm_h_utc As String
    Public dd_h_utc As String
    Public hhmm_h_utc As String

    Public yyyy_h_utc_s As String
    Public mm_h_utc_s As String
    Public dd_h_utc_s As String
    Public hhmm_h_utc_s As String
    Public yyyy_h_utc_e As String
    Public mm_h_utc_e As String
    Public dd_h_utc_e As String
    Public hhmm_h_utc_e As String

    Public ymd_utc_a As String
    Public hhmm_utc_a As String

    Public ymd_thw As String
    Public hhmm_thw As String
    Public ymd_thw_utc As String
    Public hhmm_thw_utc As String
    Public ymd_thw_jst As String
    Public hhmm_thw_jst As String
    Public call_thw As String
    Public sent_thw As String
    Public rcvd_thw As String
    Public freq_thw As String
    Public mode_thw As String
    Public code_thw As String
    Public gl_thw As String
    Public qsl_thw As String
    Public name_thw As String
    Public qth_thw As String
    Public rmks1_thw As String
    Public rmks2_thw As String
    Public dx_thw As String
End Module
