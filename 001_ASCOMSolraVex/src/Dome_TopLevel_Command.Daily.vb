Imports System.Math
Imports System.Runtime.InteropServices
Imports ASCOM.Utilities
Imports ASCOM
Imports ASCOM.Astrometry
Partial Module Dome_TopLevel_Command


#Region "Daily Operation Processor"
    'Mod 20 Dec.
    Public Sub Daily_Operation_Processor()
        Dim Current_Time_FileName_Script_Converted As Double


        If My.Settings.Def_Daily_Activate_Daily_Scripts = False Then Exit Sub  'Kui daily operation disb. siis tuleb välja
        'Leiame praeguse aja minutites
        Current_Time_FileName_Script_Converted = Convert_HH_MM_To_Double(Format(Now, "HH:mm"))
        Dim My_Date As Date = Now
        Dim Start_Script_On_Object_Rise_Offset As String
        Dim Finish_Script_On_Object_Set_Offset As String
        Start_Script_On_Object_Rise_Offset = My.Settings.Def_Daily_Start_On_Object_Rise_Offset
        Finish_Script_On_Object_Set_Offset = My.Settings.Def_Daily_Start_On_Object_Rise_Offset

        ' Old_Day_Number starts from the saved day number, so a restart on the same day keeps the
        ' start flag; the object is then worked out below, as it is when another one is selected.
        If Old_Day_Number <> DateAndTime.Now.DayOfYear Then 'Kui kontrolli tsükkel on käinud ühe päev  siis uuendame kõiki planeetide ajad ning jõudude asetused horizonati
            Old_Day_Number = DateAndTime.Now.DayOfYear
            My.Settings.Def_Daily_Start_Script_OldDayNumber = Old_Day_Number
            Planet = Get_Planet(My.Settings.Def_Daily_Object_Selector) 'Teeme päeva planeedi
            Calculate_Current_Sun_Moon_Position(Planet, My_Date)  'Leiame tema praeguse asimuudi ja kõrguuse
            My.Settings.Def_Daily_Start_Script_Was_Rised = False 'Uuendame Failing states
            My.Settings.Save()
            My.Settings.Reload()
            ' The cleared flag is also written to the driver profile, so the profile matches the
            ' settings.
            Config_Read_Write_to_Registry(myDome.DomeProfile, myDome.csDriverID, myDome.csDriverDescription, TReadWriteSelector.selSave) 'Salvestame True Olekud
        End If
        If Planet.Name Is Nothing OrElse Planet.Name <> Get_Planet(My.Settings.Def_Daily_Object_Selector).Name Then
            Planet = Get_Planet(My.Settings.Def_Daily_Object_Selector)
            Calculate_Current_Sun_Moon_Position(Planet, My_Date)
        End If
        'Leiame planeedi Rise = Start ja Set = Finihs

        Dim Start_Script_Activate_On_Object_Rise_OrSet_At As Double = 0
        Dim Finish_Script_Activate_On_Object_Rise_OrSet_At As Double = 0

        'Nuust loeme kas on aktivitu nupp sisse lülitatud, mitte siis ei liugu ükski osa ega käivitu
        If My.Settings.Def_Daily_Start_On_Object_Rise Then Start_Script_Activate_On_Object_Rise_OrSet_At = Planet.Rise_Time + Convert_HH_MM_To_Double(My.Settings.Def_Daily_Start_On_Object_Rise_Offset)
        If My.Settings.Def_Daily_Finish_On_Object_Set Then Finish_Script_Activate_On_Object_Rise_OrSet_At = Planet.Set_Time + Convert_HH_MM_To_Double(My.Settings.Def_Daily_Finish_On_Object_Set_Offset)
        ' The time-of-day targets are applied after the rise/set ones, so when both are enabled
        ' the fixed time wins. Keep this order.
        If My.Settings.Def_Daily_Start_On_Time Then Start_Script_Activate_On_Object_Rise_OrSet_At = Convert_HH_MM_To_Double(My.Settings.Def_Daily_Start_On_Time_Offset)
        If My.Settings.Def_Daily_Finish_On_Time Then Finish_Script_Activate_On_Object_Rise_OrSet_At = Convert_HH_MM_To_Double(My.Settings.Def_Daily_Finish_On_Time_Offset)

        If My.Settings.Def_Daily_Start_On_Time Or My.Settings.Def_Daily_Start_On_Object_Rise Then  'Kui enemalt ühte nuppu on sisse lülitatud siis saab skript alguse rise või on ajast sõlltuv 
            ' Because the test is >= and not equality, a driver started after the target still
            ' fires once that day. With a 06:30 target and a first call at 09:00, it fires at
            ' once.
            If Current_Time_FileName_Script_Converted >= Start_Script_Activate_On_Object_Rise_OrSet_At And My.Settings.Def_Daily_Start_Script_Was_Rised = False Then 'Kui praegune aeg on sobiv ja skript pole käivitunud
                If Daily_Start_On_Week_Day() Then
                    My.Settings.Def_Daily_Start_Script_Was_Rised = True  'Fiksime false
                    ' The finish flag is cleared only when a start fires, so each finish runs at
                    ' most once per start.
                    My.Settings.Def_Daily_Finish_Script_Was_Rised = False
                    My.Settings.Save()
                    My.Settings.Reload()
                    Config_Read_Write_to_Registry(myDome.DomeProfile, myDome.csDriverID, myDome.csDriverDescription, TReadWriteSelector.selSave) 'Salvestame True Olekud

                    ExecuteScript_PreSet("Daily_Start")
                    If My.Settings.Def_Daily_Telescope_Slew_To_Object Then
                        Global_Telescope_Connect()
                        Global_Telescope_Park_Off()

                        'Mod 20 Dec.
                        Planet = Get_Planet(My.Settings.Def_Daily_Object_Selector) 'Teeme päeva planeedi
                        Calculate_Current_Sun_Moon_Position(Planet, My_Date)  'Leiame tema praeguse asimuudi ja kõrguuse

                        ' The slew is queued as a dome action, not run here.
                        DomeAction_List_Add_Command(CardIo.TAction.Info_Scope_GoToRaDec, Planet.Ra, Planet.Dec, "")
                    End If
                End If
                ' This returns whenever the start time has passed and the start flag is clear,
                ' even on a disabled weekday. Start and finish therefore never fire in the same
                ' call.
                Exit Sub
            End If
        End If
        'Nüüd vaatame kuidas käitume kui skriti lõppeb kas ajapunkt on saabunud või object on sunriselauses kui ka lõppeb
        If My.Settings.Def_Daily_Finish_On_Time Or My.Settings.Def_Daily_Finish_On_Object_Set Then 'Kui on vajutatud suvanda peale siis lõppeb object set kui aeg siis aeg
            If Current_Time_FileName_Script_Converted >= Finish_Script_Activate_On_Object_Rise_OrSet_At And (Finish_Script_Activate_On_Object_Rise_OrSet_At >= Start_Script_Activate_On_Object_Rise_OrSet_At Or Current_Time_FileName_Script_Converted < Start_Script_Activate_On_Object_Rise_OrSet_At) And My.Settings.Def_Daily_Finish_Script_Was_Rised = False Then 'Kui praegune aeg on sobiv ja skript pole käivitunud
                If Daily_Start_On_Week_Day() = True Then 'Kontrollime kas on täna aktiivne
                    My.Settings.Def_Daily_Finish_Script_Was_Rised = True  'Fiksime false
                    My.Settings.Save()
                    My.Settings.Reload()
                    Config_Read_Write_to_Registry(myDome.DomeProfile, myDome.csDriverID, myDome.csDriverDescription, TReadWriteSelector.selSave) 'Salvestame True Olekud
                    ExecuteScript_PreSet("Daily_Finish")
                End If
            End If
        End If
        '------------ Kontrollime aega et kas skript loaks hh_mm ----------------------------------------------------------------------------------
        Dim Current_Time_FileName_Script As String = Format(Now, "HH_mm")

        ' The script name is the current minute, e.g. 21:05 gives "21_05". It fires only when the
        ' flag is clear and this minute differs from the last fired one.
        If Daily_Start_On_Week_Day() And My.Settings.Def_Daily_HH_MM_Script_Was_Rised = False And Current_Time_FileName_Script_Old <> Current_Time_FileName_Script Then 'Täna ongi aktiivne
            My.Settings.Def_Daily_HH_MM_Script_Was_Rised = True
            Current_Time_FileName_Script_Old = Current_Time_FileName_Script
            My.Settings.Save()
            My.Settings.Reload()
            ExecuteScript_PreSet(Current_Time_FileName_Script)
        End If

        ' This clears the flag only after the minute has moved past the last fired one, so the
        ' next call in that new minute can fire. If a minute gets just one call, that minute is
        ' skipped: one call per minute fires 21:05, skips 21:06 and fires 21:07.
        If Daily_Start_On_Week_Day() And Current_Time_FileName_Script_Old <> Current_Time_FileName_Script Then
            My.Settings.Def_Daily_HH_MM_Script_Was_Rised = False
            My.Settings.Save()
            My.Settings.Reload()
        End If

    End Sub

    ''' <summary>
    ''' This returns the setting's checkbox for the current local weekday.
    ''' </summary>
    Public Function Daily_Start_On_Week_Day() As Boolean
        Daily_Start_On_Week_Day = False
        Select Case Now.DayOfWeek
            Case DayOfWeek.Monday
                Daily_Start_On_Week_Day = My.Settings.Def_Daily_Day_Monday
            Case DayOfWeek.Tuesday
                Daily_Start_On_Week_Day = My.Settings.Def_Daily_Day_Tuesday
            Case DayOfWeek.Wednesday
                Daily_Start_On_Week_Day = My.Settings.Def_Daily_Day_Wednesday
            Case DayOfWeek.Thursday
                Daily_Start_On_Week_Day = My.Settings.Def_Daily_Day_Thursday
            Case DayOfWeek.Friday
                Daily_Start_On_Week_Day = My.Settings.Def_Daily_Day_Friday
            Case DayOfWeek.Saturday
                Daily_Start_On_Week_Day = My.Settings.Def_Daily_Day_Saturday
            Case DayOfWeek.Sunday
                Daily_Start_On_Week_Day = My.Settings.Def_Daily_Day_Sunday
        End Select
    End Function

#End Region


#Region "Sun Moon Position Calculations"

    ''' <summary>
    ''' Rise_Time and Set_Time hold what EventTimes returned, or zero if that lookup failed.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Structure Planet_Struct
        Dim Name As String  'Oletame et on Moon
        Dim Number As Body
        Dim Type As ObjectType
        Dim EventType As EventType

        Dim Alt As Double
        Dim Az As Double
        Dim Ra As Double
        Dim Dec As Double


        Dim Rise_Time As Double
        Dim Set_Time As Double

    End Structure


    Public Function Get_Planet(ByVal Name As String) As Planet_Struct
        Dim New_Planet As New Planet_Struct

        ' Any name other than SUN or MOON, in any case, falls back to the Sun.
        Select Case Name.ToUpper
            Case "SUN"
                New_Planet.Name = "Sun"
                New_Planet.Number = Body.Sun
                New_Planet.Type = ObjectType.MajorPlanetSunOrMoon
                New_Planet.EventType = EventType.SunRiseSunset
            Case "MOON"
                New_Planet.Name = "Moon"
                New_Planet.Number = Body.Moon
                New_Planet.Type = ObjectType.MajorPlanetSunOrMoon
                New_Planet.EventType = EventType.MoonRiseMoonSet
            Case Else
                New_Planet.Name = "Sun"
                New_Planet.Number = Body.Sun
                New_Planet.Type = ObjectType.MajorPlanetSunOrMoon
                New_Planet.EventType = EventType.SunRiseSunset
        End Select
        Get_Planet = New_Planet
    End Function
    'Calculates a planet's position (Az, Alt, RA and Dec) at a given moments
    Public Sub Calculate_Current_Sun_Moon_Position(ByRef SunOrMoon As Planet_Struct, ByVal Current_Date As Date)


        'Setting up .net Astrometry components:  .NET Astrometry components for the Planet discipline (NOVAS 3.1 model)

        Dim Astrometry_Planet As New ASCOM.Astrometry.NOVASCOM.Planet
        Dim Astrometry_Site As New ASCOM.Astrometry.NOVASCOM.Site

        Dim Astrometry_Position_Vector As New ASCOM.Astrometry.NOVASCOM.PositionVector

        Dim Observer_Latitude As Double
        Dim Observer_Longitude As Double
        Dim Observer_Elevation As Double

        Observer_Latitude = Get_Site_Latitude_From_Settings()
        Observer_Longitude = Get_Site_Longitude_From_Settings()
        Observer_Elevation = Get_Site_Elevation_From_Settings()

        Astrometry_Planet.Name = SunOrMoon.Name
        Astrometry_Planet.Number = CInt(SunOrMoon.Number)
        Astrometry_Planet.Type = SunOrMoon.Type

        '--------------------"Populate Site parameters"-----------------------------------------------------

        With Astrometry_Site
            .Height = Observer_Elevation
            .Latitude = Observer_Latitude
            .Longitude = Observer_Longitude

            ' These are fixed pressure and temperature values for refraction, not read from any
            ' sensor.
            .pressure = 1000
            .temperature = 20
        End With

        '--------------------------------------------------------------------------------------------------

        Dim Current_Julian_Universal_Date As Double 'Julian Date | UT 

        ' DateLocalToJulian treats Current_Date as local time and returns the UT Julian date.
        Current_Julian_Universal_Date = ASCOMUtilitiesUtil.DateLocalToJulian(Current_Date)


        '-----------------Attempt to calculate HorizonCoordinates------------
        '--------------------------------------------------------------------

        'Compute low precision topocentric coordinates of date
        Astrometry_Position_Vector = Astrometry_Planet.GetLocalPosition(Current_Julian_Universal_Date, Astrometry_Site)
        'Compute full precision topocentric coordinates
        'Last parameter is whether or not to use high precision nutation calculations (Long computation time)    
        Astrometry_Position_Vector = Astrometry_Planet.GetTopocentricPosition(Current_Julian_Universal_Date, Astrometry_Site, True)

        SunOrMoon.Alt = Astrometry_Position_Vector.Elevation
        SunOrMoon.Az = Astrometry_Position_Vector.Azimuth
        SunOrMoon.Ra = Astrometry_Position_Vector.RightAscension
        SunOrMoon.Dec = Astrometry_Position_Vector.Declination
        '-----------------------------------

        'Calculate Suntime for Sunset and Sunrise
        Dim AstroUtil_Calculator As New ASCOM.Astrometry.AstroUtils.AstroUtils
        Dim EventList As New ArrayList

        Dim LocalUTCOffset As Double = ASCOMUtilitiesUtil.TimeZoneOffset
        ' EventTimes is given the opposite sign of TimeZoneOffset. Keep that sign in step if
        ' either call changes.
        Dim UTCOffeset As Double = -1 * LocalUTCOffset

        Dim Current_Day As Integer
        Dim Current_Month As Integer
        Dim Current_Year As Integer

        ' The event date comes from Now, not from Current_Date, so positions and rise/set times
        ' can belong to different days if a caller passes another date.
        Current_Day = Now.Day
        Current_Month = Now.Month
        Current_Year = Now.Year

        EventList = AstroUtil_Calculator.EventTimes(SunOrMoon.EventType, Current_Day, Current_Month, Current_Year, Observer_Latitude, Observer_Longitude, UTCOffeset)

        ' On any failure both times keep their earlier values. For a struct fresh from Get_Planet
        ' that is zero, so the start target becomes just the rise offset.
        Try
            If CInt(EventList(1)) > 0 Then SunOrMoon.Rise_Time = CDbl(EventList(3))
            If CInt(EventList(2)) > 0 Then SunOrMoon.Set_Time = CDbl(EventList(3 + CInt(EventList(1))))
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' This only changes settings in memory. Nothing here calls Save, so the caller must persist
    ''' the values.
    ''' </summary>
    Public Sub a_Heat_Card_2_0_Preset()
        My.Settings.Def_Temp_In_ActiveRelay1 = "none"
        My.Settings.Def_Temp_In_ActiveRelay2 = "none"
        My.Settings.Def_Temp_Out_ActiveRelay1 = "Rel_Shutter_2_Close"
        My.Settings.Def_Temp_Out_ActiveRelay2 = "Rel2"
        My.Settings.Def_Temp_In_Active_If_Biger_Lower = "none"
        My.Settings.Def_Temp_Out_Active_If_Biger_Lower = "Lower"
        My.Settings.Def_Temp_In_Treshold = "0"
        My.Settings.Def_Temp_Out_Treshold = "20"
        My.Settings.Def_Temp_In_Hist = "1"
        My.Settings.Def_Temp_Out_Hist = "1"
        My.Settings.Def_Relays_Name_10 = "Heat DM"
        My.Settings.Def_Relays_Name_14 = "Heat SM"
    End Sub
    Public Sub a_Heat_Card_2_1_Preset()
        My.Settings.Def_Temp_In_ActiveRelay1 = "Rel_Shutter_2_Open"
        My.Settings.Def_Temp_In_ActiveRelay2 = "none"
        My.Settings.Def_Temp_Out_ActiveRelay1 = "Rel_Shutter_2_Close"
        My.Settings.Def_Temp_Out_ActiveRelay2 = "Rel2"
        My.Settings.Def_Temp_In_Active_If_Biger_Lower = "Lower"
        My.Settings.Def_Temp_Out_Active_If_Biger_Lower = "Lower"
        My.Settings.Def_Temp_In_Treshold = "20" 'Heat shutter if temp under 20
        My.Settings.Def_Temp_Out_Treshold = "20"
        My.Settings.Def_Temp_In_Hist = "1"
        My.Settings.Def_Temp_Out_Hist = "1"
        My.Settings.Def_Relays_Name_10 = "Heat DM"
        My.Settings.Def_Relays_Name_14 = "Heat SM"
        My.Settings.Def_Relays_Name_13 = "Heat SB"
    End Sub

    ''' <summary>
    ''' This turns off every temperature and weather trigger and gives relays 10, 13 and 14 back
    ''' their non-heater names.
    ''' </summary>
    Public Sub a_Heat_Disable()
        My.Settings.Def_Temp_In_ActiveRelay1 = "none"
        My.Settings.Def_Temp_In_ActiveRelay2 = "none"
        My.Settings.Def_Temp_Out_ActiveRelay1 = "none"
        My.Settings.Def_Temp_Out_ActiveRelay2 = "none"
        My.Settings.Def_Temp_In_Active_If_Biger_Lower = "None"
        My.Settings.Def_Temp_Out_Active_If_Biger_Lower = "None"
        My.Settings.Def_Temp_In_Treshold = "0"
        My.Settings.Def_Temp_Out_Treshold = "0"
        My.Settings.Def_Temp_In_Hist = "1"
        My.Settings.Def_Temp_Out_Hist = "1"
        My.Settings.Def_Temp_Hum_Active_If_Biger_Lower = "None"
        My.Settings.Def_Temp_Weather_In_Active_If_Biger_Lower = "None"
        My.Settings.Def_Temp_Weather_Out_Active_If_Biger_Lower = "None"
        My.Settings.Def_Temp_CloudSensor_Active_If_Biger_Lower = "None"
        My.Settings.Def_Relays_Name_10 = "REL2"
        My.Settings.Def_Relays_Name_14 = "Shutter 2 Close"
        My.Settings.Def_Relays_Name_13 = "Shutter 2 Open"
    End Sub

#End Region

End Module
