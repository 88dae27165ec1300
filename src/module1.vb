Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System.Security.Cryptography
Module Module1

    Public Const FTID_SUCCESS As Short = 0

    Public Declare Function FTID_GetDeviceChipID Lib "FTChipID.DLL" (ByVal dwDeviceIndex As Integer, ByRef lpChipIDBuffer As Integer) As Integer
    Public inhibit_flag As Boolean
    Public program_inhibit_flag As Boolean
    Public ftid_Status As Integer
    Public ChipID As Integer
    Public LastChipID As Integer
    Public updateSQLRemoteUserandPassword_flag As Boolean
    Public run_once_flag As Short
    Public i As Short
    Public run_progs_manual As Short
    Public paused As Short
    Public flipflop As Short
    Public velocity As String
    Public velocity_hex As String
    Public velocity_changed_flag As Short
    Public error_count As Short
    Public loading_file As Short
    Public stroke_length As String

    Public current_program As String

    Public accel_hex As String
    Public accel As String

    Public moving As Short

    Public run As Short
    Public run_program As Short

    ''' <summary>
    ''' Playback phase for tmrAutoMode_Tick: 1 pullback, 2 wait for status, 3 move to position, 4
    ''' wait for status and dwell.
    ''' </summary>
    Public step_segment As Object

    Public position_hex As String
    Public parsed_position_hex As String
    Public parsed_pullback_position_hex As String
    Public zero_position_hex As String

    Public status_string_hex As String
    Public parsed_data As String
    Public x_position As Short
    Public cycles_per_min As Short

    Public selected_axis As Object

    Public response As String
    Public axis As String
    Public TIMEFLAG As Integer
    Public COMMANDSTRING As String
    Public flg_run As Object
    Public CancelFlag As Object

    Public lastdata
    Public lastdata2 As Integer

    ''' <summary>
    ''' An upper bound of 100 gives 101 entries. Step playback uses only indices 0 to 15.
    ''' </summary>
    Public myarray(100) As Short
    Public parsed_pullback_position_array(100) As String
    Public position_array(100) As String
    Public velocity_accel_array(100) As String
    Public steptime_array(100) As Integer
    Public array_index As Short
    ''' <summary>
    ''' Holds DateAndTime.Timer converted to an Integer, so the step start time is kept in whole
    ''' seconds.
    ''' </summary>
    Public steptime_start As Integer
    Public pausedtime As Integer
    Public program_time_temp As Short
    Public debounce As Short
    Public program_debounce As Short
    Public previous_command As String
    Public comm_type As Short
    Public raw As Double

    Public system_initialized As Boolean = False
    Public position_slider_mousedown_flag As Boolean = False
    Public selected_step As Integer = 0
    Public last_time As Double = 0
    Sub Main()
        run_once_flag = 0
        Call frmLorveraDisclaimer.Show()
        Call frmLorveraMain.Show()
        ' Runs the message loop until the main window is closed.
        Application.Run(frmLorveraMain)

    End Sub

    Sub parse_data(ByRef robocommand As String)
        Dim robocommands As String
        Dim checksum As Short
        Dim i As Short
        Dim byte1 As String
        Dim command_length As Short

        robocommands = robocommand
        checksum = 0
        command_length = Len(robocommands)
        For i = 1 To command_length
            ' The checksum is a Short, so the character codes must total at most 32767.
            checksum = checksum + Asc(Mid(robocommands, i, 1))


        Next 'i
        ' Takes the two's complement of the sum, and its last two hex digits make the checksum
        ' byte, so the codes plus the checksum total a multiple of 256. Example: "AB" sums to 131
        ' and gives "7D", since 131 + 125 = 256. An empty command sums to 0, whose Hex has a
        ' single digit, so Mid fails.
        robocommands = Hex((Not checksum) + 1)
        byte1 = Mid(robocommands, Len(robocommands) - 1, 2)
        ' The frame is STX, command, checksum, ETX, stored in parsed_data. robocommand itself is
        ' left unchanged.
        parsed_data = Chr(2) & robocommand & byte1 & Chr(3)

    End Sub

End Module
