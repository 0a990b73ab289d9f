Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Text
Imports Ionic.Zip
Imports ValroDex.modGlobal
Imports ValroDex.modPublic
Imports Microsoft.VisualBasic
Imports System.Data.OleDb

Partial Module modReports

    ''' <summary>
    ''' Appends one athlete row to the current crossover table, first closing the previous table
    ''' and/or writing a new title row when the caller asks. It also stores the athlete number and
    ''' both placings under a group key, for CrossoversFooter to use. Going by what the code reads,
    ''' fields 2 and 3 are the two class names and fields 4 and 5 are their placings, so the row
    ''' needs at least six fields.
    ''' </summary>
    Private Sub CrossoversBlock(ByRef sbCrossovers As StringBuilder, ByVal bIncludeTitle As Boolean, ByVal bEndBLock As Boolean, ByVal strRowData As String)
        Dim slData As SortedList
        Dim strRowParts() As String = Split(strRowData, strDelim)
        Dim strGroupKey As String = ""
        Dim strRowValue As String = ""
        Dim iID As Integer = 0

        'strRowData Format: Ath# | Category | Class | Rel_Class_1 | Place_1 | Rel_Class_2 | Place_2'

        iID = 0

        ' The group key is made as CATEGORY-CLASS1-CLASS2, uppercased, with apostrophes removed
        ' and spaces turned into underscores; for example, "Men's Open" and "Heavy" with "Light"
        ' gives MENS_OPEN-HEAVY-LIGHT. The key becomes part of HTML ids and of single-quoted
        ' JavaScript strings, so an apostrophe left in would break the generated script.
        strGroupKey = Trim(strRowParts(1)).ToUpper.Replace("'", "").Replace(" ", "_") 'Make category the group key
        strGroupKey += "-" & Trim(strRowParts(2)).ToUpper.Replace("'", "").Replace(" ", "_") 'Add class
        strGroupKey += "-" & Trim(strRowParts(3)).ToUpper.Replace("'", "").Replace(" ", "_") 'Add class
        ' The stored value is "athlete|place1|place2"; CrossoversFooter splits it on "|" and needs
        ' exactly three parts.
        strRowValue = Trim(strRowParts(0)) & "|" & Trim(strRowParts(4)) & "|" & Trim(strRowParts(5))

        If slCrossoversGroups.ContainsKey(strGroupKey) Then 'Already have and entry for this group?
            slData = slCrossoversGroups(strGroupKey)
            ' Entries get keys 1, 2, 3 and so on in the order they arrive, so the inner SortedList
            ' keeps rows in input order.
            iID = slData.Count + 1
            slData.Add(iID, strRowValue)

            slCrossoversGroups(strGroupKey) = slData 'Update the critera record
        Else 'Add a new entry
            iID = 1
            slData = New SortedList
            slData.Add(iID, strRowValue)
            slCrossoversGroups.Add(strGroupKey, slData)
        End If

        With sbCrossovers
            'Close table
            If bEndBLock Then
                .AppendLine("")
                .AppendLine("		</table>")
                .AppendLine("		<!-- End Crossover Block -->")
            End If

            'Write block
            If bIncludeTitle Then
                .AppendLine("		<!-- Crossover Block -->")
                ' page-break-inside:avoid asks the printer to keep each block on one page.
                .AppendLine("		<table cellpadding=""0"" cellspacing=""0"" width=""90%"" border=""0"" style=""page-break-inside:avoid;"">")
                .AppendLine("			<tr>")
                .AppendLine("			    <td colspan=""6"">&nbsp;</td>")
                .AppendLine("			</tr>")
                .AppendLine("			<!-- Title Row -->")
                .AppendLine("			<tr>")
                .AppendLine("				<td class=""mw_TableTitle"" width=""1%"" style=""padding-left:2pt;padding-right:2pt;"">")
                .AppendLine("					Athlete&nbsp;#")
                .AppendLine("				</td>")
                .AppendLine("				<td class=""mw_TableTitle"" width=""25%"">")
                .AppendLine("					Category")
                .AppendLine("				</td>")
                .AppendLine("				<td class=""mw_TableTitle"" width=""20%"">")
                .AppendLine("					Class&nbsp;#1")
                .AppendLine("				</td>")
                .AppendLine("				<td class=""mw_TableTitle"" style=""padding-left:10pt;padding-right:10pt;"">")
                .AppendLine("					Placing")
                .AppendLine("				</td>")
                .AppendLine("				<td class=""mw_TableTitle"" width=""20%"">")
                .AppendLine("					Class&nbsp;#2")
                .AppendLine("				</td>")
                .AppendLine("				<td class=""mw_TableTitle"" style=""padding-left:10pt;padding-right:10pt;border-right:1px solid #000000;"">")
                .AppendLine("					Placing")
                .AppendLine("				</td>")
                .AppendLine("			</tr>")
                .AppendLine("")
            End If

            .AppendLine("			<!-- Crossover Row -->")
            .AppendLine("			<tr>")
            .AppendLine("				<td class=""mw_TableContent"">")
            .AppendLine("					" & Trim(strRowParts(0)) & "")
            .AppendLine("				</td>")
            .AppendLine("				<td class=""mw_TableContent"">")
            .AppendLine("					" & StrConv(Trim(strRowParts(1)), VbStrConv.ProperCase) & "")
            .AppendLine("				</td>")
            .AppendLine("				<td class=""mw_TableContent"">")
            .AppendLine("					" & StrConv(Trim(strRowParts(2)), VbStrConv.ProperCase) & "")
            .AppendLine("				</td>")
            ' Each placing cell gets the id GROUPKEY-athlete_1 (or _2 for the second class); the
            ' footer script locates cells by exactly this id.
            .AppendLine("				<td id=""" & strGroupKey & "-" & Trim(strRowParts(0)) & "_1"" class=""mw_TableContent"">")
            ' An empty placing is written as a non-breaking space, so the cell still holds
            ' content.
            .AppendLine("					" & IIf(Trim(strRowParts(4)) <> "", Trim(strRowParts(4)), "&nbsp;"))
            .AppendLine("				</td>")
            .AppendLine("				<td class=""mw_TableContent"">")
            .AppendLine("					" & StrConv(Trim(strRowParts(3)), VbStrConv.ProperCase) & "")
            .AppendLine("				</td>")
            .AppendLine("				<td id=""" & strGroupKey & "-" & Trim(strRowParts(0)) & "_2"" class=""mw_TableContent"" style=""border-right:1px solid #000000;"">")
            .AppendLine("					" & IIf(Trim(strRowParts(5)) <> "", Trim(strRowParts(5)), "&nbsp;"))
            .AppendLine("				</td>")
            .AppendLine("			</tr>")
        End With

    End Sub

    ''' <summary>
    ''' Closes the last crossover table, then writes a script that, for each group, appends a
    ''' running rank to each placing cell and colours cells where the two classes disagree on order.
    ''' It reads slCrossoversGroups, so it must come after every CrossoversBlock call for the
    ''' report.
    ''' </summary>
    Private Sub CrossoversFooter(ByRef sbCrossovers As StringBuilder, ByVal bFinals As Boolean)
        Dim slGroupData As SortedList
        Dim bSkip As Boolean = False
        Dim bKeepFinals As Boolean
        Dim strCrossoverParts() As String
        Dim slDone As New SortedList
        Dim slClass1 As SortedList
        Dim slClass2 As SortedList
        Dim iOffset As Integer
        Dim p As Integer

        With sbCrossovers
            'Close table
            .AppendLine("")
            .AppendLine("		</table>")
            .AppendLine("		<!-- End Crossover Block -->")
            .AppendLine("		</center>")

            .AppendLine("       <script language=""javascript"">")

            ' An exception inside one group ends processing of that group only, is reported, and the
            ' remaining groups and the script, body and html closing tags are still written.
            For Each oDictionary As DictionaryEntry In slCrossoversGroups
                Try
                    iOffset = 0
                    slClass1 = New SortedList
                    slClass2 = New SortedList
                    slGroupData = oDictionary.Value

                    For Each oEnum As DictionaryEntry In slGroupData
                        strCrossoverParts = Split(oEnum.Value, "|")

                        ' Only values with exactly three parts are used; anything else is left out
                        ' of the ranking.
                        If strCrossoverParts.Length = 3 Then
                            bSkip = False
                            For Each strPart As String In strCrossoverParts
                                ' An NS, DQ or blank value in any part puts the athlete in slDone
                                ' under both cell ids and keeps them out of both class lists.
                                ' bSkip makes sure this happens once per athlete.
                                If Trim(strPart) = "NS" Or Trim(strPart) = "DQ" Or Trim(strPart) = "" Then
                                    If Not bSkip Then
                                        bSkip = True
                                        slDone.Add(oDictionary.Key & "-" & Trim(strCrossoverParts(0)) & "_1", oDictionary.Key & "-" & Trim(strCrossoverParts(0)) & "_1")
                                        slDone.Add(oDictionary.Key & "-" & Trim(strCrossoverParts(0)) & "_2", oDictionary.Key & "-" & Trim(strCrossoverParts(0)) & "_2")
                                    End If
                                End If
                            Next strPart

                            If Not bSkip Then
                                ' Placings below 16 are keyed by the placing itself. Higher
                                ' placings get a running offset added so that equal values don't
                                ' clash as SortedList keys; for example, two athletes placed 16
                                ' get keys 17 and 18. The offset is shared by both classes.
                                If CInt(Val(strCrossoverParts(1))) < 16 Then
                                    slClass1.Add(CInt(Val(strCrossoverParts(1))), Trim(strCrossoverParts(0)))
                                Else
                                    iOffset += 1
                                    Do While slClass1.ContainsKey(CInt(Val(strCrossoverParts(1))) + iOffset)
                                        iOffset += 1
                                    Loop
                                    slClass1.Add(CInt(Val(strCrossoverParts(1))) + iOffset, Trim(strCrossoverParts(0)))
                                End If

                                If CInt(Val(strCrossoverParts(2))) < 16 Then
                                    slClass2.Add(CInt(Val(strCrossoverParts(2))), Trim(strCrossoverParts(0)))
                                Else
                                    iOffset += 1
                                    Do While slClass2.ContainsKey(CInt(Val(strCrossoverParts(2))) + iOffset)
                                        iOffset += 1
                                    Loop
                                    slClass2.Add(CInt(Val(strCrossoverParts(2))) + iOffset, Trim(strCrossoverParts(0)))
                                End If
                            End If
                        End If
                    Next oEnum

                    iOffset = 0
                    ' The class list is sorted by key, so the loop visits athletes from best
                    ' placing to worst.
                    For p = 0 To slClass1.Count - 1
                        If Not slDone.ContainsKey(oDictionary.Key & "-" & Trim(slClass1.GetByIndex(p)) & "_1'") Then
                            ' iOffset here is the athlete's rank among the entries ranked so far.
                            ' For example, placings 2, 5 and 9 get " (1)", " (2)" and " (3)" added
                            ' to their cells.
                            iOffset += 1
                            ' Only keys below 16 get a number shown. Entries at 16 or above still
                            ' advance the count, but their keys sort after all lower ones.
                            If CInt(Val(slClass1.GetKey(p))) < 16 Then
                                ' Each statement checks that the element exists before changing
                                ' it, so an id that is not on the page does nothing.
                                .AppendLine("   if (document.getElementById('" & oDictionary.Key & "-" & Trim(slClass1.GetByIndex(p)) & "_1')){")
                                .AppendLine("       document.getElementById('" & oDictionary.Key & "-" & Trim(slClass1.GetByIndex(p)) & "_1').innerHTML += ' (" & iOffset & ")';")
                                .AppendLine("   }")
                            End If
                        End If
                    Next p

                    iOffset = 0
                    For p = 0 To slClass2.Count - 1
                        If Not slDone.ContainsKey(oDictionary.Key & "-" & Trim(slClass1.GetByIndex(p)) & "_2'") Then
                            iOffset += 1
                            ' The second class is numbered the same way as the first.
                            If CInt(Val(slClass2.GetKey(p))) < 16 Then
                                .AppendLine("   if (document.getElementById('" & oDictionary.Key & "-" & Trim(slClass2.GetByIndex(p)) & "_2')){")
                                .AppendLine("       document.getElementById('" & oDictionary.Key & "-" & Trim(slClass2.GetByIndex(p)) & "_2').innerHTML += ' (" & iOffset & ")';")
                                .AppendLine("   }")
                            End If
                        End If
                    Next p

                    ' Position p is used as an index into slClass1 and slClass2, so the two
                    ' athletes compared are the ones in the same ranked position in each class.
                    For p = 0 To slClass1.Count - 1
                        bKeepFinals = True
                        bSkip = False
                        For Each strPart As String In Split(slClass1.GetByIndex(p), "|")
                            ' A row with NS, DQ or a blank part is not compared.
                            If Trim(strPart) = "NS" Or Trim(strPart) = "DQ" Or Trim(strPart) = "" Then
                                bSkip = True
                            End If
                        Next strPart

                        If Not bSkip Then
                            ' An error in the comparison leaves that row without highlighting.
                            Try
                                ' Different athletes at the same rank in the two classes means the
                                ' order changed. If either key is 16 or higher, the row is kept
                                ' plain.
                                If slClass1.GetByIndex(p) <> slClass2.GetByIndex(p) Then
                                    bKeepFinals = False

                                    If CInt(Val(slClass1.GetKey(p))) >= 16 Or CInt(Val(slClass2.GetKey(p))) >= 16 Then
                                        bKeepFinals = True
                                    End If
                                End If

                                If Not bKeepFinals Then
                                    ' Both highlighted cells use the second-class athlete at
                                    ' position p, with bold text on a red background added to the
                                    ' cell's existing style.
                                    .AppendLine("   if (document.getElementById('" & oDictionary.Key & "-" & Trim(slClass2.GetByIndex(p)) & "_1')){")
                                    .AppendLine("       document.getElementById('" & oDictionary.Key & "-" & Trim(slClass2.GetByIndex(p)) & "_1').style.cssText += 'font-weight:bold;background-color:#ff8d8d;';")
                                    .AppendLine("   }")
                                    .AppendLine("   if (document.getElementById('" & oDictionary.Key & "-" & Trim(slClass2.GetByIndex(p)) & "_2')){")
                                    .AppendLine("       document.getElementById('" & oDictionary.Key & "-" & Trim(slClass2.GetByIndex(p)) & "_2').style.cssText += 'font-weight:bold;background-color:#ff8d8d;';")
                                    .AppendLine("   }")
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    Next p


                Catch exGroup As Exception
                    MessageBox.Show("Crossover group " & oDictionary.Key & ": " & exGroup.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Next oDictionary

            ' These tags close the script, the body and the document, so the crossover page is
            ' complete once this method returns.
            .AppendLine("       </script>")
            .AppendLine("	</body>")
            .AppendLine("</html>")
        End With

    End Sub

    ''' <summary>
    ''' Resets the scorecard counter and writes the doctype, the styles and the opening of the body
    ''' for the scorecard page. When frmMain.bIFBBProMode is false, it writes a landscape 11 by 8.5
    ''' inch page with its own classes and leaves a center element open. Otherwise it writes a
    ''' portrait 8.5 by 11 inch page with padded sides.
    ''' </summary>
    Private Sub ScorecardsHeader(ByRef sbScorecards As StringBuilder)
        iScorecardIndex = 0

        With sbScorecards
            If Not frmMain.bIFBBProMode Then
                .AppendLine("<!DOCTYPE html>")
                .AppendLine("<html>")
                .AppendLine("	<head>")
                .AppendLine("       <meta charset=""UTF-8"">")
                .AppendLine("		<style>")

                .AppendLine("			@page{")
                .AppendLine("			    size: 11.0in 8.5in;")
                .AppendLine("			    margin: 0;")
                .AppendLine("			}")
                .AppendLine("			@media print{")
                .AppendLine("			    html, body{")
                .AppendLine("			    }")
                .AppendLine("			}")
                .AppendLine("			html{")
                .AppendLine("			}")
                .AppendLine("			body{")
                .AppendLine("			    height: 100%;")
                .AppendLine("			    margin: 0;")
                .AppendLine("				font-family: arial, verdana, tahoma;")
                .AppendLine("				letter-spacing: normal;")
                .AppendLine("				font-size: 14pt;")
                .AppendLine("				text-align: center;")
                .AppendLine("				background-color: white;")
                .AppendLine("			}")
                .AppendLine("			tr{")
                ' Asks the printer not to split a table row across pages; the other layout repeats
                ' this rule.
                .AppendLine("				page-break-inside: avoid !important;")
                .AppendLine("			}")
                .AppendLine("			.mw_HeaderRight{")
                .AppendLine("				text-align: right;")
                .AppendLine("				vertical-align: middle;")
                .AppendLine("			}")
                .AppendLine("			.mw_SubHeaderLeft{")
                .AppendLine("				font-size: 13pt;")
                .AppendLine("				text-align: right;")
                .AppendLine("				border-bottom: 1px solid #ffffff;")
                .AppendLine("				padding-top: 5pt;")
                .AppendLine("			}")
                .AppendLine("			.mw_SubHeaderRight{")
                .AppendLine("				font-size: 13pt;")
                .AppendLine("				text-align: left;")
                .AppendLine("				border-bottom: 1px solid #000000;")
                .AppendLine("				padding-top: 5pt;")
                .AppendLine("			}")
                .AppendLine("			.mw_ScoreTitle{")
                .AppendLine("				padding-top: 17pt;")
                .AppendLine("				font-size: 17pt;")
                .AppendLine("				text-align: center;")
                .AppendLine("				border-bottom: 2pt solid #000000;")
                .AppendLine("			}")
                .AppendLine("			.mw_ScoreAthlete{")
                .AppendLine("				text-align: center;")
                .AppendLine("				font-size: 17pt;")
                .AppendLine("				padding-top: 3pt;")
                .AppendLine("				padding-bottom: 3pt;")
                .AppendLine("				border: 1px solid #000000;")
                .AppendLine("				border-top: 0;")
                .AppendLine("			}")
                .AppendLine("			.mw_Footer{")
                .AppendLine("				font-size: 11pt;")
                .AppendLine("				background-color: white;")
                .AppendLine("				color: #949494;")
                .AppendLine("				padding: 7pt;")
                .AppendLine("				padding-left: 0;")
                .AppendLine("				padding-right: 0;")
                .AppendLine("				vertical-align: middle;")
                .AppendLine("			}")

                .AppendLine("		</style>")
                .AppendLine("	</head>")
                .AppendLine("	<body>")
                .AppendLine("		<!-- Document Header -->")
                .AppendLine("		<center>")
            Else
                .AppendLine("<!DOCTYPE html>")
                .AppendLine("<html>")
                .AppendLine("	<head>")
                .AppendLine("		<meta charset=""UTF-8"">")
                .AppendLine("		<style type=""text/css"">")
                .AppendLine("			@page{")
                .AppendLine("			    size: 8.5in 11.0in;")
                .AppendLine("			    margin: 0;")
                .AppendLine("			}")
                .AppendLine("			body{")
                .AppendLine("				color: #000000;")
                .AppendLine("				font-size: 13pt;")
                .AppendLine("			}")
                .AppendLine("			.docTitle{")
                .AppendLine("				font-family: tahoma, arial, verdana, sans-serif;")
                .AppendLine("			}")
                .AppendLine("			.docBody{")
                .AppendLine("				font-family: tahoma, arial, verdana, sans-serif;")
                .AppendLine("			}")
                .AppendLine("			tr{")
                .AppendLine("				page-break-inside: avoid !important;")
                .AppendLine("			}")
                .AppendLine("		</style>")
                .AppendLine("	</head>")
                .AppendLine("	<body style=""padding:1em;padding-top:0;padding-bottom:0;"">")
                .AppendLine("")
            End If
        End With

    End Sub

End Module
