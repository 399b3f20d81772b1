''' <summary>
''' Runs dome scripts: a text file of one command per line, with up to two parameters each, is
''' parsed into a list of command records, and each record is then turned into a queued dome,
''' telescope, shutter, relay or wait action. RunScript drives the flow: ScriptExists checks for a
''' non-empty file, ScriptLoad parses it with ReadNextSpaceValue, and ScriptCommandProcesor walks
''' the list and queues the actions through Dome_TopLevel_Command. The shared fields expose the
''' running script's line, its position and a cancel flag, which are shared across all instances.
''' Script_Save_From_RichTextBox writes an edited script back to the same path that
''' GetScriptFileName builds.
''' </summary>
Public Class DomeScriptProcesor

    Structure TScriptLine
        Dim ScriptCommand As String
        Dim CommandParam1 As String
        Dim CommandParam2 As String
    End Structure
    Public Shared CurrentScriptName As String = ""
    Public Shared CurrentScriptLine As TScriptLine
    Public Shared CurrentLineNumber As Integer = 0
    Public Shared CancelScriptExecution As Boolean = False
    ''' <summary>
    ''' Parsed commands in file order. Only lines whose first token is not empty are stored, so the
    ''' count used in the progress text excludes blank lines.
    ''' </summary>
    Public m_Script As New List(Of TScriptLine)
    Public m_ScriptName As String = ""

    Public Property ScriptName() As String
        Get
            Return m_ScriptName
        End Get
        Set(ByVal value As String)
            m_ScriptName = value
        End Set
    End Property

    ''' <summary>
    ''' Removes and returns the first token of s, which is passed ByRef so repeated calls walk along
    ''' the line. For example, "GOTO 180" gives "GOTO" and leaves "180", and the next call gives
    ''' "180" and leaves "". When there is no text left, s(0) raises an error.
    ''' </summary>
    Private Function ReadNextSpaceValue(ByRef s As String) As String

        Dim p As Integer
        Dim param As String = ""

        ' This value is overwritten before it is used, by the quote branch or at the second
        ' IndexOf below.
        p = s.IndexOf(" ")

        s = s.Trim

        ''======================================Output between ' ' = do not trim
        If s(0) = "'" Then
            ' The search starts after the opening quote. The returned token keeps both quote
            ' marks, so spaces inside quotes stay in a single parameter.
            p = s.IndexOf("'", 1)
            param = s.Substring(0, p + 1)
            ' p + 2 skips the closing quote and one separator. For "'a b' X" (length 7), p is 4
            ' and 6 <= 7, so s becomes "X". For "'a b'" (length 5), 6 > 5 and s becomes "".
            If p + 2 <= Len(s) Then
                s = s.Substring(p + 2, Len(s) - p - 2).Trim
            Else
                s = ""
            End If
            Return param
        End If

        s = s.Trim

        param = ""
        p = s.IndexOf(" ")
        ' After Trim, p cannot be 0, so the only other case is -1: no space is left and the whole
        ' remainder is the last token.
        If p > 0 Then
            param = s.Substring(0, p)
            s = s.Substring(p + 1, Len(s) - p - 1)
            Return param
        Else
            param = s
            s = ""
            Return param
        End If

    End Function

    ''' <summary>
    ''' Parsed lines go into this instance's m_Script, while only the name is set on Script.
    ''' ScriptCommandProcesor(Script) reads Script.m_Script, so the two lists match only when the
    ''' same object is passed, as RunScript does.
    ''' </summary>
    Public Sub ScriptLoad(ByVal ScriptName As String, ByVal Script As DomeScriptProcesor)

        ' Errors do not stop the load. If the file is missing, the open fails and FileExists then
        ' skips the loop. If a line is blank, the error from ReadNextSpaceValue skips that
        ' assignment, cmd stays "" and the line is dropped.
        On Error Resume Next

        Dim fn As String
        Dim file As IO.StreamReader
        fn = GetScriptFileName(ScriptName)
        file = My.Computer.FileSystem.OpenTextFileReader(fn)

        Script.ScriptName = ScriptName

        If My.Computer.FileSystem.FileExists(fn) AndAlso file IsNot Nothing Then
            Do Until file.EndOfStream
                Dim cmd As String = ""
                Dim par1 As String = ""
                Dim par2 As String = ""
                Dim s As String
                s = file.ReadLine

                Dim b As TScriptLine = New TScriptLine

                ' Only the first three tokens are kept. Any further text on the line is ignored.
                cmd = ReadNextSpaceValue(s).Trim
                par1 = ReadNextSpaceValue(s).Trim
                par2 = ReadNextSpaceValue(s).Trim

                b.ScriptCommand = cmd
                b.CommandParam1 = par1
                b.CommandParam2 = par2

                If cmd <> "" Then
                    m_Script.Add(b)
                End If

                b = Nothing
            Loop

            file.Close()
            file = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Queues actions rather than running them. Each step adds an entry through
    ''' DomeAction_List_Add_Command and moves on without waiting for the hardware, so timing comes
    ''' from the queued WAIT and scope-wait actions.
    ''' </summary>
    Public Sub ScriptCommandProcesor(ByVal Script As DomeScriptProcesor)

        Dim meta_command_comment As String

        ' Resets the shared progress state so the counter and the cancel flag do not carry over
        ' from a previous run.
        CurrentLineNumber = 0
        CancelScriptExecution = False
        For Each sc As TScriptLine In Script.m_Script
            myDome.Mode = CardIO.TAction.Script_Execution

            CurrentScriptLine = sc

            CurrentLineNumber = CurrentLineNumber + 1

            ' Progress label attached to each queued action. The third of ten lines in script Open
            ' with command GOTO gives "3/10 | GOTO | Open".
            meta_command_comment = CStr(CurrentLineNumber) & "/" & CStr(Script.m_Script.Count) & " | " & sc.ScriptCommand & " | " & Script.ScriptName


            ' Commands are matched without regard to case because the command is upper-cased. An
            ' unknown command falls through without queuing anything and without an error.
            Select Case sc.ScriptCommand.ToUpper

                Case "GOTO"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Dome_GoToAzPosition, sc.CommandParam1, 0, meta_command_comment)

                Case "ENCGOTO"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Dome_GoToEncoderValue, sc.CommandParam1, 0, meta_command_comment)

                Case "STOP"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.DomeStop, 0, 0, meta_command_comment)

                Case "FINDHOME"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Dome_GoToHomePosition, 0, 0, meta_command_comment)

                Case "PARK"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Dome_GoToParkPosition, 0, 0, meta_command_comment)

                Case "DEROTATE"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Dome_Derotate, 0, 0, meta_command_comment)

                Case "SCOPECONNECT"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Info_Scope_Connect, 0, 0, meta_command_comment)

                Case "SCOPEDISCONNECT"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Info_Scope_Disconnect, 0, 0, meta_command_comment)

                Case "SCOPEPARK"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Info_Scope_Park, 0, 0, meta_command_comment)

                Case "SCOPEUNPARK"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Info_Scope_UnPark, 0, 0, meta_command_comment)

                Case "SCOPEGOTOALTAZ"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Info_Scope_GoToAltAz, sc.CommandParam1, sc.CommandParam2, meta_command_comment)

                Case "SCOPEGOTORADEC"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Info_Scope_GoToRaDec, sc.CommandParam1, sc.CommandParam2, meta_command_comment)

                Case "SCOPEWAITFOROPERATIONFINISH"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Info_Scope_Wait_For_Operation_Finish, sc.CommandParam1, sc.CommandParam2, meta_command_comment)

                Case "SCOPEHOME"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Info_Scope_Home, 0, 0, meta_command_comment)

                Case "SCOPEGOTOCURRENTMOONPOSITION"
                    ' The Moon's position is computed when the line is queued, using Now, not when
                    ' the slew is carried out. Its action is queued with an empty label.
                    Dim myMoon As Dome_TopLevel_Command.Planet_Struct = Dome_TopLevel_Command.Get_Planet("MOON")
                    Dome_TopLevel_Command.Calculate_Current_Sun_Moon_Position(myMoon, Now)
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Info_Scope_GoToRaDec, myMoon.Ra, myMoon.Dec, "")

                Case "SCOPEGOTOCURRENTSUNPOSITION"
                    ' The same applies to the Sun: its RA/Dec is fixed at queue time and the
                    ' action carries no progress label.
                    Dim mySun As Dome_TopLevel_Command.Planet_Struct = Dome_TopLevel_Command.Get_Planet("SUN")
                    Dome_TopLevel_Command.Calculate_Current_Sun_Moon_Position(mySun, Now)
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Info_Scope_GoToRaDec, mySun.Ra, mySun.Dec, "")

                Case "ScopeSetRates".ToUpper
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Info_Scope_SetRates, sc.CommandParam1, sc.CommandParam2, meta_command_comment)

                Case "SYNCSCOPE_ON"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Dome_SyncWithScope_On, 0, 0, meta_command_comment)

                Case "SYNCSCOPE_OFF"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Dome_SyncWithScope_Off, 0, 0, meta_command_comment)


                Case "GOTOTELESCOPEPOSITION"
                    ' This line does nothing when no telescope object is attached. Otherwise the
                    ' dome target is computed from the telescope's current pose, kept in
                    ' myDome.DomeGoToAz and queued as an azimuth move.
                    If Not myDome.Global_Telescope Is Nothing Then
                        myDome.DomeGoToAz = Astro32.raddeg(myDome.TelescopeToDomePosition(myDome.Global_Telescope.Alt, myDome.Global_Telescope.Az, myDome.Global_Telescope.HourAngle, myDome.Global_Telescope.Dec, myDome.Global_Telescope.SideOfPier, myDome.Global_Telescope.PartOfTheSky))
                        Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Dome_GoToAzPosition, myDome.DomeGoToAz, 0, meta_command_comment)
                    End If

                Case "SHUTTER1"
                    Dome_TopLevel_Command.myDomeShutter_Top_For_Scripts(1, sc.CommandParam1, sc.CommandParam2, meta_command_comment)

                Case "SHUTTER2"
                    Dome_TopLevel_Command.myDomeShutter_Top_For_Scripts(2, sc.CommandParam1, sc.CommandParam2, meta_command_comment)

                Case "RELAY"
                    ' Relay names in the script are mapped to relay indices by
                    ' Relay_Name_To_Relay. The second parameter is passed on as the on/off value.
                    Dim RelayIndex As Dome_TopLevel_Command.Relays = Dome_TopLevel_Command.Relay_Name_To_Relay(sc.CommandParam1)
                    Dome_TopLevel_Command.Relay_On_Off_ForScriptOperations(RelayIndex, sc.CommandParam2, meta_command_comment)

                Case "WAIT"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Wait, sc.CommandParam1, 0, meta_command_comment)

                Case "WEATHERPROTECT_ON"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Dome_Weather_Protect_On, 0, 0, meta_command_comment)

                Case "WEATHERPROTECT_OFF"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Dome_Weather_Protect_Off, 0, 0, meta_command_comment)

                Case "MESSAGE"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Message, sc.CommandParam1, sc.CommandParam2, meta_command_comment)

                Case "CARDRECONNECT"
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.CardReconnect, sc.CommandParam1, sc.CommandParam2, meta_command_comment)

                Case "Exit".ToUpper
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIO.TAction.Info_ProgramEnd, sc.CommandParam1, sc.CommandParam2, meta_command_comment)

            End Select


            ' The flag is checked only after each line has been queued, so a cancel still lets the
            ' current line be added. It is cleared here so the next run can start.
            If CancelScriptExecution Then
                CancelScriptExecution = False
                Exit For
            End If
        Next

    End Sub

    Public Function GetScriptFileName(ByVal ScriptName As String) As String
        ' Example: directory C:\Scripts and name Open give C:\Scripts\Open.txt. A relative directory is taken
        ' from the current folder (Mono finds a file by a backslashed name only in a full path).
        GetScriptFileName = IO.Path.GetFullPath(My.Settings.Def_Script_Directory & "\" & ScriptName & ".txt")
    End Function

    Public Sub Script_Save_From_RichTextBox(ByVal ScriptName As String, ByVal ScriptRichTextBox As RichTextBox)

        Dim fn As String

        fn = GetScriptFileName(ScriptName)


        Dim script As String = ""
        Dim l As Integer = 0
        ' Each line, including the last one, is followed by CRLF. l indexes Lines in parallel with
        ' the loop variable.
        For Each Line As String In ScriptRichTextBox.Lines
            script = script & ScriptRichTextBox.Lines(l) & vbCrLf
            l = l + 1
        Next

        ' Passing False overwrites any existing script with this name instead of appending to it.
        My.Computer.FileSystem.WriteAllText(fn, script, False)

    End Sub

    Public ReadOnly Property ScriptExists(ByVal ScriptName As String) As Boolean
        Get

            Dim fn As String
            Dim size As Long = 0
            fn = GetScriptFileName(ScriptName)
            ScriptExists = False

            ' A zero-byte file counts as missing, so RunScript skips empty scripts.
            If My.Computer.FileSystem.FileExists(fn) Then
                size = My.Computer.FileSystem.GetFileInfo(fn).Length
                If size > 0 Then
                    ' File is larger than 0 bytes
                    ScriptExists = True
                Else
                    ScriptExists = False
                End If
            End If
        End Get
    End Property

    Public Sub RunScript(ByVal Script As DomeScriptProcesor)
        If ScriptExists(Script.ScriptName) Then
            ' Clearing first prevents commands from an earlier run of this instance being queued
            ' again, because ScriptLoad only appends to the list.
            m_Script.Clear()
            ScriptLoad(Script.ScriptName, Script)
            ScriptCommandProcesor(Script)
        End If

    End Sub

End Class
