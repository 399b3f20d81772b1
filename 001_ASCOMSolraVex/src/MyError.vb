' Turns numeric error codes into fixed-width text and keeps the current error code. Setting a
' nonzero code that differs from the last nonzero code appends a timestamped line to an error log
' file. That file sits in the same folder as the program log. Its path is worked out once and then
' cached, and appends are serialised by a lock. Each append runs after log.TruncateLog, and a
' failed write is swallowed.
Option Explicit On

Imports System

Public Class MyError

    ''' <summary>
    ''' Any code not listed gives "Unknown Error". Select Case matches by value, so the order of the
    ''' cases (5603 before 5602, 2000 before 1000) does not matter.
    ''' </summary>
    Public Function Error2Txt(ByVal value As UInt32) As String
        Dim str As String = ""

        Select Case value
            Case 0
                str = "No Error"

            Case 5000
                str = "Shutters Close On Cloud Sensor Safe Switch"
            Case 5001
                str = "Shutters Close On Rain Sensor Switch"
            Case 5002
                str = "Shutters Close On Free Input Signal"
            Case 5003
                str = "Shutters Close On No Power Sensor"
            Case 5004
                str = "Shutters Close On Low Dome Battery"
            Case 5005
                str = "Shutters Close On Low Shutter Battery"
            Case 5006
                str = "Shutters Close On Bad Weather Signal"
            Case 5007
                str = "Shutters Close On Lost USB Connection"
            Case 5008
                str = "Shutters Close On Lost Internet Connection"
            Case 5009
                ' Codes 5009 and 5010 append the current settings value. The text therefore shows
                ' the setting at lookup time, not at the time the error was raised.
                str = "Shutters Close On Too Long Shutter Open Time " & My.Settings.Def_CloseShutter_Automatically_Time_In_Hours_HH

            Case 5010
                str = "Shutters Close On Time " & My.Settings.Def_CloseShutter_Automatically_On_Time_HH_MM

            Case 5011
                str = "Shutters Close On Cloud Sensor Status from Cloud Sensor Log"

            Case 5601
                str = "You try open or close shutter when telescope is not in AtPark position"

            Case 5603
                str = "You try open shutter when Cloud Sensor is active"
            Case 5602
                str = "You try open shutter when Rain Sensor is active"

            Case 5604
                str = "You try open shutter when weather is bad"


            Case 1
                str = "Invalid Handle"
            Case 2
                str = "Card Not Found"
            Case 3
                str = "Card not Opened"
            Case 4
                str = "Card Io Error"
            Case 5
                str = "No Resources"
            Case 6
                str = "Bad Parameter"
            Case 7
                str = "Invalid Baud Rate"

            Case 8
                str = "Device Not Opened for Erase"
            Case 9
                str = "Device Not Opened for Write"
            Case 10
                str = "Failed To Write Device"
            Case 11
                str = "EEprom Read Failed"
            Case 12
                str = "EEprom Write Failed"
            Case 13
                str = "EEprom Erase Failed"
            Case 14
                str = "EEprom not present"
            Case 15
                str = "EEprom not programed"
            Case 16
                str = "Invalid Arguments"
            Case 17
                str = "FTDI Not Supported command"
            Case 18
                str = "FTDI - other error"

            Case 100
                str = "Card Not Connected"
            Case 101
                str = "Card Read Timeout"
            Case 102
                str = "Card Write Timeout"
            Case 103
                str = "Card Checksum Error"
            Case 104
                str = "Card Packet Length Error"
            Case 105
                str = "Card Function not Suported by Firmware"
            Case 106
                str = "Card Parameter Error"
            Case 107
                str = "Card Busy"
            Case 108
                str = "Card Authorisation Error"
            Case 109
                str = "Card To Fast Direction Change"
            Case 110
                str = "Card Function Not Supported"
            Case 111
                str = "Card Sync Error"
            Case 112
                str = "Card On StandBy Mode"

            Case 2000
                str = "Card Communication Conflict"

            Case 1000
                str = "Dome Rotate too Slow"

            Case 1101
                str = "Shutter 1 not start"
            Case 1102
                str = "Shutter 1 move too long"

            Case 1107
                str = "GoTo Az Not In Range"
            Case 1108
                str = "GoTo RotateAngle Not In Range"

            Case 1109
                str = "Dome Out Of Limits"


            Case 1110
                str = "Shutter 2 not start"
            Case 1111
                str = "Shutter 2 move too long"

            Case 5500
                str = "Shutters have to small Link Strange Value "

            Case 3001
                str = "Card Reconnect while try to Open Card"

            Case 4001
                str = "Telescope connect error"
            Case 4002
                str = "Telescope disconnect error"
            Case 4003
                str = "Telescope park error"
            Case 4004
                str = "Telescope unpark error"
            Case 4005
                str = "Telescope slew to Alt Az error"
            Case 4006
                str = "Telescope slew to Ra Dec error"

            Case 5502
                str = "Shutter link too low"
            Case 5503
                str = "Shutters Weather Protect"

            Case Else
                str = "Unknown Error"
        End Select

        ' Pads with spaces to 42 characters so the log columns line up, e.g. 0 gives "No Error"
        ' plus 34 spaces. Longer texts such as the 5601 message are kept whole, not cut.
        str = str.PadRight(42)
        Return str
    End Function

    ''' <summary>
    ''' m_Error_Num holds the current code. m_Error_Num_Old holds the last nonzero code and is used
    ''' to skip logging the same code twice in a row.
    ''' </summary>
    Private m_Error_Num As st_Errors = st_Errors._NoErrors
    Private m_Error_Num_Old As st_Errors = st_Errors._NoErrors
    Public set_error_inProgress As Boolean = False

    ''' <summary>
    ''' The setter stores any value, including 0, which clears the current error. Only nonzero
    ''' values can be logged or update the old code.
    ''' </summary>
    Public Property ErrorNum() As UInt32
        Get
            Return m_Error_Num
        End Get
        Set(ByVal value As UInt32)
            m_Error_Num = value

            If value <> 0 Then
                ' Because 0 leaves m_Error_Num_Old unchanged, the sequence 1000, 0, 1000 logs 1000
                ' once. The sequence 1000, 1101 logs both codes.
                If value <> 0 And (CType(m_Error_Num_Old, UInt32) <> value) Then
                    Me.AddToErrorLog(ErrorNum.ToString, card.ErrorInfo)
                End If
                m_Error_Num_Old = m_Error_Num
            End If

        End Set
    End Property


    Private m_Error_Log_FileName As String = ""
    ''' <summary>
    ''' Takes the folder of the program log file, as resolved by log.GetLogFileName from the setting
    ''' or its default, and joins it with the file-name part of DefaultProgramLogCardError.
    ''' </summary>
    Public Function GetErrorLogFileName() As String
        Dim out As String = My.Computer.FileSystem.GetParentPath(log.GetLogFileName(My.Settings.Def_Log_FileName, DefaultProgramLogFileName))
        Return out & "\" & My.Computer.FileSystem.GetName(DefaultProgramLogCardError)
    End Function

    Private AddToErrorLog_Lock As New Object
    Public Sub AddToErrorLog(ByVal ErrorNum As UInt32, ByVal errorInfo As String)
        ' Codes 0 and 33 are never written to the error log, whether the call comes from the
        ' ErrorNum setter or from elsewhere.
        If ErrorNum = 33 Or ErrorNum = 0 Then Exit Sub

        ' The lock keeps concurrent callers from interleaving the path caching, the truncation and
        ' the append.
        SyncLock AddToErrorLog_Lock

            Dim DATA_ERROR_LOG_FILE_NAME As String = ""
            ' The path is resolved only on the first call. Later changes to the log setting do not
            ' move the error log while this instance lives.
            If m_Error_Log_FileName = "" Then m_Error_Log_FileName = GetErrorLogFileName()
            DATA_ERROR_LOG_FILE_NAME = m_Error_Log_FileName

            ' The cached path goes through log.GetLogFileName again, with
            ' DefaultProgramLogCardError as its fallback, before truncation and writing.
            DATA_ERROR_LOG_FILE_NAME = log.GetLogFileName(DATA_ERROR_LOG_FILE_NAME, DefaultProgramLogCardError)
            log.TruncateLog(DATA_ERROR_LOG_FILE_NAME)
            ' Each line has the form "yyyy-MM-dd HH:mm:ss | description | info". The " | info"
            ' part is added only when errorInfo is not empty, and the line ends with a newline.
            Dim ErrorString As String = _
                Format(Now, "yyyy-MM-dd HH:mm:ss") & " | " + _
                Error2Txt(ErrorNum) + _
                IIf(errorInfo <> "", " | " & errorInfo, "") & vbNewLine

            Try
                ' Appends to the file (the True argument). Any exception is caught and dropped, so
                ' a failed write never reaches the property setter or other callers.
                My.Computer.FileSystem.WriteAllText(DATA_ERROR_LOG_FILE_NAME, ErrorString, True)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

End Class
