Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports Ionic.Zip

Partial Module modReports

    ''' <summary>
    ''' Returns the athlete's other classes as short text. Rows are matched by email address and
    ''' ordered by show sort order, then class code, and each class name is expected as "Category -
    ''' Class". In normal mode the current class is skipped and only same-category classes are
    ''' listed. For example, current "Women's Bikini - Open" with a "Women's Bikini - Masters 35+"
    ''' row gives "Masters35" when no abbreviation key matches.
    ''' </summary>
    Private Function GetCrossoversString(ByRef dtRegistrations As DataTable, strAthleteEmailAddress As String, strClassName As String, ByRef slCrossoverAbbr As SortedList, Optional bExpeditorMode As Boolean = False) As String

        Dim arrClasses() As String
        Dim arrClassDetail() As String

        Dim strOutput As String = "" 'classE - Open, classF - Open
        Dim strClasses As String = ""
        Dim strSummaryClasses As String = ""

        Dim strOriginalCategory As String = ""
        Dim strOriginalClass As String = ""

        Dim strValidCrossoverEntries As String = ""
        Dim strCategory As String

        Dim drList2() As DataRow

        Dim csAbbr, csSwap As DictionaryEntry

        Dim strCat As String
        Dim bHasOpen As Boolean = False

        Dim iCompClassCount As Integer = 0

        'add in code to find category name/abb and class abb from registrations data
        drList2 = dtRegistrations.Select("[Email_Address] = '" & strAthleteEmailAddress.Replace("'", "''") & "'", "[ShowSortOrder] ASC, [CPA_Class_Code] ASC")
        ' A name without " - " makes the index 1 read below throw; arrClasses is reused for the
        ' output items once the loop is finished.
        arrClasses = Split(strClassName, " - ")
        ' Code of the current category, for example "Men's Physique" gives "MPD", compared only
        ' when marking the current class in expeditor output.
        strOriginalCategory = GetCategoryABB(Trim(arrClasses(0)).ToUpper)
        strOriginalClass = Trim(arrClasses(1))

        For Each drList In drList2
            ' In expeditor mode every row, including the current class, is kept and counted.
            If Not drList.Item("CPA_Class").ToString.ToUpper = strClassName.ToUpper Or bExpeditorMode Then
                If bExpeditorMode Then iCompClassCount = iCompClassCount + 1
                strCategory = Trim(arrClasses(0)).ToUpper
                ' For a class such as "Novice - Men's Physique" the class part names the real
                ' category, so other "MEN'S PHYSIQUE - ..." rows still pass the prefix test below.
                If strCategory = "NOVICE" Then strCategory = Trim(arrClasses(1)).ToUpper

                ' A novice row of the current category is listed as "Novice", without its category
                ' part; in expeditor mode the current category code and strDelim go in front.
                If drList.Item("CPA_Class").ToString.ToUpper = "NOVICE - " & Trim(arrClasses(0)).ToUpper Then
                    If Not Trim(strValidCrossoverEntries) = "" Then strValidCrossoverEntries = Trim(strValidCrossoverEntries) & ", "
                    If bExpeditorMode Then strValidCrossoverEntries = strValidCrossoverEntries & GetCategoryABB(Trim(arrClasses(0)).ToUpper) & strDelim
                    strValidCrossoverEntries = strValidCrossoverEntries & "Novice"
                ElseIf drList.Item("CPA_Class").ToString.ToUpper.StartsWith(strCategory) Or bExpeditorMode Then
                    If Not Trim(strValidCrossoverEntries) = "" Then strValidCrossoverEntries = Trim(strValidCrossoverEntries) & ", "
                    ' Row class names must also contain " - ", or the index 1 read throws.
                    arrClassDetail = Split(drList.Item("CPA_Class").ToString, " - ")

                    'find out if it has open in its crossovers, if so set flag bHasOpen to True
                    If Trim(arrClassDetail(1)).ToUpper = "OPEN" Then bHasOpen = True 'flag variable if has Open crossover

                    ' Expeditor entries carry the category code and strDelim in front of the class
                    ' so the grouping step can split them apart again.
                    If bExpeditorMode Then
                        strCat = GetCategoryABB(Trim(arrClassDetail(0)).ToUpper) & strDelim
                        strValidCrossoverEntries = strValidCrossoverEntries & strCat & Trim(arrClassDetail(1))
                    Else
                        strValidCrossoverEntries = strValidCrossoverEntries & Trim(arrClassDetail(1))
                    End If
                End If
            End If
        Next

        ' Abbreviation runs only when something was collected; an empty result goes straight to
        ' the return.
        If Not Trim(strValidCrossoverEntries) = "" Then
            'start abbreviator
            For Each csAbbr In slCrossoverAbbr
                If bHasOpen Then
                    ' When the athlete has an Open crossover, the "OPEN" key (compared ignoring
                    ' case) is not applied, so Open stays spelled out.
                    If Not csAbbr.Key.ToString.ToUpper = "OPEN" Then 'replace all crossovers
                        strValidCrossoverEntries = strValidCrossoverEntries.Replace(csAbbr.Key, csAbbr.Value)
                    End If
                Else
                    strValidCrossoverEntries = strValidCrossoverEntries.Replace(csAbbr.Key, csAbbr.Value)
                End If
            Next
            strValidCrossoverEntries = strValidCrossoverEntries.Replace("+", "")
            ' Removing every space also collapses names such as "Masters 35" to "Masters35"; the
            ' next line puts a single space back after each comma, so "Masters 35+,Novice" ends as
            ' "Masters35, Novice".
            strValidCrossoverEntries = strValidCrossoverEntries.Replace(" ", "")
            strValidCrossoverEntries = strValidCrossoverEntries.Replace(",", ", ")

            ' The current class goes through the same abbreviation steps so it matches the
            ' abbreviated entries when it is marked below.
            If bExpeditorMode Then
                For Each csSwap In slCrossoverAbbr
                    If bHasOpen Then
                        If Not csSwap.Key.ToString.ToUpper = "OPEN" Then 'replace all crossovers
                            strOriginalClass = strOriginalClass.Replace(csSwap.Key, csSwap.Value)
                        End If
                    Else
                        strOriginalClass = strOriginalClass.Replace(csSwap.Key, csSwap.Value)
                    End If
                Next
                strOriginalClass = strOriginalClass.Replace("+", "")
                strOriginalClass = strOriginalClass.Replace(" ", "")
                strOriginalClass = strOriginalClass.Replace(",", ", ")
            End If
            'end abbreviator
        End If

        ' The count includes the current class, so fewer than two means there is nothing else to
        ' show and the text is cleared.
        If bExpeditorMode And iCompClassCount < 2 Then strValidCrossoverEntries = ""

        'add in match between class and rules of properties
        'make sure to test with no crossovers selected
        If bExpeditorMode And Not Trim(strValidCrossoverEntries) = "" Then
            ' Each item is the code, strDelim and the class; the space left after each comma is
            ' trimmed per item.
            arrClasses = Split(Trim(strValidCrossoverEntries), ",")
            strOutput = ""
            strClasses = ""

            For Each class1 In arrClasses
                arrClassDetail = Split(Trim(class1), strDelim)
                strSummaryClasses = Trim(arrClassDetail(1))

                ' The current class is wrapped in HTML bold and underline tags, matched by
                ' category code and abbreviated class name, ignoring case.
                If Trim(arrClassDetail(0)).ToUpper = Trim(strOriginalCategory).ToUpper And Trim(strSummaryClasses).ToUpper = Trim(strOriginalClass).ToUpper Then
                    strSummaryClasses = "<b><u>" & strSummaryClasses & "</u></b>"
                End If

                ' strClasses holds the code of the group being written; a new code closes the
                ' previous group with "), " and opens "(CODE: ". Groups follow row order, so a
                ' code that reappears after another code opens a second group, for example "(MBB:
                ' Open, Masters), (212: Open), (MBB: ...".
                If Not Trim(arrClassDetail(0)).ToUpper = strClasses.ToUpper Then
                    strClasses = Trim(arrClassDetail(0)).ToUpper
                    If Not Trim(strOutput) = "" Then strOutput = strOutput & "), "
                    strOutput = strOutput & "(" & Trim(arrClassDetail(0)).ToUpper & ": " & strSummaryClasses
                Else
                    strOutput = strOutput & ", " & strSummaryClasses
                End If
            Next
            ' Only the last group is still open at this point.
            strValidCrossoverEntries = strOutput & ")" 'add in closing parens
        End If

        GetCrossoversString = strValidCrossoverEntries

    End Function

    ''' <summary>
    ''' Maps a category name, trimmed and uppercased, to a three-character code, for example "men's
    ''' physique" gives "MPD"; any name not listed gives "".
    ''' </summary>
    Private Function GetCategoryABB(strCategory As String) As String
        Dim strAbb As String = ""
        Select Case Trim(strCategory).ToUpper
            Case "MEN'S BODYBUILDING"
                strAbb = "MBB"
            Case "MEN'S 212 BODYBUILDING"
                strAbb = "212"
            Case "MEN'S CLASSIC PHYSIQUE"
                strAbb = "MCP"
            Case "MEN'S PHYSIQUE"
                strAbb = "MPD"
            Case "MEN'S WHEELCHAIR"
                strAbb = "MWC"
            Case "WOMEN'S BODYBUILDING"
                strAbb = "WBB"
            Case "WOMEN'S PHYSIQUE"
                strAbb = "WPD"
            Case "WOMEN'S FIGURE"
                strAbb = "FIG"
            Case "WOMEN'S FITNESS"
                strAbb = "FIT"
            Case "WOMEN'S WELLNESS"
                strAbb = "WLN"
            Case "WOMEN'S BIKINI"
                strAbb = "BIK"
            Case "WOMEN'S FIT MODEL"
                strAbb = "MDL"
        End Select
        GetCategoryABB = strAbb
    End Function

    ''' <summary>
    ''' Returns the ClassAwards text of every MW_Classes row, keyed by class group and class name
    ''' joined with " - ", trimmed and uppercased. Rows are read in ClassOrder, so for a duplicate
    ''' key the first row wins, though the SortedList itself iterates by key. A missing or closed
    ''' event connection gives an empty list; any error is swallowed and whatever was read so far is
    ''' returned.
    ''' </summary>
    Public Function GetClassAwardsData() As SortedList

        Dim rsClassAwards As OleDbDataReader = Nothing
        Dim myCommand As OleDbCommand

        Dim slReturnClassAwards As New SortedList
        Dim strClass As String = ""

        If Not frmMain.cnEventFile Is Nothing Then
            If frmMain.cnEventFile.State = ConnectionState.Open Then
                Try
                    myCommand = New OleDbCommand
                    myCommand.Connection = frmMain.cnEventFile
                    myCommand.CommandText = "SELECT * FROM [MW_Classes] ORDER BY [ClassOrder] ASC"
                    rsClassAwards = myCommand.ExecuteReader()
                    While rsClassAwards.Read
                        strClass = Trim(Trim(rsClassAwards.Item("ClassGroup").ToString) & " - " & Trim(rsClassAwards.Item("ClassName").ToString)).ToUpper
                        If Not slReturnClassAwards.ContainsKey(strClass) Then
                            slReturnClassAwards.Add(strClass, Trim(rsClassAwards.Item("ClassAwards").ToString))
                        End If
                    End While
                    rsClassAwards.Close()
                    myCommand = Nothing
                Catch ex As Exception
                    If rsClassAwards IsNot Nothing Then rsClassAwards.Close()
                End Try
            End If
        End If
        GetClassAwardsData = slReturnClassAwards
    End Function

    ''' <summary>
    ''' Same read as GetClassAwardsData but collecting ClassPosing text, and only when
    ''' frmMain.bIFBBProMode is set; otherwise the list is always empty.
    ''' </summary>
    Private Function GetClassPosingData() As SortedList
        Dim rsClassPosing As OleDbDataReader = Nothing
        Dim myCommand As OleDbCommand

        Dim slReturnClassPosing As New SortedList
        Dim strClass As String = ""

        If frmMain.bIFBBProMode Then
            If Not frmMain.cnEventFile Is Nothing Then
                If frmMain.cnEventFile.State = ConnectionState.Open Then
                    Try
                        myCommand = New OleDbCommand
                        myCommand.Connection = frmMain.cnEventFile
                        myCommand.CommandText = "SELECT * FROM [MW_Classes] ORDER BY [ClassOrder] ASC"
                        rsClassPosing = myCommand.ExecuteReader()
                        While rsClassPosing.Read
                            strClass = Trim(Trim(rsClassPosing.Item("ClassGroup").ToString) & " - " & Trim(rsClassPosing.Item("ClassName").ToString)).ToUpper
                            If Not slReturnClassPosing.ContainsKey(strClass) Then
                                slReturnClassPosing.Add(strClass, Trim(rsClassPosing.Item("ClassPosing").ToString))
                            End If
                        End While
                        rsClassPosing.Close()
                        myCommand = Nothing
                    Catch ex As Exception
                        If rsClassPosing IsNot Nothing Then rsClassPosing.Close()
                    End Try
                End If
            End If
        End If
        GetClassPosingData = slReturnClassPosing
    End Function

    ''' <summary>
    ''' Looks up the registration row for an athlete number and class and returns "score|overall",
    ''' each trimmed. A null field becomes empty, so two nulls give "|". No matching row gives "",
    ''' several rows leave the last one's values, and an error returns whatever was built before it.
    ''' </summary>
    Private Function GetProScores(strAthleteNumber As String, strClassName As String, ByRef myCommand As OleDbCommand) As String

        Dim ValroDexScore As String
        Dim OverallScore As String
        Dim rs As OleDbDataReader = Nothing
        Dim returnstring As String = ""

        Try
            ValroDexScore = ""
            OverallScore = ""
            ' The caller's command object is reused, so its CommandText is overwritten and its
            ' connection must already be open. Both values pass through modOleDb.MSAccessSafe
            ' before being placed inside the quotes.
            myCommand.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '" & modOleDb.MSAccessSafe(Trim(strAthleteNumber), True) & "' AND [CPA_Class] = '" & modOleDb.MSAccessSafe(Trim(strClassName), True) & "'"
            rs = myCommand.ExecuteReader()
            While rs.Read
                If Not IsDBNull(rs.Item("ValroDex_Score")) Then
                    ValroDexScore = Trim(rs.Item("ValroDex_Score").ToString)
                Else
                    ValroDexScore = ""
                End If
                If Not IsDBNull(rs.Item("ValroDex_Overall_Score")) Then
                    OverallScore = Trim(rs.Item("ValroDex_Overall_Score").ToString)
                Else
                    OverallScore = ""
                End If
                returnstring = Trim(ValroDexScore) & "|" & Trim(OverallScore)
            End While
            rs.Close()
        Catch ex As Exception
            If rs IsNot Nothing Then rs.Close()
        End Try
        GetProScores = returnstring
    End Function

End Module
