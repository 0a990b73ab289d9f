Imports System.IO

''' <summary>
''' Shared module state and helpers used across the forms: settings lookups read through
''' FileSetting, event-database schema and queries on frmMain.cnEventFile, placing and overall-group
''' calculations, licence loading, font loading, and cross-thread form calls. Every query here
''' builds its SQL as text, and values are passed through MSAccessSafe before they are added.
''' </summary>
Public Module modCommon

    ''' <summary>
    ''' Menu font, built once by LoadMenuFont and then reused, so the style passed on the first call
    ''' is the one kept.
    ''' </summary>
    Public fntMW As Font = Nothing
    ''' <summary>
    ''' Private font collection behind fntMW. LoadMWFont reads its first family, so LoadMenuFont
    ''' must have filled it before LoadMWFont builds a font from it.
    ''' </summary>
    Public fntColMW As Drawing.Text.PrivateFontCollection = Nothing
    Public iMenuFontSize As Integer = 25

    ''' <summary>
    ''' Column-header font, cached by LoadColumnHeaderFont in the same way as fntMW, using its own
    ''' collection and size.
    ''' </summary>
    Public fntColHdr As Font = Nothing
    Public fntColColHdr As Drawing.Text.PrivateFontCollection = Nothing
    Public iMenuFontColHdrSize As Integer = 20

    ''' <summary>
    ''' Browser form that runs on the separate STA thread started by OpenBrowserThread. It is
    ''' Nothing until OpenBrowserWindow runs on that thread.
    ''' </summary>
    Public frmBrowser As frmWebBrowser = Nothing
    Public strBrowserURL As String = ""
    ''' <summary>
    ''' Browser window geometry, computed by OpenBrowserThread from the main form before the thread
    ''' starts, so these values are already set when the browser form is created.
    ''' </summary>
    Public iBrowserX As Integer = 0
    Public iBrowserY As Integer = 0
    Public iBrowserWidth As Integer = 0
    Public iBrowserHeight As Integer = 0

    ''' <summary>
    ''' Registration form reference. InvokeSetMemberLookupData and ResetFrmRegLocation dereference
    ''' it without a null check, so it must be assigned before either is called.
    ''' </summary>
    Public frmReg As frmRegistration = Nothing
    Public slMemberLookupData As SortedList = Nothing
    ''' <summary>
    ''' Thread handle. OpenBrowserThread replaces it each time it starts the browser thread.
    ''' </summary>
    Public th As Threading.Thread = Nothing
   
    ''' <summary>
    ''' Reference to the main form, captured on the calling thread in OpenBrowserThread just before
    ''' the browser thread starts.
    ''' </summary>
    Public objMainRef As frmMain = Nothing

    Public slHeights As SortedList = Nothing   'Only loaded for DB query speed reasons

    Public Function GetApplicationBuild() As String

        Dim strAppBuild As String = ""

        Dim _objVerInfo As Version

        _objVerInfo = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version

        'Version
        If _objVerInfo.Major < 10 Then
            strAppBuild = strAppBuild & "0" & _objVerInfo.Major.ToString
        Else
            strAppBuild = strAppBuild & _objVerInfo.Major.ToString
        End If
        strAppBuild = strAppBuild & "."

        If _objVerInfo.Minor < 10 Then
            strAppBuild = strAppBuild & "0" & _objVerInfo.Minor.ToString
        Else
            strAppBuild = strAppBuild & _objVerInfo.Minor.ToString
        End If
        strAppBuild = strAppBuild & "."

        If _objVerInfo.Build < 10 Then
            strAppBuild = strAppBuild & "0" & _objVerInfo.Build.ToString
        Else
            strAppBuild = strAppBuild & _objVerInfo.Build.ToString
        End If

        _objVerInfo = Nothing

        ' The suffix is added only when one is set, so a normal build string has no trailing
        ' hyphen.
        If strRevSuffix <> "" Then
            strAppBuild = strAppBuild & "-" & strRevSuffix
        End If

        GetApplicationBuild = strAppBuild

    End Function

    ''' <summary>
    ''' Returns the value of the assembly's GuidAttribute. It returns an empty string when the
    ''' assembly has no such attribute, so callers must handle "" rather than Nothing.
    ''' </summary>
    Public Function GetAssemblyGuid() As String

        ' Get the Type object.
        Dim oCurrAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()

        ' Get the GuidAttribute value.
        Dim attributes() As Object = oCurrAssembly.GetCustomAttributes(GetType(System.Runtime.InteropServices.GuidAttribute), False)
        If attributes.Length > 0 Then
            ' Return the GuidAttribute's value.
            Return CType(attributes(0), System.Runtime.InteropServices.GuidAttribute).Value
        End If
        Return ""

    End Function

    ''' <summary>
    ''' Returns the score-calculation mode as a string. An explicit "ScoreCalc" setting wins. When
    ''' it is blank, the mode is "7" if "ProQualifier" is exactly "Y" and "5" otherwise.
    ''' GetScoreBounds treats every value other than "7", "9" and "11" the same as "5".
    ''' </summary>
    Public Function GetScoreCalcMode() As String

        Dim strScoreCalc As String = ""

        strScoreCalc = FileSetting("ScoreCalc", Chr(25))
        If Trim(strScoreCalc) = "" Then
            If Trim(FileSetting("ProQualifier", Chr(25))) = "Y" Then
                strScoreCalc = "7"
            Else
                strScoreCalc = "5"
            End If
        End If

        Return strScoreCalc

    End Function

    ''' <summary>
    ''' Returns the measurement-unit setting, defaulting to "I" when blank. mw_FormatHeight reads
    ''' the raw setting directly and so does not get this default.
    ''' </summary>
    Public Function GetMeasurementSystem() As String

        Dim strMeasurements As String = ""

        strMeasurements = Trim(FileSetting("MeasurementUnit", Chr(25)))
        If Trim(strMeasurements) = "" Then
            strMeasurements = "I"
        End If

        GetMeasurementSystem = strMeasurements

    End Function

    ''' <summary>
    ''' The on/off settings below all share one rule: only the trimmed value "1" turns the option
    ''' on, and any other text, including blank, leaves it off.
    ''' </summary>
    Public Function OverallOverride() As Boolean

        Dim bOverallOverride As Boolean = False
        Dim strOPT As String = ""

        strOPT = FileSetting("OverallOverride", Chr(25))
        If Trim(strOPT) = "1" Then bOverallOverride = True

        OverallOverride = bOverallOverride

    End Function

    ''' <summary>
    ''' Returns "1" or "0" as a string rather than a Boolean, so that callers can compare it with
    ''' "1" (GetScoreBounds does this).
    ''' </summary>
    Public Function GetDropHighLow() As String

        Dim strDropHighLow As String = ""
        strDropHighLow = FileSetting("DropHighLow", Chr(25))
        If Trim(strDropHighLow) <> "1" Then strDropHighLow = "0"
        GetDropHighLow = strDropHighLow

    End Function

    Public Function DisableTrueNoviceOveralls() As Boolean

        Dim bDisableTrueNoviceOveralls As Boolean = False
        Dim strOPT As String = ""

        strOPT = FileSetting("DisableTrueNoviceOveralls", Chr(25))
        If Trim(strOPT) = "1" Then bDisableTrueNoviceOveralls = True

        DisableTrueNoviceOveralls = bDisableTrueNoviceOveralls

    End Function

    Public Function DisableNoviceOveralls() As Boolean

        Dim bDisableNoviceOveralls As Boolean = False
        Dim strOPT As String = ""

        strOPT = FileSetting("DisableNoviceOveralls", Chr(25))
        If Trim(strOPT) = "1" Then bDisableNoviceOveralls = True

        DisableNoviceOveralls = bDisableNoviceOveralls

    End Function

    Public Function DisableMastersOveralls() As Boolean

        Dim bDisableMastersOveralls As Boolean = False
        Dim strOPT As String = ""

        strOPT = FileSetting("DisableMastersOveralls", Chr(25))
        If Trim(strOPT) = "1" Then bDisableMastersOveralls = True

        DisableMastersOveralls = bDisableMastersOveralls

    End Function

    Public Function IFBBProCardSwitches() As Boolean

        Dim bIFBBProCardSwitches As Boolean = False
        Dim strOPT As String = ""

        strOPT = FileSetting("IFBBProSwitches", Chr(25))
        If Trim(strOPT) = "1" Then bIFBBProCardSwitches = True

        IFBBProCardSwitches = bIFBBProCardSwitches

    End Function

    ''' <summary>
    ''' Returns the raw reports-date override with no default. An empty string means no override is
    ''' set.
    ''' </summary>
    Public Function GetReportsDateOverride() As String

        Dim strContestDate As String = ""

        strContestDate = FileSetting("ReportsDateOverride", Chr(25))
        Return strContestDate

    End Function

    ''' <summary>
    ''' Normalised to "1" or "0": any value other than a trimmed "1" becomes "0".
    ''' </summary>
    Public Function GetCreateOneScorecard() As String

        Dim strCreateOneScorecard As String = ""

        strCreateOneScorecard = FileSetting("CreateOneScorecard", Chr(25))
        If Trim(strCreateOneScorecard) <> "1" Then strCreateOneScorecard = "0"
        GetCreateOneScorecard = strCreateOneScorecard

    End Function

    Public Function AllAthletesDoRoutines() As String

        Dim strAllAthletesDoRoutines As String = ""

        strAllAthletesDoRoutines = FileSetting("AllAthletesDoRoutines", Chr(25))
        If Trim(strAllAthletesDoRoutines) <> "1" Then strAllAthletesDoRoutines = "0"
        AllAthletesDoRoutines = strAllAthletesDoRoutines

    End Function

    ''' <summary>
    ''' The reports-date override, when non-empty, replaces the contest date. Because this is a
    ''' plain string swap, both values are expected in the same text format that FormatDateEnglish
    ''' splits on "-".
    ''' </summary>
    Public Function GetContestDate() As String

        Dim strContestDate As String = ""

        If FileSetting("ReportsDateOverride", Chr(25)) <> "" Then
            strContestDate = FileSetting("ReportsDateOverride", Chr(25))
        Else
            strContestDate = FileSetting("ContestDate", Chr(25))
        End If

        Return strContestDate

    End Function

    ''' <summary>
    ''' Turns a year-month-day string split on "-" into an English long date. For example, parts
    ''' Y-07-04 give "July 4, Y", since the day goes through CInt(Val) and drops its leading zero.
    ''' Input that does not have exactly three parts returns "". A month outside 1 to 12 leaves the
    ''' month name empty, and the Trim calls then give just "4, Y".
    ''' </summary>
    Public Function FormatDateEnglish(ByVal strContestDate As String) As String

        Dim strDateParts() As String
        Dim strOut As String = ""

        strDateParts = Split(Trim(strContestDate), "-")
        If strDateParts.Length = 3 Then
            ' Val reads non-numeric text as 0, so a garbled month never throws here. It falls
            ' through the Select and produces no month name.
            Select Case CInt(Val(Trim(strDateParts(1))))
                Case 1
                    strOut = "January"
                Case 2
                    strOut = "February"
                Case 3
                    strOut = "March"
                Case 4
                    strOut = "April"
                Case 5
                    strOut = "May"
                Case 6
                    strOut = "June"
                Case 7
                    strOut = "July"
                Case 8
                    strOut = "August"
                Case 9
                    strOut = "September"
                Case 10
                    strOut = "October"
                Case 11
                    strOut = "November"
                Case 12
                    strOut = "December"
            End Select
            strOut = Trim(strOut) & " " & CStr(CInt(Val(strDateParts(2))))
            ' The year is added last, after the comma, even though it is the first part of the
            ' input.
            strOut = Trim(strOut) & ", " & CStr(CInt(Val(strDateParts(0))))
        End If

        FormatDateEnglish = strOut

    End Function

    ''' <summary>
    ''' Adds the score columns to MW_Registrations, creating only those missing from the current
    ''' column list, so repeated calls change nothing. Commands run on the override connection when
    ''' one is given, and on frmMain.cnEventFile otherwise. Any failed ALTER TABLE throws to the
    ''' caller, and columns added before the failure stay in place.
    ''' </summary>
    Public Sub AddStatsColumns(Optional ByRef cnEventFile_Override As OleDb.OleDbConnection = Nothing)

        Dim cm As New System.Data.OleDb.OleDbCommand
        Dim slColumns As SortedList

        Dim strStatColumnOverall As String = "ValroDex_Score"
        Dim strStatColumnOverallValue As String = "ValroDex_Overall"
        Dim strStatColumnOverallScore As String = "ValroDex_Overall_Score"

        Dim strStatColumnJ1 As String = "ValroDex_Judge1"
        Dim strStatColumnJ2 As String = "ValroDex_Judge2"
        Dim strStatColumnJ3 As String = "ValroDex_Judge3"
        Dim strStatColumnJ4 As String = "ValroDex_Judge4"
        Dim strStatColumnJ5 As String = "ValroDex_Judge5"
        Dim strStatColumnJ6 As String = "ValroDex_Judge6"
        Dim strStatColumnJ7 As String = "ValroDex_Judge7"
        Dim strStatColumnJ8 As String = "ValroDex_Judge8"
        Dim strStatColumnJ9 As String = "ValroDex_Judge9"
        Dim strStatColumnJ10 As String = "ValroDex_Judge10"
        Dim strStatColumnJ11 As String = "ValroDex_Judge11"

        Dim strStatColumnOverallJ1 As String = "ValroDex_Overall_Judge1"
        Dim strStatColumnOverallJ2 As String = "ValroDex_Overall_Judge2"
        Dim strStatColumnOverallJ3 As String = "ValroDex_Overall_Judge3"
        Dim strStatColumnOverallJ4 As String = "ValroDex_Overall_Judge4"
        Dim strStatColumnOverallJ5 As String = "ValroDex_Overall_Judge5"
        Dim strStatColumnOverallJ6 As String = "ValroDex_Overall_Judge6"
        Dim strStatColumnOverallJ7 As String = "ValroDex_Overall_Judge7"
        Dim strStatColumnOverallJ8 As String = "ValroDex_Overall_Judge8"
        Dim strStatColumnOverallJ9 As String = "ValroDex_Overall_Judge9"
        Dim strStatColumnOverallJ10 As String = "ValroDex_Overall_Judge10"
        Dim strStatColumnOverallJ11 As String = "ValroDex_Overall_Judge11"

        ' The connection is checked before the column list is read and before any ALTER TABLE
        ' commands are issued.
        OleDbCheckConnection()

        If cnEventFile_Override IsNot Nothing Then
            cm.Connection = cnEventFile_Override
        Else
            cm.Connection = frmMain.cnEventFile
        End If

        ' Looked up once. Columns added during this call are not re-read, so each name is checked
        ' against the state before the call.
        slColumns = GetOleDbColumns("MW_Registrations")

        If slColumns.ContainsKey(strStatColumnOverall) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverall & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If

        If slColumns.ContainsKey(strStatColumnOverallScore) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallScore & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If

        If slColumns.ContainsKey(strStatColumnOverallValue) = False Then
            ' The overall value column is the only one created narrower, at 20 characters; every
            ' other score column here holds up to 255.
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallValue & "] VARCHAR(20)"
            cm.ExecuteNonQuery()
        End If

        If slColumns.ContainsKey(strStatColumnJ1) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ1 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ2) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ2 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ3) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ3 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ4) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ4 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If

        If slColumns.ContainsKey(strStatColumnJ5) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ5 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ6) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ6 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ7) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ7 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ8) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ8 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ9) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ9 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ10) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ10 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ11) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ11 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If

        ' Per-round overall columns _R1 and _R2, followed by round-2 copies of all eleven judge
        ' columns.
        If slColumns.ContainsKey(strStatColumnOverall & "_R1") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverall & "_R1] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnOverall & "_R2") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverall & "_R2] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If

        If slColumns.ContainsKey(strStatColumnJ1 & "_R2") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ1 & "_R2] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ2 & "_R2") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ2 & "_R2] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ3 & "_R2") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ3 & "_R2] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ4 & "_R2") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ4 & "_R2] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If

        If slColumns.ContainsKey(strStatColumnJ5 & "_R2") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ5 & "_R2] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ6 & "_R2") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ6 & "_R2] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ7 & "_R2") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ7 & "_R2] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ8 & "_R2") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ8 & "_R2] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ9 & "_R2") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ9 & "_R2] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ10 & "_R2") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ10 & "_R2] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnJ11 & "_R2") = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnJ11 & "_R2] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If

        ' Judge columns used for the overall scoring, separate from the class judge columns above.
        If slColumns.ContainsKey(strStatColumnOverallJ1) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallJ1 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnOverallJ2) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallJ2 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnOverallJ3) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallJ3 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnOverallJ4) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallJ4 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnOverallJ5) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallJ5 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnOverallJ6) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallJ6 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnOverallJ7) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallJ7 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnOverallJ8) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallJ8 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnOverallJ9) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallJ9 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnOverallJ10) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallJ10 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If
        If slColumns.ContainsKey(strStatColumnOverallJ11) = False Then
            cm.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [" & strStatColumnOverallJ11 & "] VARCHAR(255)"
            cm.ExecuteNonQuery()
        End If

        ' Runs after every column has been added, so the new columns exist before RemoveAllNulls
        ' is called.
        RemoveAllNulls()

    End Sub

    ''' <summary>
    ''' Selects which value GetScoreBounds returns: Min gives the required-points count and Max
    ''' gives the high/low score.
    ''' </summary>
    Public Enum Score
        Min = 1
        Max = 2
    End Enum

    ''' <summary>
    ''' Maps the scoring mode and the drop-high-low option to a pair of values and returns the one
    ''' eBound asks for. Mode "5" gives 5/80, "7" gives 7/112, "9" gives 9/144 and "11" gives
    ''' 11/176. With drop-high-low on, modes 7, 9 and 11 all fall to 5/80, and mode 5 falls to 3/48.
    ''' In every pair the Max value is 16 times the Min value.
    ''' </summary>
    Public Function GetScoreBounds(ByVal eBound As modCommon.Score) As Integer

        Dim iRequiredPoints As Integer = 5
        Dim iHighLowScore As Integer = 80

        Select Case GetScoreCalcMode()

            Case "7"

                If GetDropHighLow() = "1" Then
                    iRequiredPoints = 5
                    iHighLowScore = 80
                Else
                    iRequiredPoints = 7
                    iHighLowScore = 112
                End If

            Case "9"

                If GetDropHighLow() = "1" Then
                    iRequiredPoints = 5
                    iHighLowScore = 80
                Else
                    iRequiredPoints = 9
                    iHighLowScore = 144
                End If

            Case "11"

                If GetDropHighLow() = "1" Then
                    iRequiredPoints = 5
                    iHighLowScore = 80
                Else
                    iRequiredPoints = 11
                    iHighLowScore = 176
                End If

            ' Covers mode "5" and any unrecognised mode string.
            Case Else

                If GetDropHighLow() = "1" Then
                    iRequiredPoints = 3
                    iHighLowScore = 48
                Else
                    iRequiredPoints = 5
                    iHighLowScore = 80
                End If

        End Select

        If eBound = Score.Min Then
            GetScoreBounds = iRequiredPoints
        Else
            GetScoreBounds = iHighLowScore
        End If


    End Function

    ''' <summary>
    ''' Combines two round scores, with round 2 counted double. For example, "10" and "7" give 10 +
    ''' 14 = 24. Non-numeric input counts as 0. GetPlacing's fitness mode triples the maximum bound
    ''' to match this formula.
    ''' </summary>
    Public Function CalculateFitnessScore(ByVal strRound1 As String, ByVal strRound2 As String) As Integer
        CalculateFitnessScore = CInt(Val(strRound1)) + (CInt(Val(strRound2)) * 2)
    End Function

    ''' <summary>
    ''' Start information that hands a file, folder, address or mail link to the desktop, which
    ''' opens it with its default program. Mono does that only through xdg-open, which takes the
    ''' path with forward slashes.
    ''' </summary>
    Public Function DesktopOpenInfo(ByVal strTarget As String) As ProcessStartInfo
        Return New ProcessStartInfo("xdg-open", """" & strTarget.Replace("\", "/") & """")
    End Function

    ''' <summary>
    ''' Opens the help site in the default handler, with an optional anchor added as an extra path
    ''' segment. If the launch fails, the exception is swallowed and nothing is shown.
    ''' </summary>
    Public Sub OpenDocumentation(Optional ByVal strAnchor As String = "")

        Dim strURL As String = ""

        strURL = "https://www.bridelia.example/stats"
        If Trim(strAnchor) <> "" Then
            strURL = strURL & "/" & strAnchor
        End If

        Try
            System.Diagnostics.Process.Start(DesktopOpenInfo(strURL))
        Catch ex As Exception
            ' Do Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Starts a helper executable from the Support folder next to the entry assembly, without
    ''' waiting for it to finish. An error box is shown if the file is missing.
    ''' </summary>
    Public Sub LiveSupport()

        Dim strFile As String = ""

        strFile = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly.Location) & "\Support\Bridelia Support.exe"
        If File.Exists(strFile) = True Then
            Shell(strFile, AppWinStyle.NormalFocus, False)
        Else
            MessageBox.Show("Bridelia Live Support Module not found", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    'May 2022 - Changes to consolidate Pro-Classes together
    Public Sub CalculateOverallScorecardsLists(ByRef colOverallClassOrder As Collection, ByRef slOverallClasses As SortedList, Optional ByVal bPartial As Boolean = False, Optional ByVal strShowClassOrder As String = "")

        ' Builds the overall groupings. Classes whose names reduce to the same overall name
        ' (through GetOverallName) are grouped. A group becomes an overall only when it contains
        ' more than one class code, and the Disable* settings can remove novice, true novice and
        ' masters groups. Results are added to the caller's collections in show order, and
        ' existing contents are kept.
        Dim strCategoryCode() As String
        Dim cm As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand
        Dim rs As System.Data.OleDb.OleDbDataReader
        Dim colClassOrder As Collection
        Dim slClasses As SortedList
        Dim slClassesHdr As SortedList
        Dim slAlreadyAdded As SortedList
        Dim strClasses As String
        Dim strCatCls As String
        Dim strHeaderCheck() As String
        Dim bValidOverall As Boolean

        Dim strShowClassOrderSplit() As String
        Dim strShowClassOrderWhere As String
        Dim strShowClassSelection As String

        cm.Connection = frmMain.cnEventFile

        ' In partial mode, strShowClassOrder holds one category per CRLF-separated line. Each line
        ' becomes an "[Category] = '...'" test, and the tests are joined with OR.
        If bPartial Then

            strShowClassOrderSplit = Split(strShowClassOrder, vbCrLf)
            strShowClassOrderWhere = ""
            For Each strShowClassSelection In strShowClassOrderSplit
                If Trim(strShowClassOrderWhere) <> "" Then
                    strShowClassOrderWhere = strShowClassOrderWhere & " OR "
                End If
                strShowClassOrderWhere = strShowClassOrderWhere & "[Category] = '" & modOleDb.MSAccessSafe(Trim(strShowClassSelection), True) & "'"
            Next
            ' Only registrations scoring at or below the maximum bound are included. Rows are
            ' ordered by show order and then by score, so the group order follows each class's
            ' first appearance in the show.
            cm.CommandText = "SELECT * FROM (SELECT [ShowSortOrder], [CPA_Class_Code], [CPA_Class], [ValroDex_Score] FROM [MW_Registrations] WHERE VAL([ValroDex_Score]) <= " & GetScoreBounds(Score.Max) & ") AS [MW_Regs] LEFT OUTER JOIN (SELECT [ClassCode], [ClassGroup] AS [Category], [ClassName] FROM [MW_Classes]) As [MW_Cls] ON [MW_Regs].[CPA_Class_Code] = [MW_Cls].[ClassCode] WHERE (" & strShowClassOrderWhere & ")ORDER BY [MW_Regs].[ShowSortOrder] ASC, VAL([MW_Regs].[ValroDex_Score]) ASC"

        Else
            cm.CommandText = "SELECT * FROM (SELECT [ShowSortOrder], [CPA_Class_Code], [CPA_Class], [ValroDex_Score] FROM [MW_Registrations] WHERE VAL([ValroDex_Score]) <= " & GetScoreBounds(Score.Max) & ") AS [MW_Regs] LEFT OUTER JOIN (SELECT [ClassCode], [ClassGroup] AS [Category], [ClassName] FROM [MW_Classes]) As [MW_Cls] ON [MW_Regs].[CPA_Class_Code] = [MW_Cls].[ClassCode] ORDER BY [MW_Regs].[ShowSortOrder] ASC, VAL([MW_Regs].[ValroDex_Score]) ASC"

        End If

        rs = cm.ExecuteReader

        slClasses = New SortedList
        slClassesHdr = New SortedList
        colClassOrder = New Collection
        slAlreadyAdded = New SortedList
        strCatCls = ""
        While rs.Read
            ' Each CPA_Class is handled once. Later rows of the same class are skipped, so a class
            ' code is added to its group a single time.
            If slClasses.ContainsKey(Trim(rs("CPA_Class").ToString)) = False Then
                strCatCls = Trim(Trim(rs("Category").ToString.ToUpper) & "|" & Trim(rs("ClassName").ToString.ToUpper))
                ' The key is "CATEGORY|CLASSNAME" in upper case, with weight and letter suffixes
                ' removed. For example, "BIKINI|OPEN CLASS A" becomes "BIKINI|OPEN".
                strCatCls = GetOverallName(strCatCls)
                If slClassesHdr.ContainsKey(strCatCls) Then
                    strClasses = slClassesHdr(strCatCls)
                    ' Class codes in a group are joined with "|". The final count of parts decides
                    ' whether the group qualifies as an overall.
                    strClasses = strClasses & "|" & Trim(rs("ClassCode").ToString)
                    slClassesHdr(strCatCls) = strClasses
                Else
                    slClassesHdr.Add(strCatCls, Trim(rs("ClassCode").ToString))
                End If
                If slAlreadyAdded.ContainsKey(strCatCls) = False Then
                    slAlreadyAdded.Add(strCatCls, strCatCls)
                    colClassOrder.Add(strCatCls)
                End If
                slClasses.Add(Trim(rs("CPA_Class").ToString), Trim(rs("CPA_Class").ToString))
            End If
        End While
        rs.Close()

        ' Runs in first-appearance order, so colOverallClassOrder keeps the show order while
        ' slOverallClasses is sorted by key.
        For Each strCatCls In colClassOrder

            strHeaderCheck = Split(slClassesHdr(strCatCls), "|")

            ' A group with a single class code has nothing to combine, so it is never added as an
            ' overall.
            If strHeaderCheck.Length > 1 Then

                strCategoryCode = Split(strCatCls, "|")
                If strCategoryCode.Length > 1 Then
                    bValidOverall = True
                    ' The Disable* tests look at the class-name half of the key.
                    ' StartsWith("NOVICE") does not match "TRUE NOVICE ...", so the two novice
                    ' switches stay independent.
                    If DisableTrueNoviceOveralls() AndAlso Trim(strCategoryCode(1)).ToUpper.StartsWith("TRUE NOVICE") Then bValidOverall = False
                    If DisableNoviceOveralls() AndAlso Trim(strCategoryCode(1)).ToUpper.StartsWith("NOVICE") Then bValidOverall = False
                    If DisableMastersOveralls() AndAlso Trim(strCategoryCode(1)).ToUpper.StartsWith("MASTERS") Then bValidOverall = False

                    If bValidOverall Then
                        colOverallClassOrder.Add(strCatCls)
                        slOverallClasses.Add(strCatCls, slClassesHdr(strCatCls))
                    End If
                Else
                    ' A key with no "|" part cannot be tested against the Disable* settings, so
                    ' the group is always added.
                    colOverallClassOrder.Add(strCatCls)
                    slOverallClasses.Add(strCatCls, slClassesHdr(strCatCls))
                End If

            End If


        Next

    End Sub

    ''' <summary>
    ''' Removes trailing class markers in a fixed order: a single letter A to J, then weight names,
    ''' then "CLASS". The order matters. "LIGHT HEAVYWEIGHT" is tested before "HEAVYWEIGHT" so that
    ''' no stray "LIGHT" is left behind. "OPEN LIGHTWEIGHT A" ends as "OPEN", but "OPEN A CLASS"
    ''' ends as "OPEN A", because the letter step has already passed when "CLASS" is removed.
    ''' </summary>
    Public Function GetOverallName(ByVal strCategoryClassName As String) As String

        Dim strOut As String = strCategoryClassName

        strOut = TrimIfEndContains(strOut, " A")
        strOut = TrimIfEndContains(strOut, " B")
        strOut = TrimIfEndContains(strOut, " C")
        strOut = TrimIfEndContains(strOut, " D")
        strOut = TrimIfEndContains(strOut, " E")
        strOut = TrimIfEndContains(strOut, " F")
        strOut = TrimIfEndContains(strOut, " G")
        strOut = TrimIfEndContains(strOut, " H")
        strOut = TrimIfEndContains(strOut, " I")
        strOut = TrimIfEndContains(strOut, " J")

        ' Each call removes at most one occurrence, and the match does not need a word boundary,
        ' so "X LIGHTWEIGHT" becomes "X" and "LIGHTWEIGHT" on its own becomes "".
        strOut = TrimIfEndContains(strOut, "BANTAMWEIGHT")
        strOut = TrimIfEndContains(strOut, "LIGHTWEIGHT")
        strOut = TrimIfEndContains(strOut, "WELTERWEIGHT")
        strOut = TrimIfEndContains(strOut, "MIDDLEWEIGHT")
        strOut = TrimIfEndContains(strOut, "LIGHT HEAVYWEIGHT")
        strOut = TrimIfEndContains(strOut, "SUPER HEAVYWEIGHT")
        strOut = TrimIfEndContains(strOut, "HEAVYWEIGHT")

        strOut = TrimIfEndContains(strOut, "LIGHTHEAVYWEIGHT")
        strOut = TrimIfEndContains(strOut, "SUPERHEAVYWEIGHT")

        strOut = TrimIfEndContains(strOut, " CLASS")
        strOut = TrimIfEndContains(strOut, "CLASS")

        Return strOut

    End Function

    ''' <summary>
    ''' Trims the input, removes strTrimEnd once if the text ends with it (ignoring case), then
    ''' trims again so that the following call sees no trailing space. The return type is not
    ''' declared, so the result is returned as Object.
    ''' </summary>
    Public Function TrimIfEndContains(ByVal strString As String, ByVal strTrimEnd As String)

        Dim strOut As String
        strOut = Trim(strString)
        If strOut.ToUpper.EndsWith(strTrimEnd.ToUpper) Then strOut = strOut.Substring(0, strOut.Length - strTrimEnd.Length)

        TrimIfEndContains = Trim(strOut)

    End Function

    ''' <summary>
    ''' Loads a licence file, decrypts it and checks it. When the four fields are present and today
    ''' falls within the effective-to-expiry range, the values are stored on frmMain and the licence
    ''' folder is saved as a setting. Otherwise an error box explains why. When no path is passed,
    ''' the user is asked for a file, and cancelling leads to the generic invalid-licence message.
    ''' </summary>
    Public Sub ApplyLicense(Optional ByVal objDialog As frmLicenseFile = Nothing, Optional ByVal strLicenseSpec As String = "")

        Dim arrayLicenseFileContents() As String
        Dim arrayLine() As String
        Dim srLicenseFile As StreamReader
        Dim strFileContents As String = ""
        Dim strDecryptedContents As String = ""
        Dim crypt As New clsMWcrypt
        Dim strLine As String
        Dim strContestCode As String = ""
        Dim strContestName As String = ""
        Dim strEffectiveDate As String = ""
        Dim strExpiryDate As String = ""
        ' Today is formatted yyyy-MM-dd so the licence dates can be compared as plain strings.
        ' This only works when the licence dates use the same zero-padded format.
        Dim strToday As String = Format(Now, "yyyy-MM-dd")

        If Trim(strLicenseSpec) = "" Then
            strLicenseSpec = browseForLicense(frmMain.strEventFileSpec)
        End If

        If Trim(strLicenseSpec) <> "" Then
            If File.Exists(strLicenseSpec) Then

                'Read File and Decrypt
                srLicenseFile = New StreamReader(strLicenseSpec)
                strFileContents = srLicenseFile.ReadToEnd()
                srLicenseFile.Close()
                strDecryptedContents = crypt.decrypt(strFileContents)
                crypt = Nothing

                'Parse License File
                arrayLicenseFileContents = Split(strDecryptedContents, "|")
                ' The decrypted text must split into exactly five "|" fields, and the first must
                ' be the version header. Anything else leaves all four values empty, and the
                ' generic error is shown.
                If arrayLicenseFileContents.Length = 5 Then
                    If arrayLicenseFileContents(0).ToString.ToUpper = "MW_LIC:1.0" Then
                        For Each strLine In arrayLicenseFileContents
                            arrayLine = Split(strLine, ":")
                            ' Each field is "KEY:VALUE". A value that itself contains ":" splits
                            ' into more than two parts and is ignored. The header field has no
                            ' key, so the Select does not match it.
                            If arrayLine.Length = 2 Then
                                Select Case Trim(arrayLine(0)).ToUpper
                                    Case "CCODE"
                                        strContestCode = Trim(arrayLine(1)).ToUpper
                                    Case "CNAME"
                                        ' The contest name is proper-cased. The two replacements
                                        ' afterwards restore abbreviations that proper-casing
                                        ' turns into mixed case.
                                        strContestName = StrConv(Trim(arrayLine(1)), vbProperCase, 0)
                                        strContestName = strContestName.Replace("Npc", "NPC").Replace("Cpa", "CPA")
                                    Case "EFF"
                                        strEffectiveDate = Trim(arrayLine(1)).ToUpper
                                    Case "EXP"
                                        strExpiryDate = Trim(arrayLine(1)).ToUpper
                                End Select
                            End If
                        Next
                    End If
                End If
            End If
        End If

        If Trim(strContestCode) <> "" And Trim(strContestName) <> "" And Trim(strEffectiveDate) <> "" And Trim(strExpiryDate) <> "" Then

            ' Both ends are inclusive: a licence that takes effect today, or expires today, is
            ' accepted.
            If Trim(strEffectiveDate) <= strToday And Trim(strExpiryDate) >= strToday Then

                'Apply License
                frmMain.strLicenseContestCode = Trim(strContestCode)
                frmMain.strLicenseContestName = Trim(strContestName)
                frmMain.strLicenseEffective = Trim(strEffectiveDate)
                frmMain.strLicenseExpiry = Trim(strExpiryDate)
                ' The licence file's folder is stored so that it can be reused later.
                frmMain.objSettings.AddOrUpdateSetting(clsSettings.SettingKey_MWEPath, System.IO.Path.GetDirectoryName(strLicenseSpec))    'Set Licence File Path as Directory
                If objDialog IsNot Nothing Then objDialog.Close()
                ' Lets pending window messages run, so the closed dialog is cleared before the
                ' caller continues.
                Application.DoEvents()

            Else

                If Trim(strEffectiveDate) > strToday Then
                    MessageBox.Show("License Invalid!" & vbCrLf & vbCrLf & "This License has not yet come into effect." & vbCrLf & "Please try again on or after: " & strEffectiveDate, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf Trim(strExpiryDate) < strToday Then
                    MessageBox.Show("License Invalid!" & vbCrLf & vbCrLf & "This License has expired.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If
        Else

            MessageBox.Show("Error: Invalid Bridelia Event License", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If
    End Sub

    ''' <summary>
    ''' Shows an open-file dialog for licence files. It starts in the event file's folder when that
    ''' file exists, and on the desktop otherwise. It returns "" when the user cancels.
    ''' </summary>
    Private Function browseForLicense(Optional ByVal strEventFileSpec As String = "") As String

        Dim strLicenseFileSpec As String = ""

        Dim dlgOpenLicense As OpenFileDialog = New OpenFileDialog
        With dlgOpenLicense
            .Title = "Open Bridelia Event License File"
            If Trim(strEventFileSpec) <> "" And File.Exists(strEventFileSpec) Then
                .InitialDirectory = System.IO.Path.GetDirectoryName(strEventFileSpec)

            Else
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            End If
            .Filter = "Bridelia Event License File (*.mwl)|*.mwl"

            'Show Open Dialog
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                strLicenseFileSpec = .FileName            'May need to pick this up by index using OpenFileDialogOj.Filenames
            End If
        End With

        browseForLicense = strLicenseFileSpec

    End Function

    ''' <summary>
    ''' Returns the expected path of a converter executable in the PDF folder beside the executing
    ''' assembly. It does not check that the file exists.
    ''' </summary>
    Public Function GetChromePath() As String

        Dim strChromePath As String = ""

        strChromePath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\PDF\wkhtmltopdf.exe"

        Return strChromePath

    End Function

    ''' <summary>
    ''' Picks the output folder. The event-level OutputPath setting overrides the global default. If
    ''' the chosen folder does not exist, or none is set, a documents folder on the desktop is used
    ''' and created on demand.
    ''' </summary>
    Public Function GetOutputPath() As String

        Dim strOutput As String = ""

        'Use Event-Level Output Path, if avialable.
        'Otherwise, Output to Desktop.
        strOutput = Trim(frmMain.objSettings.GetSetting(clsSettings.SettingKey_DefaultOutputPath))
        ' A missing key in the SortedList returns Nothing, which VB string comparison treats as
        ' equal to "", so an absent event setting keeps the global value.
        If frmMain.slEventSettings("OutputPath") <> "" Then strOutput = frmMain.slEventSettings("OutputPath")
        If Trim(strOutput) <> "" Then
            'Validate directory (if command specified)
            If Directory.Exists(Trim(strOutput)) = False Then
                strOutput = My.Computer.FileSystem.SpecialDirectories.Desktop & "\Bridelia Documents"
                If Directory.Exists(strOutput) = False Then
                    My.Computer.FileSystem.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.Desktop & "\Bridelia Documents")
                End If
            End If
        Else

            strOutput = My.Computer.FileSystem.SpecialDirectories.Desktop & "\Bridelia Documents"
            If Directory.Exists(strOutput) = False Then
                My.Computer.FileSystem.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.Desktop & "\Bridelia Documents")
            End If
        End If

        Return strOutput

    End Function

    'Moved GetPlacing logic into common module
    Public Function GetPlacing(ByRef dtRegistrations As DataTable, ByVal strClassName As String, ByVal strAthleteNum As String, Optional ByVal bFitnessScoring As Boolean = False) As String


        Dim sorderedList As New SortedList, i As Integer
        Dim strOut As String = ""
        Dim drAthleteClass As DataRow() = Nothing

        Dim iMaxScore As Integer = GetScoreBounds(Score.Max)

        ' In fitness scoring, round 2 counts double (CalculateFitnessScore), so the ceiling is
        ' tripled. For example, 80 becomes 240.
        If bFitnessScoring Then
            iMaxScore = iMaxScore + (iMaxScore * 2)
        End If

        Try
            Dim bHasScores As New Boolean
            bHasScores = True
            Dim bScoredOff As New Boolean
            bScoredOff = True
            Dim iSubScore As New Integer
            iSubScore = 0

            'Select * athletes in category

            'check for blank scores, highlight them for review
            drAthleteClass = dtRegistrations.Select("[CPA_Class] = '" & strClassName.Replace("'", "''") & "'")

            Dim orderedListUnique As New SortedList

            'could probably dispense with the unique list and check in the ordered list prior to adding
            'more efficient that way
            For Each dataRow As DataRow In drAthleteClass
                If IsDBNull(dataRow("ValroDex_Score")) = False Then
                    If Trim(dataRow("ValroDex_Score")) = "" Then
                        bHasScores = False
                    Else
                        ' First pass, tie detection. Repeated maximum, 888 or 999 scores are
                        ' allowed, but any other repeated score sets bScoredOff False and no
                        ' placings are issued for the class.
                        If orderedListUnique.ContainsKey(Trim(dataRow("ValroDex_Score"))) Then
                            If (Trim(dataRow("ValroDex_Score").ToString) <> iMaxScore.ToString And Trim(dataRow("ValroDex_Score").ToString) <> 888 And Trim(dataRow("ValroDex_Score").ToString) <> 999) Then 'base this on highest possible score
                                'this means there were at least 2 legitimate tied scores - no clean placings in this class
                                bScoredOff = False
                            End If
                        Else
                            orderedListUnique.Add(Trim(dataRow("ValroDex_Score")), Trim(dataRow("ValroDex_Score")))
                        End If

                    End If
                Else
                    bHasScores = False 'database scores are not null, they are empty strings
                End If
            Next

            If bHasScores = True And bScoredOff = True Then


                ' Second pass. The list is rebuilt with numeric Val keys, so the SortedList orders
                ' scores numerically ("10" after "9"), and lower scores come first.
                orderedListUnique = New SortedList 'initialize the list

                For Each dataRow As DataRow In drAthleteClass

                    ' Athletes on the maximum score are kept apart and are not placed by position.
                    ' They only receive the "16" fallback below.
                    If CInt(Val(dataRow("ValroDex_Score"))) = iMaxScore Then

                        sorderedList.Add(dataRow("CPA_Athlete_Number").ToString, dataRow("CPA_Athlete_Number").ToString)
                    Else
                        Try
                            If orderedListUnique.ContainsKey(Val(dataRow("ValroDex_Score"))) Then
                                ' Several athletes can share 888 or 999, so their numbers are
                                ' joined by commas under one key.
                                If Val(dataRow("ValroDex_Score")) = 999 Or Val(dataRow("ValroDex_Score")) = 888 Then
                                    orderedListUnique(Val(dataRow("ValroDex_Score"))) = orderedListUnique(Val(dataRow("ValroDex_Score"))) & "," & dataRow("CPA_Athlete_Number")
                                End If
                            Else
                                orderedListUnique.Add(Val(dataRow("ValroDex_Score")), dataRow("CPA_Athlete_Number"))
                            End If
                        Catch ex As Exception
                            'do nothing
                        End Try
                    End If
                Next

                ' The counter i advances for every key, including 888 and 999. For example, scores
                ' 5, 7 and 12 give placings 1, 2 and 3 in that order.
                For Each dataToVerify As DictionaryEntry In orderedListUnique

                    i = i + 1

                    If dataToVerify.Key = 888 Then
                        Dim tempString() As String
                        tempString = Split(dataToVerify.Value, ",")
                        For Each thisNum As String In tempString
                            If Trim(thisNum) = Trim(strAthleteNum) Then
                                strOut = "DQ"
                                Exit For
                            End If
                        Next
                    ElseIf dataToVerify.Key = 999 Then
                        Dim tempString() As String
                        tempString = Split(dataToVerify.Value, ",")
                        For Each thisNum As String In tempString
                            If Trim(thisNum) = Trim(strAthleteNum) Then
                                strOut = "NS"
                                Exit For
                            End If
                        Next
                    Else
                        ' For normal scores the placing is the athlete's position in the sorted
                        ' list.
                        If Trim(dataToVerify.Value) = Trim(strAthleteNum) Then
                            strOut = i
                            Exit For
                        End If
                    End If

                Next

            End If

        Catch ex As Exception
            strOut = ""
        End Try

        ' Used only when no other result was found, so a DQ or NS on a maximum-score athlete still
        ' wins.
        If Trim(strOut) = "" And sorderedList.ContainsKey(strAthleteNum) Then
            strOut = "16"
        End If

        GetPlacing = strOut

    End Function

    ''' <summary>
    ''' Counts registrations per class. Class names are trimmed and upper-cased, so entries
    ''' differing only in case or spacing are counted together.
    ''' </summary>
    Public Function GetClassCounts() As SortedList

        Dim slRet As New SortedList
        Dim rs As System.Data.OleDb.OleDbDataReader
        Dim cm As System.Data.OleDb.OleDbCommand

        If frmMain.cnEventFile.State = ConnectionState.Open Then

            cm = New System.Data.OleDb.OleDbCommand
            cm.Connection = frmMain.cnEventFile
            cm.CommandText = "SELECT * FROM [MW_Registrations] ORDER BY [ShowSortOrder]"
            rs = cm.ExecuteReader

            While rs.Read
                If slRet.ContainsKey(Trim(rs("CPA_Class").ToString).ToUpper) = False Then
                    slRet.Add(Trim(rs("CPA_Class").ToString).ToUpper, 1)
                Else
                    slRet(Trim(rs("CPA_Class").ToString).ToUpper) = CInt(Val(slRet(Trim(rs("CPA_Class").ToString).ToUpper))) + 1
                End If
            End While
            rs.Close()
        End If

        GetClassCounts = slRet

    End Function

    ''' <summary>
    ''' Collects an athlete's custom fields plus AGE, COUNTRY and NOTES, looked up by lower-cased
    ''' email. AGE holds the raw DOB text. Custom fields come first, so a custom field named AGE,
    ''' COUNTRY or NOTES takes the place of the registration value. Any exception returns an empty
    ''' list.
    ''' </summary>
    Public Function GetCustomValues(ByVal strEmailAddress As String) As SortedList

        Dim slRet As New SortedList
        Dim rs As System.Data.OleDb.OleDbDataReader
        Dim cm As System.Data.OleDb.OleDbCommand
        Dim strCustomFields As String = ""
        Dim strAge As String = ""
        Dim strCountry As String = ""
        Dim strNotes As String = ""

        Try

            'Get Custom Fields & Age
            If frmMain.cnEventFile.State = ConnectionState.Open Then

                cm = New System.Data.OleDb.OleDbCommand
                cm.Connection = frmMain.cnEventFile
                cm.CommandText = "SELECT * FROM [MW_CustomFields] LEFT OUTER JOIN (SELECT [Email_Address], [DOB] FROM [MW_Registrations]) AS [Regs] ON [MW_CustomFields].[Email_Address] = [Regs].[Email_Address]"
                cm.CommandText = cm.CommandText & " WHERE [MW_CustomFields].[Email_Address] = '" & modOleDb.MSAccessSafe(Trim(strEmailAddress).ToLower, True) & "'"

                rs = cm.ExecuteReader

                ' If several rows match, the values from the last row are kept.
                While rs.Read
                    strCustomFields = Trim(rs("Custom_Fields").ToString)
                    strAge = Trim(rs("DOB").ToString)
                End While
                rs.Close()

                If Trim(strCustomFields) <> "" Then
                    Dim strArray() As String
                    Dim strField As String
                    Dim strFieldKeyValue() As String
                    ' CR and CRLF are turned into spaces and only bare LF separates the field
                    ' lines, so text broken with CRLF stays in one line. Each line is "key =
                    ' value".
                    strArray = Split(Trim(strCustomFields).Replace(vbCrLf, " ").Replace(vbCr, " "), vbLf)
                    For Each strField In strArray
                        strFieldKeyValue = Split(Trim(strField), " = ", 2)
                        If strFieldKeyValue.Length >= 2 Then
                            ' When slCustomFieldsComboValues has an entry for "key|value", its
                            ' mapped value is used in place of the raw value. For each key, the
                            ' first line wins.
                            If slCustomFieldsComboValues.ContainsKey(Trim(strFieldKeyValue(0)) & "|" & Trim(strFieldKeyValue(1))) Then
                                If slRet.ContainsKey(Trim(strFieldKeyValue(0))) = False Then
                                    slRet.Add(Trim(strFieldKeyValue(0)), slCustomFieldsComboValues(Trim(strFieldKeyValue(0)) & "|" & Trim(strFieldKeyValue(1))))
                                End If
                            ElseIf slRet.ContainsKey(Trim(strFieldKeyValue(0))) = False Then
                                slRet.Add(Trim(strFieldKeyValue(0)), Trim(strFieldKeyValue(1)))
                            End If
                        End If
                    Next
                End If

            End If

            'Get Age, Country & Notes
            cm = New System.Data.OleDb.OleDbCommand
            cm.Connection = frmMain.cnEventFile
            cm.CommandText = "SELECT * FROM [MW_Registrations] WHERE [Email_Address] = '" & modOleDb.MSAccessSafe(Trim(strEmailAddress).ToLower, True) & "'"

            rs = cm.ExecuteReader

            While rs.Read
                strAge = Trim(rs("DOB").ToString)
                strCountry = Trim(rs("Address_Country").ToString)
                strNotes = Trim(rs("Athlete_Notes").ToString)
            End While
            rs.Close()

            ' Added only when absent, so custom fields with these names are not overwritten.
            If slRet.ContainsKey("AGE") = False Then slRet.Add("AGE", strAge)
            If slRet.ContainsKey("COUNTRY") = False Then slRet.Add("COUNTRY", strCountry)
            If slRet.ContainsKey("NOTES") = False Then slRet.Add("NOTES", strNotes)

        Catch ex As Exception
            slRet = New SortedList
        End Try

        GetCustomValues = slRet

    End Function

    ''' <summary>
    ''' Returns the distinct category prefixes (text before " - " in CPA_Class) in show order. Keys
    ''' are "counter|CATEGORY" and values are proper-cased names. The counter starts at 100, so the
    ''' first key is 101 and keys sort in first-appearance order while they remain three digits.
    ''' </summary>
    Public Function GetActiveCategories() As SortedList

        Dim slRet As New SortedList
        Dim slActiveCategories As New SortedList
        Dim rs As System.Data.OleDb.OleDbDataReader
        Dim cm As System.Data.OleDb.OleDbCommand
        Dim strClass() As String
        Dim slCategories As New SortedList
        Dim iAdditional As New Integer
        iAdditional = 100 'starting point to add


        If frmMain.cnEventFile.State = ConnectionState.Open Then

            Try
                cm = New System.Data.OleDb.OleDbCommand
                cm.Connection = frmMain.cnEventFile
                cm.CommandText = "SELECT [ShowSortOrder], [CPA_Class] FROM [MW_Registrations] ORDER BY [ShowSortOrder] ASC, [CPA_Class] ASC"
                rs = cm.ExecuteReader

                While rs.Read
                    If slRet.ContainsKey(Trim(rs("CPA_Class").ToString).ToUpper) = False Then
                        strClass = Split(Trim(rs("CPA_Class").ToString).ToUpper, " - ")
                        ' A class without " - " has no category part. It is recorded as seen but
                        ' adds no category.
                        If strClass.Length >= 2 Then
                            If slCategories.ContainsKey(Trim(strClass(0)).ToUpper) = False Then
                                slCategories.Add(Trim(strClass(0)).ToUpper, Trim(strClass(0)).ToUpper)
                                iAdditional = iAdditional + 1
                                slActiveCategories.Add(iAdditional & "|" & Trim(strClass(0)).ToUpper, StrConv(Trim(strClass(0)).ToString, vbProperCase))
                            End If
                        End If
                        slRet.Add(Trim(rs("CPA_Class").ToString).ToUpper, Trim(rs("CPA_Class").ToString).ToUpper)
                    End If
                End While
                rs.Close()
            Catch ex As Exception
                slActiveCategories = New SortedList
            End Try
        End If

        GetActiveCategories = slActiveCategories

    End Function

    ''' <summary>
    ''' Makes sure the embedded font is loaded, then creates a new Font of the requested size and
    ''' style from the same family.
    ''' </summary>
    Public Function LoadMWFont(ByVal iSize As Integer, ByVal oStyle As Drawing.FontStyle) As Font

        'Ensure Menu Font is Loaded
        LoadMenuFont(oStyle)

        'Return Menu Font
        LoadMWFont = New Font(fntColMW.Families(0).Name, iSize, oStyle)

    End Function

    ''' <summary>
    ''' Loads the embedded font only on the first call. Later calls return the cached font, whatever
    ''' style they ask for.
    ''' </summary>
    Public Function LoadMenuFont(ByVal oStyle As Drawing.FontStyle) As Font

        If fntMW Is Nothing Then

            'Create Private Font Collection
            fntColMW = New System.Drawing.Text.PrivateFontCollection
            fntMW = LoadFont(fntColMW, iMenuFontSize, oStyle)

        End If

        LoadMenuFont = fntMW

    End Function

    ''' <summary>
    ''' Same caching as LoadMenuFont, but in a separate collection and at the column-header size.
    ''' </summary>
    Public Function LoadColumnHeaderFont(ByVal oStyle As Drawing.FontStyle) As Font

        If fntColHdr Is Nothing Then


            'Create Private Font Collection
            fntColColHdr = New System.Drawing.Text.PrivateFontCollection
            fntColHdr = LoadFont(fntColColHdr, iMenuFontColHdrSize, oStyle)

        End If

        LoadColumnHeaderFont = fntColHdr

    End Function

    ''' <summary>
    ''' Copies the font resource bytes into unmanaged memory, adds them to the given collection, and
    ''' builds a Font from the first family in that collection.
    ''' </summary>
    Public Function LoadFont(ByRef col As Drawing.Text.PrivateFontCollection, ByVal size As Integer, ByVal style As Drawing.FontStyle) As Font

        Dim p As IntPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(My.Resources.MW_Font.Length)
        System.Runtime.InteropServices.Marshal.Copy(My.Resources.MW_Font, 0, p, My.Resources.MW_Font.Length)
        col.AddMemoryFont(p, My.Resources.MW_Font.Length)
        ' The unmanaged copy stays allocated while the collection refers to it.

        LoadFont = New Font(col.Families(0).Name, size, style)

    End Function

    ''' <summary>
    ''' Encodes the text with the ISO-8859-8 code page and decodes the bytes as UTF-8. If the result
    ''' contains "?", the original string is returned unchanged.
    ''' </summary>
    Public Function RemoveDiacritics(ByVal str As String) As String

        Dim strOut As String = ""
        Dim msIn As Byte()
        msIn = System.Text.Encoding.GetEncoding("ISO-8859-8").GetBytes(str)
        strOut = System.Text.Encoding.UTF8.GetString(msIn)
        If strOut.Contains("?") Then
            strOut = str
        End If

        RemoveDiacritics = strOut

    End Function

    ''' <summary>
    ''' Transliterates Cyrillic letters to Latin with a fixed list of replacements applied in order.
    ''' Earlier replacements win over later ones for the same letter. For example, "ш" is already
    ''' "s" before the later rule for "sh" runs.
    ''' </summary>
    Public Function mw_CyrillicToLatin(ByVal strCyrillic As String) As String

        Dim strRet As String = ""
        strRet = strCyrillic

        ' Multi-letter capitals such as Lj, Nj and Dz come first, so their single-letter
        ' replacements later in the list never see them.
        strRet = strRet.Replace("Љ", "Lj")
        strRet = strRet.Replace("Њ", "Nj")
        strRet = strRet.Replace("Џ", "Dz")
        strRet = strRet.Replace("џ", "dz")

        strRet = strRet.Replace("ш", "s")
        strRet = strRet.Replace("ђ", "d")
        strRet = strRet.Replace("ч", "c")
        strRet = strRet.Replace("ћ", "c")
        strRet = strRet.Replace("ж", "z")
        strRet = strRet.Replace("љ", "lj")
        strRet = strRet.Replace("њ", "nj")

        strRet = strRet.Replace("Ш", "S")
        strRet = strRet.Replace("Ђ", "D")
        strRet = strRet.Replace("Ч", "C")
        strRet = strRet.Replace("Ћ", "C")
        strRet = strRet.Replace("Ж", "Z")

        strRet = strRet.Replace("Ц", "C")
        strRet = strRet.Replace("ц", "c")

        strRet = strRet.Replace("а", "a")
        strRet = strRet.Replace("б", "b")
        strRet = strRet.Replace("в", "v")
        strRet = strRet.Replace("г", "g")
        strRet = strRet.Replace("д", "d")
        strRet = strRet.Replace("е", "e")
        strRet = strRet.Replace("ё", "io")
        strRet = strRet.Replace("ж", "zh")
        strRet = strRet.Replace("з", "z")
        strRet = strRet.Replace("и", "i")
        strRet = strRet.Replace("й", "y")
        strRet = strRet.Replace("к", "k")
        strRet = strRet.Replace("л", "l")
        strRet = strRet.Replace("м", "m")
        strRet = strRet.Replace("н", "n")
        strRet = strRet.Replace("о", "o")
        strRet = strRet.Replace("п", "p")
        strRet = strRet.Replace("р", "r")
        strRet = strRet.Replace("с", "s")
        strRet = strRet.Replace("т", "t")
        strRet = strRet.Replace("у", "u")
        strRet = strRet.Replace("ф", "f")
        strRet = strRet.Replace("х", "h")
        strRet = strRet.Replace("ц", "ts")
        strRet = strRet.Replace("ч", "ch")
        strRet = strRet.Replace("ш", "sh")
        strRet = strRet.Replace("щ", "sht")
        strRet = strRet.Replace("ъ", "a")
        strRet = strRet.Replace("ы", "i")
        strRet = strRet.Replace("ь", "y")
        strRet = strRet.Replace("э", "e")
        strRet = strRet.Replace("ю", "yu")
        strRet = strRet.Replace("я", "ya")

        strRet = strRet.Replace("А", "A")
        strRet = strRet.Replace("Б", "B")
        strRet = strRet.Replace("В", "V")
        strRet = strRet.Replace("Г", "G")
        strRet = strRet.Replace("Д", "D")
        strRet = strRet.Replace("Е", "E")
        strRet = strRet.Replace("Ё", "Io")
        strRet = strRet.Replace("Ж", "Zh")
        strRet = strRet.Replace("З", "Z")
        strRet = strRet.Replace("И", "I")
        strRet = strRet.Replace("Й", "Y")
        strRet = strRet.Replace("К", "K")
        strRet = strRet.Replace("Л", "L")
        strRet = strRet.Replace("М", "M")
        strRet = strRet.Replace("Н", "N")
        strRet = strRet.Replace("О", "O")
        strRet = strRet.Replace("П", "P")
        strRet = strRet.Replace("Р", "R")
        strRet = strRet.Replace("С", "S")
        strRet = strRet.Replace("Т", "T")
        strRet = strRet.Replace("У", "U")
        strRet = strRet.Replace("Ф", "F")
        strRet = strRet.Replace("Х", "H")
        strRet = strRet.Replace("Ц", "Ts")
        strRet = strRet.Replace("Ч", "Ch")
        strRet = strRet.Replace("Ш", "Sh")
        strRet = strRet.Replace("Щ", "Sht")
        strRet = strRet.Replace("Ъ", "A")
        strRet = strRet.Replace("Ы", "I")
        strRet = strRet.Replace("Ь", "Y")
        strRet = strRet.Replace("Э", "E")
        strRet = strRet.Replace("Ю", "Yu")
        strRet = strRet.Replace("Я", "Ya")

        mw_CyrillicToLatin = Trim(strRet)

    End Function

    ''' <summary>
    ''' Returns True when any listed athlete has an empty TestJudge value for any judge, including
    ''' inactive ones. Round-2 fitness uses the _R2 columns. Athletes with 888 or 999 scores are
    ''' skipped. Any failure returns True; an empty judge list or ID list leaves an incomplete
    ''' statement that ends there.
    ''' </summary>
    Public Function TestJudgeScoresMissing(ByVal slClassAthletes As SortedList, ByVal bFitnessScoringMode As Boolean, Optional ByVal iFitnessScoringRound As Integer = 1) As Boolean

        Dim bMissingScores As Boolean = False
        Dim slJudges As New SortedList

        Dim strScoresQuery As String = ""
        Dim strJudgeFields As String = ""
        Dim strAthleteIDs As String = ""

        Dim strSeparator As String = Chr(25)

        Try

            'Get List of TestJudges
            '(include Inactive judges)
            slJudges = GetTestJudges(True)

            'Create a SELECT statement to load judge scores from the database
            For Each dm As DictionaryEntry In slJudges
                If Trim(strJudgeFields) <> "" Then strJudgeFields = Trim(strJudgeFields) & ", "
                If bFitnessScoringMode And iFitnessScoringRound = 2 Then
                    strJudgeFields = strJudgeFields & "[TestJudge_" & MSAccessSafe(Trim(dm.Key), True) & "_R2]"
                Else
                    strJudgeFields = strJudgeFields & "[TestJudge_" & MSAccessSafe(Trim(dm.Key), True) & "]"
                End If
            Next

            'Create a list of Athlete IDs
            For Each dm As DictionaryEntry In slClassAthletes
                ' Each entry is Chr(25)-separated: part 0 is the ID and part 2, when present, is
                ' the score. Entries with fewer than two parts are ignored, and entries without a
                ' score are always included.
                If Split(dm.Value, strSeparator).Length >= 2 Then
                    If Split(dm.Value, strSeparator).Length >= 3 Then
                        If Trim(Split(dm.Value, strSeparator)(2)) <> "999" And Trim(Split(dm.Value, strSeparator)(2)) <> "888" Then
                            If Trim(strAthleteIDs) <> "" Then strAthleteIDs = Trim(strAthleteIDs) & ", "
                            strAthleteIDs = strAthleteIDs & Trim(Split(dm.Value, strSeparator)(0))
                        End If
                    Else
                        If Trim(strAthleteIDs) <> "" Then strAthleteIDs = Trim(strAthleteIDs) & ", "
                        strAthleteIDs = strAthleteIDs & Trim(Split(dm.Value, strSeparator)(0))
                    End If
                End If
            Next

            'Combine Fields and Judge IDs
            strScoresQuery = "SELECT " & Trim(strJudgeFields) & " FROM [MW_Registrations] WHERE `ID` IN (" & Trim(strAthleteIDs) & ")"

            'Fetch Scores to Ensure Judge Scores Table has Records or Relivant Athlete IDs
            If frmMain.cnEventFile.State = ConnectionState.Open Then
                Dim rs As System.Data.OleDb.OleDbDataReader
                Dim cm As System.Data.OleDb.OleDbCommand
                cm = New System.Data.OleDb.OleDbCommand
                cm.Connection = frmMain.cnEventFile
                cm.CommandText = strScoresQuery
                rs = cm.ExecuteReader

                ' One empty value in any row is enough to set the flag. Rows are still read to the
                ' end.
                While rs.Read
                    For Each dm As DictionaryEntry In slJudges
                        If bFitnessScoringMode And iFitnessScoringRound = 2 Then
                            If rs("TestJudge_" & MSAccessSafe(Trim(dm.Key), True) & "_R2").ToString = "" Then bMissingScores = True
                        Else
                            If rs("TestJudge_" & MSAccessSafe(Trim(dm.Key), True)).ToString = "" Then bMissingScores = True
                        End If
                    Next
                End While
                rs.Close()
                cm = Nothing
            End If

        Catch ex As Exception
            bMissingScores = True
        End Try
        TestJudgeScoresMissing = bMissingScores

    End Function

    ''' <summary>
    ''' Total possible deviation for n athletes: n times n/2 when n is even, otherwise n times
    ''' (n-1)/2 plus (n-1)/2. For example, 4 gives 8 and 5 gives 10 + 2 = 12.
    ''' </summary>
    Public Function TestJudge_CalculateMaxDeviations(ByVal iNumAthletes As Integer) As Integer
        'Returns the total maximum possible cumulative deviation score for a number of athletes.
        Dim iDeviations As Integer = 0
        If iNumAthletes Mod 2 = 0 Then
            iDeviations = iNumAthletes * (iNumAthletes / 2)
        Else
            iDeviations = (iNumAthletes * ((iNumAthletes - 1) / 2)) + ((iNumAthletes - 1) / 2)
        End If
        Return iDeviations
    End Function

    ''' <summary>
    ''' Points per deviation on a 0 to 100 scale, where half the maximum deviation maps to 100
    ''' points, scaled down by 100. For example, a maximum of 8 gives 100 / 4 = 25, which becomes
    ''' 0.25.
    ''' </summary>
    Public Function TestJudge_CalculateIncrement(ByVal iMaxDeviations As Integer) As Double
        'Returns a point-increment for a number of maximum deviations
        Dim dblIncrement As Double = 0
        dblIncrement = (100 - 0) / (iMaxDeviations / 2)
        dblIncrement = dblIncrement / 100
        Return dblIncrement
    End Function

    ''' <summary>
    ''' Appends an audit row to MW_FileLog with the UTC date and time, machine, user, the database
    ''' folder, the build and the given text. It writes only when frmMain's connection is open, and
    ''' any failure is swallowed, so logging never interrupts the caller.
    ''' </summary>
    Public Sub mw_DBLog(ByVal strLogType As String, ByVal strLogText As String, Optional ByVal strAthleteNum As String = "")


        'LogTypes
        '  EDIT_SQL_DELETE
        '  EDIT_SQL_INSERT
        '  EDIT_SQL_UPDATE
        '  COPY_SQL_SELECT
        '  COPY_CSV_WRITE
        '  COPY_FILE_RENAME
        '  DISPLAY_SQL_SELECT
        '  JSON_SQL_SELECT
        '  HTML_SQL_SELECT
        '  EXPORT_SQL_SELECT
        '  EXPORT_CSV_CREATE
        '  EXPORT_XML_CREATE


        Dim strLogDate As String = ""
        Dim strLogTime As String = ""
        Dim strComputerName As String = ""
        Dim strUserName As String = ""
        Dim strAppBuild As String = ""
        Dim strFileLocation As String = ""
        Dim cm As System.Data.OleDb.OleDbCommand = Nothing

        'Collection Database Definitive Audit Log Values
        strLogDate = Format(System.DateTime.UtcNow, "yyyy-MM-dd")            'UTC Date 
        strLogTime = Format(System.DateTime.UtcNow, "HH:mm:ss")              'UTC Time
        strComputerName = System.Environment.MachineName
        strUserName = System.Environment.UserName
        strAppBuild = GetApplicationBuild()

        Try

            If Not frmMain Is Nothing Then

                If frmMain.cnEventFile IsNot Nothing Then
                    If frmMain.cnEventFile.State = ConnectionState.Open Then

                        strFileLocation = IO.Path.GetDirectoryName(frmMain.cnEventFile.DataSource)

                        cm = New System.Data.OleDb.OleDbCommand
                        cm.Connection = frmMain.cnEventFile
                        cm.CommandText = "INSERT INTO [MW_FileLog] ([LogDate], [LogTime], [AthleteNum], [LogType], [ComputerName], [UserName], [FileLocation], [AppBuild], [CommandText]) VALUES ('" & modOleDb.MSAccessSafe(strLogDate, True) & "', '" & modOleDb.MSAccessSafe(strLogTime, True) & "', '" & modOleDb.MSAccessSafe(strAthleteNum, True) & "', '" & modOleDb.MSAccessSafe(strLogType, True) & "', '" & modOleDb.MSAccessSafe(strComputerName, True) & "', '" & modOleDb.MSAccessSafe(strUserName, True) & "', '" & modOleDb.MSAccessSafe(strFileLocation, True) & "', '" & modOleDb.MSAccessSafe(strAppBuild, True) & "', '" & modOleDb.MSAccessSafe(strLogText, True) & "')"
                        cm.ExecuteNonQuery()
                    End If
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Replaces only the last occurrence of strFind, using an ordinal-insensitive-to-nothing plain
    ''' search. For example, "a, b, c" with ", " replaced by " and " gives "a, b and c". The input
    ''' is trimmed first, and text without a match is returned trimmed but otherwise unchanged.
    ''' </summary>
    Public Function mw_ReplaceLastOccurence(strString As String, strFind As String, strReplace As String) As String

        Dim iLastOccurence As Integer
        Dim strOut As String = ""

        strOut = Trim(strString)
        iLastOccurence = strOut.LastIndexOf(strFind)
        If iLastOccurence > -1 Then
            strOut = strOut.Remove(iLastOccurence, strFind.Length).Insert(iLastOccurence, strReplace)
        End If
        mw_ReplaceLastOccurence = strOut

    End Function

    ''' <summary>
    ''' Turns on the grid's non-public DoubleBuffered property through reflection. This is skipped
    ''' in remote sessions, and any reflection error is ignored.
    ''' </summary>
    Public Sub SetGridDoubleBuffered(ByRef objGrid As System.Windows.Forms.DataGridView)


        If System.Windows.Forms.SystemInformation.TerminalServerSession Then
            Return
        End If

        Try


            Dim dgvType As Type = objGrid.GetType()

            Dim pi As System.Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)

            pi.SetValue(objGrid, True, Nothing)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Tracks the widest rendering per column key. The text is measured in bold, and the stored
    ''' width only ever grows. A failed measurement counts as 0.
    ''' </summary>
    Public Sub GetMaxStringWidth(ByRef slColumnWidths As SortedList, ByVal strColumnKey As String, ByVal objFont As Font, ByVal strString As String)

        Dim fntString As Font = objFont
        Dim iStrWidth As Integer = 0

        ' A bold copy is measured so that the width also fits bold text. The copy is disposed at
        ' the end, and the caller's font is not changed.
        fntString = New Font(objFont.FontFamily, objFont.Size, FontStyle.Bold)

        Try
            iStrWidth = TextRenderer.MeasureText(strString, fntString).Width
        Catch ex As Exception
        End Try

        If slColumnWidths.ContainsKey(strColumnKey) Then
            'compare current column with - get widest
            If slColumnWidths(strColumnKey) < iStrWidth Then
                slColumnWidths(strColumnKey) = iStrWidth
            End If
        Else
            'add  to list
            slColumnWidths.Add(strColumnKey, iStrWidth)
        End If

        fntString.Dispose()
        fntString = Nothing

    End Sub

    ''' <summary>
    ''' Escapes only double quotes with a backslash, then trims. No other characters are escaped.
    ''' </summary>
    Public Function JSONSafe(str As String) As String
        JSONSafe = Trim(str.Replace("""", "\"""))
    End Function

    ''' <summary>
    ''' True when the athlete's CPA_Class category (the text before " - ") is one of the two
    ''' physique divisions named here. A missing athlete, a closed connection or an error all return
    ''' False.
    ''' </summary>
    Public Function ProAthleteHeight(strCompetitorNum As String) As Boolean

        Dim bRet As Boolean = False
        Dim rs As System.Data.OleDb.OleDbDataReader
        Dim cm As System.Data.OleDb.OleDbCommand
        Dim strCategory() As String

        If frmMain.cnEventFile.State = ConnectionState.Open Then

            Try
                cm = New System.Data.OleDb.OleDbCommand
                cm.Connection = frmMain.cnEventFile
                cm.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '" & modOleDb.MSAccessSafe(Trim(strCompetitorNum), True) & "'"
                rs = cm.ExecuteReader

                While rs.Read
                    strCategory = Split(Trim(rs("CPA_Class").ToString), " - ")
                    If Trim(strCategory(0)).ToUpper = "MEN'S CLASSIC PHYSIQUE" Or Trim(strCategory(0)).ToUpper = "MEN'S PHYSIQUE" Then
                        bRet = True
                    End If
                End While
                rs.Close()
            Catch ex As Exception
                bRet = False
            End Try
        End If

        ProAthleteHeight = bRet

    End Function

    ''' <summary>
    ''' Returns the athlete's country. For "UNITED STATES" it returns "City, State" instead, using
    ''' the two-letter abbreviation when bStateAbbr is set and the state is listed. If both city and
    ''' state are blank, it falls back to the country. Errors or a closed connection return "".
    ''' </summary>
    Public Function ProAthleteCountry(strCompetitorNum As String, Optional bStateAbbr As Boolean = False) As String

        Dim strRet As String = ""
        Dim rs As System.Data.OleDb.OleDbDataReader
        Dim cm As System.Data.OleDb.OleDbCommand
        Dim slStateAbbr As SortedList

        slStateAbbr = mw_GetStateAbbr()

        If frmMain.cnEventFile.State = ConnectionState.Open Then

            Try
                cm = New System.Data.OleDb.OleDbCommand
                cm.Connection = frmMain.cnEventFile
                cm.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '" & modOleDb.MSAccessSafe(Trim(strCompetitorNum), True) & "'"
                rs = cm.ExecuteReader

                While rs.Read
                    strRet = rs("Address_Country").ToString
                    If Trim(strRet).ToUpper = "UNITED STATES" Then
                        'return city and state

                        Try
                            If bStateAbbr Then
                                strRet = Trim(StrConv(Trim(rs("Address_City").ToString), vbProperCase, 0))
                                If slStateAbbr.ContainsKey(Trim(rs("Address_Province").ToString).ToUpper) Then
                                    strRet = Trim(strRet & ", " & slStateAbbr(Trim(rs("Address_Province").ToString).ToUpper))
                                Else
                                    strRet = Trim(strRet & ", " & StrConv(Trim(rs("Address_Province").ToString), vbProperCase, 0))
                                End If
                            Else
                                strRet = Trim(StrConv(Trim(rs("Address_City").ToString), vbProperCase, 0) & ", " & StrConv(Trim(rs("Address_Province").ToString), vbProperCase, 0))
                                ' In the long form, proper-casing turns the capital district into
                                ' "District Of Columbia", which is shortened here. The abbreviated
                                ' form gets DC from mw_GetStateAbbr.
                                strRet = strRet.Replace("District Of Columbia", "DC")
                            End If

                        Catch ex As Exception
                            strRet = rs("Address_Country").ToString 'country only (should never happen)
                        End Try
                        If Trim(strRet.Replace(",", "")) = "" Then strRet = rs("Address_Country").ToString 'should catch blank city or state and will return country only 
                    End If
                End While
                rs.Close()
            Catch ex As Exception
                strRet = ""
            End Try
        End If

        ProAthleteCountry = Trim(strRet)

    End Function

    ''' <summary>
    ''' Runs only when frmMain.bIFBBProMode is set. It returns True if any registration is in the
    ''' open men's bodybuilding class or in a class starting with "WOMEN'S FITNESS".
    ''' </summary>
    Public Function HasProFinals() As Boolean

        Dim bRet As Boolean = False
        Dim rs As System.Data.OleDb.OleDbDataReader
        Dim cm As System.Data.OleDb.OleDbCommand

        If frmMain.bIFBBProMode Then 'Only run in pro mode

            If frmMain.cnEventFile.State = ConnectionState.Open Then

                Try
                    cm = New System.Data.OleDb.OleDbCommand
                    cm.Connection = frmMain.cnEventFile
                    cm.CommandText = "SELECT * FROM [MW_Registrations]"
                    rs = cm.ExecuteReader

                    While rs.Read
                        If Trim(rs("CPA_Class").ToString).ToUpper = "MEN'S BODYBUILDING - OPEN" Or Trim(rs("CPA_Class").ToString).ToUpper.StartsWith("WOMEN'S FITNESS") Then
                            bRet = True
                        End If
                    End While
                    rs.Close()
                Catch ex As Exception
                    bRet = False
                End Try

            End If

            cm = Nothing

        End If

        HasProFinals = bRet

    End Function

    ''' <summary>
    ''' Runs only in pro mode and only for division codes "MBB" or "FIT". It returns False when the
    ''' query finds no rows, and otherwise checks ValroDex_Overall_Score for empty or null values.
    ''' </summary>
    Public Function HasAllProFinalScores(strDivisionABB As String) As Boolean

        Dim bRet As Boolean = False
        Dim rs As System.Data.OleDb.OleDbDataReader
        Dim cm As System.Data.OleDb.OleDbCommand

        If frmMain.bIFBBProMode And (Trim(strDivisionABB) = "MBB" Or Trim(strDivisionABB) = "FIT") Then

            If frmMain.cnEventFile.State = ConnectionState.Open Then

                Try
                    cm = New System.Data.OleDb.OleDbCommand
                    cm.Connection = frmMain.cnEventFile
                    If Trim(strDivisionABB) = "MBB" Then
                        ' The apostrophe is doubled inside the SQL literal.
                        cm.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Class] = 'Men''s Bodybuilding - Open'"
                    Else
                        cm.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Class] LIKE 'Women''s Fitness%'"
                    End If
                    rs = cm.ExecuteReader

                    While rs.Read
                        bRet = True
                        If Trim(strDivisionABB) = "MBB" Then
                            If IsDBNull(rs("ValroDex_Overall_Score")) Then
                                bRet = False
                            Else
                                If Trim(rs("ValroDex_Overall_Score")) = "" Then
                                    bRet = False
                                End If
                            End If
                        Else
                            If IsDBNull(rs("ValroDex_Overall_Score")) Then
                                bRet = False
                            Else
                                If Trim(rs("ValroDex_Overall_Score")) = "" Then
                                    bRet = False
                                End If
                            End If
                        End If
                        ' The first registration without a final score decides.
                        If bRet = False Then Exit While
                    End While
                    rs.Close()
                Catch ex As Exception
                    bRet = False
                End Try

            End If

            cm = Nothing

        End If

        HasAllProFinalScores = bRet

    End Function
    ' Attempting code to work around Invoke exception
    Public Delegate Sub CallMaximizeMain()
    ''' <summary>
    ''' Marshals the maximize call onto frmMain's UI thread. When called from another thread, the
    ''' method invokes itself through the delegate, and that second call takes the Else branch.
    ''' </summary>
    Public Sub MaximizeMain()

        If frmMain.InvokeRequired Then
            Dim d As New CallMaximizeMain(AddressOf MaximizeMain)
            frmMain.Invoke(d)
        Else

            Try
                frmMain.WindowState = FormWindowState.Maximized
            Catch ex As Exception
                'resolved via attempting to access thread that created the control
                'invoke should not be necesary if main form running on same thread as loads registrations (registration form)
            End Try
        End If

    End Sub

    Public Delegate Sub CallSetMemberLookupData()
    ''' <summary>
    ''' Uses the same self-invoke pattern to run frmReg.SetMemberLookupData on the registration
    ''' form's own thread.
    ''' </summary>
    Public Sub InvokeSetMemberLookupData()

        If frmReg.InvokeRequired Then
            Dim d As New CallSetMemberLookupData(AddressOf InvokeSetMemberLookupData)
            frmReg.Invoke(d)
        Else

            Try
                frmReg.SetMemberLookupData()
            Catch ex As Exception
                'resolved via attempting to access thread that created the control
                'invoke should not be necesary if main form running on same thread as loads registrations (registration form)
            End Try
        End If

    End Sub

    Public Delegate Sub CallResetFrmRegLocation()
    ''' <summary>
    ''' Centres frmReg over frmMain, running on frmReg's thread. Errors while positioning are
    ''' ignored.
    ''' </summary>
    Public Sub ResetFrmRegLocation()

        If frmReg.InvokeRequired Then
            Dim d As New CallResetFrmRegLocation(AddressOf ResetFrmRegLocation)
            frmReg.Invoke(d)
        Else

            Try
                frmReg.Location = New System.Drawing.Point(frmMain.Location.X + (frmMain.Width / 2) - (frmReg.Width / 2), frmMain.Location.Y + (frmMain.Height / 2) - (frmReg.Height / 2))
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Places the browser window to the right of the main form and makes it fill the rest of the
    ''' screen's working area at the same height. The browser then starts on a new STA thread, which
    ''' Windows Forms needs for its controls.
    ''' </summary>
    Public Sub OpenBrowserThread()

        'movable form in another thread
        iBrowserX = frmMain.Width
        iBrowserY = 0
        iBrowserWidth = System.Windows.Forms.Screen.FromControl(frmMain).WorkingArea.Width - frmMain.Width
        iBrowserHeight = frmMain.Height

        objMainRef = frmMain

        th = New Threading.Thread(AddressOf OpenBrowserWindow)
        th.SetApartmentState(Threading.ApartmentState.STA)
        th.Start()

    End Sub

    ''' <summary>
    ''' Entry point for the browser thread. Application.Run gives this thread its own message loop,
    ''' which keeps running until frmBrowser closes.
    ''' </summary>
    Public Sub OpenBrowserWindow()

        frmBrowser = New frmWebBrowser

        With frmBrowser
            .StartPosition = FormStartPosition.Manual
        End With

        Application.Run(frmBrowser)

    End Sub

    ''' <summary>
    ''' Formats a height from slHeights, whose values are "imperial|metric" and whose keys are
    ''' indexes. The MeasurementUnit setting chooses the output: I, M, or B for both. Another value,
    ''' a blank setting, index 0 or below, or a lookup error give "".
    ''' </summary>
    Public Function mw_FormatHeight(iHeightIndex As Integer) As String

        Dim strHeightParts() As String
        Dim strHeight As String = ""

        If slHeights IsNot Nothing Then
            If iHeightIndex > 0 Then

                Try
                    strHeightParts = Split(slHeights(iHeightIndex), "|")
                    Select Case FileSetting("MeasurementUnit", Chr(25))
                        Case "I"
                            strHeight = Trim(strHeightParts(0))
                        Case "M"
                            strHeight = Trim(strHeightParts(1)) & " cm"
                        Case "B" 'metric and imperial (both)
                            strHeight = Trim(strHeightParts(0)) & " (" & Trim(strHeightParts(1)) & " cm)"
                    End Select
                Catch ex As Exception
                    strHeight = ""
                End Try
            Else
                strHeight = ""
            End If
        End If

        mw_FormatHeight = strHeight

    End Function

    ''' <summary>
    ''' Subtracts 100 until the number is at most 100. For example, 347 goes to 247, then 147, then
    ''' 47, while 300 stops at 100. Non-numeric input reads as 0 and is returned unchanged.
    ''' </summary>
    Public Function GetAthleteNumFromOne(strAthleteNum As String) As String

        Dim strRet As String = strAthleteNum

        Do While CInt(Val(strRet)) > 100
            strRet = CInt(Val(strRet)) - 100
        Loop

        GetAthleteNumFromOne = strRet

    End Function

    ''' <summary>
    ''' Maps upper-case full state names, including the capital district, to two-letter codes.
    ''' ProAthleteCountry uses it with an upper-cased province.
    ''' </summary>
    Public Function mw_GetStateAbbr() As SortedList

        Dim slRet As New SortedList
        With slRet
            .Add("ALABAMA", "AL")
            .Add("ALASKA", "AK")
            .Add("ARIZONA", "AZ")
            .Add("ARKANSAS", "AR")
            .Add("CALIFORNIA", "CA")
            .Add("COLORADO", "CO")
            .Add("CONNECTICUT", "CT")
            .Add("DELAWARE", "DE")
            .Add("DISTRICT OF COLUMBIA", "DC")
            .Add("FLORIDA", "FL")
            .Add("GEORGIA", "GA")
            .Add("HAWAII", "HI")
            .Add("IDAHO", "ID")
            .Add("ILLINOIS", "IL")
            .Add("INDIANA", "IN")
            .Add("IOWA", "IA")
            .Add("KANSAS", "KS")
            .Add("KENTUCKY", "KY")
            .Add("LOUISIANA", "LA")
            .Add("MAINE", "ME")
            .Add("MARYLAND", "MD")
            .Add("MASSACHUSETTS", "MA")
            .Add("MICHIGAN", "MI")
            .Add("MINNESOTA", "MN")
            .Add("MISSISSIPPI", "MS")
            .Add("MISSOURI", "MO")
            .Add("MONTANA", "MT")
            .Add("NEBRASKA", "NE")
            .Add("NEVADA", "NV")
            .Add("NEW HAMPSHIRE", "NH")
            .Add("NEW JERSEY", "NJ")
            .Add("NEW MEXICO", "NM")
            .Add("NEW YORK", "NY")
            .Add("NORTH CAROLINA", "NC")
            .Add("NORTH DAKOTA", "ND")
            .Add("OHIO", "OH")
            .Add("OKLAHOMA", "OK")
            .Add("OREGON", "OR")
            .Add("PENNSYLVANIA", "PA")
            .Add("RHODE ISLAND", "RI")
            .Add("SOUTH CAROLINA", "SC")
            .Add("SOUTH DAKOTA", "SD")
            .Add("TENNESSEE", "TN")
            .Add("TEXAS", "TX")
            .Add("UTAH", "UT")
            .Add("VERMONT", "VT")
            .Add("VIRGINIA", "VA")
            .Add("WASHINGTON", "WA")
            .Add("WEST VIRGINIA", "WV")
            .Add("WISCONSIN", "WI")
            .Add("WYOMING", "WY")
        End With

        mw_GetStateAbbr = slRet

    End Function

    ''' <summary>
    ''' Reads the Countries list from MW_Settings as ListKey to ListValue, keeping the first value
    ''' for a repeated key. A closed connection or an error gives an empty list.
    ''' </summary>
    Public Function mw_GetCountries() As SortedList

        Dim slRet As New SortedList
        Dim rs As System.Data.OleDb.OleDbDataReader
        Dim cm As System.Data.OleDb.OleDbCommand


        Try
            If frmMain.cnEventFile.State = ConnectionState.Open Then

                cm = New System.Data.OleDb.OleDbCommand
                cm.Connection = frmMain.cnEventFile
                cm.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Countries'"

                rs = cm.ExecuteReader

                While rs.Read
                    If slRet.ContainsKey(Trim(rs("ListKey").ToString)) = False Then slRet.Add(Trim(rs("ListKey").ToString), Trim(rs("ListValue").ToString))
                End While
                rs.Close()

            End If
        Catch ex As Exception
            slRet = New SortedList
        End Try

        mw_GetCountries = slRet

    End Function

    ''' <summary>
    ''' Replaces each character that Windows forbids in file and folder names with a space, then
    ''' trims the result.
    ''' </summary>
    Public Function FolderNameSafe(strFolderName As String) As String
        Dim strRet As String = strFolderName
        strRet = strRet.Replace("<", " ")
        strRet = strRet.Replace(">", " ")
        strRet = strRet.Replace(":", " ")
        strRet = strRet.Replace("""", " ")
        strRet = strRet.Replace("/", " ")
        strRet = strRet.Replace("\", " ")
        strRet = strRet.Replace("|", " ")
        strRet = strRet.Replace("?", " ")
        strRet = strRet.Replace("*", " ")
        FolderNameSafe = Trim(strRet)
    End Function

    ''' <summary>
    ''' Terminates every running process with either of the two given names. Each name has its own
    ''' Try, so a failure with the first does not stop the second.
    ''' </summary>
    Public Sub KillLogTransport()

        Try
            For Each objProcess As Process In Process.GetProcessesByName("LogTransport2")
                objProcess.Kill()
            Next
        Catch ex As Exception
            'Do nothing
        End Try

        Try
            For Each objProcess As Process In Process.GetProcessesByName("AdobeCollabSync")
                objProcess.Kill()
            Next
        Catch ex As Exception
            'Do nothing
        End Try

    End Sub

End Module
