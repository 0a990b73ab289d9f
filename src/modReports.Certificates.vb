Partial Module modReports

    ''' <summary>
    ''' Writes the shared page ending into the caller's builder: the footer table is added only when
    ''' frmMain.bIFBBProMode is False, but the closing center, body and html tags are always
    ''' written, so a caller must already have opened those three elements.
    ''' </summary>
    Private Sub MCFooter(ByRef sbMCReport As System.Text.StringBuilder)
        With sbMCReport
            If (frmMain.bIFBBProMode = False) Then
                .AppendLine("       <br />")
                .AppendLine("       <br />")
                .AppendLine("       <table cellpadding=""0"" cellspacing=""0"" width=""85%"" border=""0"" style=""page-break-inside:avoid;"">")
                .AppendLine("           <tr>")
                .AppendLine("               <td width=""1%"" valign=""middle"" style=""text-align:left;"">")
                .AppendLine("                   <font style=""font-size:8pt;color:#444444;"">Generated&nbsp;by</font>")
                .AppendLine("               </td>")
                .AppendLine("               <td valign=""middle"" style=""text-align:left;padding-left:4pt;padding-top:4pt;"">")
                .AppendLine("                  <img src=""./bridelia.svg"" style=""width:1.5in;height:auto;"" border=""0"" />")
                .AppendLine("               </td>")
                .AppendLine("               <td valign=""middle"" style=""text-align:right;"">")
                .AppendLine("                   <font style=""font-size:8pt;color:#444444;"">www.bridelia.example")
                .AppendLine("               </td>")
                .AppendLine("           </tr>")
                .AppendLine("       </table>")
            End If
            .AppendLine(vbTab & vbTab & "</center>")
            .AppendLine(vbTab & "</body>")
            .AppendLine("</html>")
        End With
    End Sub

    ''' <summary>
    ''' Each entry's key is split on Chr(25) and its second field is printed as the competitor
    ''' number, and each entry's value is printed as the competitor name, so every key must hold at
    ''' least two fields. Certificates follow the list's sorted key order, filling the top half and
    ''' then the bottom half of each page.
    ''' </summary>
    Public Sub CreateNPCWorldwideCertificates(ByVal slCompetitors As System.Collections.SortedList)
        'NPC and NPC Worldwide - Regional Certificates

        If (slCompetitors.Count > 0) Then
            Dim strOutputPath As String = ""
            strOutputPath = GetOutputPath()

            ' A blank path or a folder that no longer exists falls back to a desktop subfolder. If
            ' creating that subfolder fails, the error is swallowed and the path is still used for
            ' the PDF.
            If Trim(strOutputPath) = "" Or System.IO.Directory.Exists(strOutputPath) = False Then
                strOutputPath = My.Computer.FileSystem.SpecialDirectories.Desktop & "\Bridelia Documents"
                If System.IO.Directory.Exists(strOutputPath) = False Then
                    Try
                        System.IO.Directory.CreateDirectory(strOutputPath)
                    Catch ex As Exception
                    End Try
                End If
            End If


            Dim arrTemp() As String

            Dim sbCERTS As New System.Text.StringBuilder

            Dim strCertificatePDFName As String = ""
            Dim strContestName As String = ""
            strContestName = frmMain.slEventSettings.Item("ContestName")

            Dim strContestDate As String = ""
            ' The contest date is parsed, then reformatted as the full month name, the day without
            ' a leading zero, a comma and the four-digit year.
            strContestDate = Format(Date.Parse(Trim(GetContestDate())), "MMMM d, yyyy")

            'Get country names from the MW_Settings table
            Dim slCountryNames As New System.Collections.SortedList
            ' Builds a key-to-name lookup from the settings rows whose ListName is 'Countries',
            ' using the event file connection already open on frmMain.
            Dim cmdGetContestCountries As New OleDb.OleDbCommand
            cmdGetContestCountries.Connection = frmMain.cnEventFile
            cmdGetContestCountries.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Countries'"
            Dim drGetContestCountries As OleDb.OleDbDataReader = cmdGetContestCountries.ExecuteReader
            Do While drGetContestCountries.Read
                ' Keys and names are trimmed. When a key repeats, the first row read wins and
                ' later rows are skipped, because SortedList.Add would throw on a duplicate key.
                If slCountryNames.ContainsKey(Trim(drGetContestCountries.Item("ListKey").ToString)) = False Then
                    slCountryNames.Add(Trim(drGetContestCountries.Item("ListKey").ToString), Trim(drGetContestCountries.Item("ListValue").ToString))
                End If
            Loop
            drGetContestCountries.Close()

            Dim strTempPDFName As String = ""
            ' With several competitors the PDF gets a plural name. With one, the name carries that
            ' competitor's number, taken from the only key in the same way as in the loop.
            If slCompetitors.Count > 1 Then
                strTempPDFName = strContestName & " - " & "NPC Worldwide Regional Certificates.pdf"
            Else
                arrTemp = Split((slCompetitors.GetKey(0).ToString), Chr(25))
                strTempPDFName = strContestName & " - " & "NPC Worldwide Regional Certificate (#" & Trim(arrTemp(1)) & ").pdf"
            End If

            ' The @page rule sets a letter-size page with no margin, so the inch offsets below are
            ' measured from the paper's top edge. The .mw_CertificateField class positions each
            ' field absolutely at full width with centred bold text, so each field is placed only
            ' by its top value.
            With sbCERTS
                .AppendLine("<!DOCTYPE html>")
                .AppendLine("<html>")
                .AppendLine(vbTab & "<head>")
                .AppendLine("       <meta charset=""UTF-8"">")
                .AppendLine(vbTab & vbTab & "<style>")
                .AppendLine(vbTab & vbTab & vbTab & "@page{")
                .AppendLine(vbTab & vbTab & vbTab & "    size: 8.5in 11in;")
                .AppendLine(vbTab & vbTab & vbTab & "    margin: 0in;")
                .AppendLine(vbTab & vbTab & vbTab & "}")
                .AppendLine(vbTab & vbTab & vbTab & "@media print{")
                .AppendLine(vbTab & vbTab & vbTab & "    html, body{")
                .AppendLine(vbTab & vbTab & vbTab & "    }")
                .AppendLine(vbTab & vbTab & vbTab & "}")
                .AppendLine(vbTab & vbTab & vbTab & "html{")
                .AppendLine(vbTab & vbTab & vbTab & "}")
                .AppendLine(vbTab & vbTab & vbTab & "body{")
                .AppendLine(vbTab & vbTab & vbTab & "    height: 100%;")
                .AppendLine(vbTab & vbTab & vbTab & "    margin: 0;")
                .AppendLine(vbTab & vbTab & vbTab & vbTab & "font-family: arial, verdana, tahoma, arial;")
                .AppendLine(vbTab & vbTab & vbTab & vbTab & "letter-spacing: 0em;")
                .AppendLine(vbTab & vbTab & vbTab & vbTab & "font-size: 12pt;")
                .AppendLine(vbTab & vbTab & vbTab & vbTab & "text-align: center;")
                .AppendLine(vbTab & vbTab & vbTab & vbTab & "background-color: white;")
                .AppendLine(vbTab & vbTab & vbTab & "}")
                .AppendLine(vbTab & vbTab & vbTab & ".mw_CertificateField{")
                .AppendLine(vbTab & vbTab & vbTab & vbTab & "position: absolute;")
                .AppendLine(vbTab & vbTab & vbTab & vbTab & "width: 100%;")
                .AppendLine(vbTab & vbTab & vbTab & vbTab & "font-family: tahoma, verdana, arial;")
                .AppendLine(vbTab & vbTab & vbTab & vbTab & "font-size: 13pt;")
                .AppendLine(vbTab & vbTab & vbTab & vbTab & "font-weight: bold;")
                .AppendLine(vbTab & vbTab & vbTab & vbTab & "text-align: center;")
                .AppendLine(vbTab & vbTab & vbTab & "}")
                .AppendLine(vbTab & vbTab & "</style>")
                .AppendLine(vbTab & "</head>")
                .AppendLine(vbTab & "<body>")
                .AppendLine(vbTab & vbTab & "<center>")
            End With

            ' Tracks which half of the current page the next certificate goes into. dblCertHeight
            ' matches the 11in page height from the @page rule.
            Dim bIsTopCertificate As Boolean = True
            Dim dblCertHeight As Double = 11

            ' intCounter counts certificates written so far and is compared with the list count to
            ' find the last one. intCounterModded is the zero-based page index and grows only
            ' after a bottom certificate.
            Dim intCounter As Integer = 0
            Dim intCounterModded As Integer = 0

            Dim diTemp As System.Collections.DictionaryEntry
            For Each diTemp In slCompetitors
                intCounter += 1
                arrTemp = Microsoft.VisualBasic.Split(diTemp.Key, Chr(25))
                If bIsTopCertificate = True Then
                    With sbCERTS
                        .AppendLine(vbTab & vbTab & vbTab & "<!-- Top Certificate -->")
                        ' Only the last certificate avoids a page break here. A top certificate
                        ' that is not last is followed on the same page by a bottom one.
                        .AppendLine(vbTab & vbTab & vbTab & "<table cellpadding=""0"" cellspacing=""0"" border=""0"" style=""width:6.5in;margin-top:0.5in;" & IIf(intCounter = slCompetitors.Count, "page-break-after:avoid;", "") & """>")
                        .AppendLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                        ' Every top certificate after the first gets extra top padding, on top of
                        ' the table margin, at the start of its page.
                        .AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""100%"" valign=""top""" & IIf(intCounter > 1, " style=""padding-top:0.5in;""", "") & ">")
                        .AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<img src=""./npc-worldwide-regional-certificate.svg"" style=""width:100%;height:auto;"" border=""0"" />")
                        .AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        .AppendLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
                        .AppendLine(vbTab & vbTab & vbTab & "</table>")
                        ' Every top offset is a fixed position within the half plus 11in per
                        ' finished page. For the third competitor (top of page two,
                        ' intCounterModded = 1) the number goes at 0.75 + 11 = 11.75in and the
                        ' name at 2.79 + 11 = 13.79in. Math.Round keeps each offset to two
                        ' decimals.
                        .AppendLine(vbTab & vbTab & vbTab & "<div class=""mw_CertificateField"" style=""top:" & Math.Round(0.75 + (intCounterModded * dblCertHeight), 2).ToString(System.Globalization.CultureInfo.InvariantCulture) & "in;""><center>")
                        .AppendLine(vbTab & vbTab & vbTab & "    <table cellpadding=""0"" cellspacing=""0"" border=""0"" style=""width:6.5in;"">")
                        .AppendLine(vbTab & vbTab & vbTab & "        <tr>")
                        ' The left cell is an empty spacer, so the number sits at the right of the
                        ' certificate, 0.25in in from its edge.
                        .AppendLine("                     <td style=""width:50%;text-align:left;padding-left:0.25in;"">&nbsp;</td>")
                        .AppendLine("                     <td style=""width:50%;text-align:right;padding-right:0.25in;"">#" & Trim(arrTemp(1)) & "</td>")
                        .AppendLine("                 </tr>")
                        .AppendLine(vbTab & vbTab & vbTab & "    </table>")
                        .AppendLine(vbTab & vbTab & vbTab & "</center></div>")
                        .AppendLine(vbTab & vbTab & vbTab & "<div class=""mw_CertificateField"" style=""top:" & Math.Round(2.79 + (intCounterModded * dblCertHeight), 2).ToString(System.Globalization.CultureInfo.InvariantCulture) & "in;"">" & Trim(CStr(diTemp.Value)) & "</div>")
                        .AppendLine(vbTab & vbTab & vbTab & "<div class=""mw_CertificateField"" style=""top:" & Math.Round(3.31 + (intCounterModded * dblCertHeight), 2).ToString(System.Globalization.CultureInfo.InvariantCulture) & "in;"">" & Trim(strContestName) & "</div>")
                        ' The country name is looked up with the ContestCountry setting as the
                        ' key. A SortedList gives Nothing for a missing key, and CStr turns that
                        ' into an empty string, so the line then starts with " - ".
                        .AppendLine(vbTab & vbTab & vbTab & "<div class=""mw_CertificateField"" style=""top:" & Math.Round(3.83 + (intCounterModded * dblCertHeight), 2).ToString(System.Globalization.CultureInfo.InvariantCulture) & "in;"">" & Trim(CStr(slCountryNames(frmMain.slEventSettings.Item("ContestCountry")))) & " - " & Trim(strContestDate) & "</div>")
                        .AppendLine(vbTab & vbTab & vbTab & "<!-- End Top Certificate -->")
                        .AppendLine("")
                        .AppendLine(vbTab & vbTab & vbTab & "<br />")
                        ' A dashed rule with a blank line on each side divides the two
                        ' certificates on the page.
                        .AppendLine(vbTab & vbTab & vbTab & "<hr style=""border:0;border-top:2px dashed #000000;"" />")
                        .AppendLine(vbTab & vbTab & vbTab & "<br />")
                        .AppendLine("")
                        ' Flips to the bottom half. The page index is left alone until the bottom
                        ' certificate is written.
                        bIsTopCertificate = False
                    End With
                Else
                    With sbCERTS
                        .AppendLine("")
                        .AppendLine(vbTab & vbTab & vbTab & "<!-- Bottom Certificate -->")
                        ' A bottom certificate ends its page, so it forces a break unless it is
                        ' the last one. With an odd count, the last page holds only a top
                        ' certificate.
                        .AppendLine(vbTab & vbTab & vbTab & "<table cellpadding=""0"" cellspacing=""0"" border=""0"" style=""width:6.5in;" & IIf(intCounter <> slCompetitors.Count, "page-break-after:always;", "page-break-after:avoid;") & """>")
                        .AppendLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                        .AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""100%"" valign=""top"">")
                        .AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<img src=""./npc-worldwide-regional-certificate.svg"" style=""width:100%;height:auto;"" border=""0"" />")
                        .AppendLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        .AppendLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
                        .AppendLine(vbTab & vbTab & vbTab & "</table>")
                        ' The bottom offsets run from 6in: number at 6, name at 8.06, contest at
                        ' 8.58 and country and date at 9.1. For the second competitor (page index
                        ' 0) these are used as they stand.
                        .AppendLine(vbTab & vbTab & vbTab & "<div class=""mw_CertificateField"" style=""top:" & Math.Round(6 + (intCounterModded * dblCertHeight), 2).ToString(System.Globalization.CultureInfo.InvariantCulture) & "in;""><center>")
                        .AppendLine(vbTab & vbTab & vbTab & "    <table cellpadding=""0"" cellspacing=""0"" border=""0"" style=""width:6.5in;"">")
                        .AppendLine(vbTab & vbTab & vbTab & "        <tr>")
                        .AppendLine("                     <td style=""width:50%;text-align:left;padding-left:0.25in;"">&nbsp;</td>")
                        .AppendLine("                     <td style=""width:50%;text-align:right;padding-right:0.25in;"">#" & Trim(arrTemp(1)) & "</td>")
                        .AppendLine("                 </tr>")
                        .AppendLine(vbTab & vbTab & vbTab & "    </table>")
                        .AppendLine(vbTab & vbTab & vbTab & "</center></div>")
                        .AppendLine(vbTab & vbTab & vbTab & "<div class=""mw_CertificateField"" style=""top:" & Math.Round(8.06 + (intCounterModded * dblCertHeight), 2).ToString(System.Globalization.CultureInfo.InvariantCulture) & "in;"">" & Trim(CStr(diTemp.Value)) & "</div>")
                        .AppendLine(vbTab & vbTab & vbTab & "<div class=""mw_CertificateField"" style=""top:" & Math.Round(8.58 + (intCounterModded * dblCertHeight), 2).ToString(System.Globalization.CultureInfo.InvariantCulture) & "in;"">" & Trim(strContestName) & "</div>")
                        .AppendLine(vbTab & vbTab & vbTab & "<div class=""mw_CertificateField"" style=""top:" & Math.Round(9.1 + (intCounterModded * dblCertHeight), 2).ToString(System.Globalization.CultureInfo.InvariantCulture) & "in;"">" & Trim(CStr(slCountryNames(frmMain.slEventSettings.Item("ContestCountry")))) & " - " & Trim(strContestDate) & "</div>")
                        .AppendLine(vbTab & vbTab & vbTab & "<!-- End Bottom Certificate -->")

                        bIsTopCertificate = True
                        ' Moves every later offset down one 11in page.
                        intCounterModded += 1

                    End With
                End If
            Next
            ' The document is closed here directly and gets no footer.
            With sbCERTS
                .AppendLine(vbTab & vbTab & "</center>")
                .AppendLine(vbTab & "</body>")
                .AppendLine("</html>")
            End With

            ' Picks random names under the system temp folder until one does not exist, so the
            ' HTML and image go into a fresh folder of their own.
            Dim strTempUniqueFolderName As String = System.IO.Path.GetTempPath & System.IO.Path.GetRandomFileName
            Do Until System.IO.Directory.Exists(strTempUniqueFolderName) = False
                strTempUniqueFolderName = System.IO.Path.GetTempPath & System.IO.Path.GetRandomFileName
            Loop
            If System.IO.Directory.Exists(strTempUniqueFolderName) = False Then
                System.IO.Directory.CreateDirectory(strTempUniqueFolderName)
            End If
            ' The trailing backslash lets file names be appended straight onto the folder path
            ' below.
            strTempUniqueFolderName &= "\"

            'Certificate Logo
            Dim arrCertificateLogo As Byte() = My.Resources.npcw_regional_certificate
            ' Writes the embedded certificate image next to the HTML, so the relative ./ image
            ' source in each certificate table resolves when the page is rendered.
            My.Computer.FileSystem.WriteAllBytes(strTempUniqueFolderName & "npc-worldwide-regional-certificate.svg", arrCertificateLogo, False)

            ' StreamWriter writes UTF-8 by default, which matches the charset declared in the page
            ' head. The writer is closed before conversion so the whole file is on disk.
            Dim swNPC_Certificates As New System.IO.StreamWriter(strTempUniqueFolderName & "npc-worldwide-regional-certificates.html", False)
            swNPC_Certificates.Write(sbCERTS.ToString)
            swNPC_Certificates.Close()

            Dim strGoogleChromeFilename As String = ""
            strGoogleChromeFilename = GetChromePath()

            ' If no executable is found at that path, no PDF is made and no error is shown. The
            ' temp folder is still removed and the completion message still appears.
            If System.IO.File.Exists(strGoogleChromeFilename) Then

                Dim pChromeInfo As System.Diagnostics.ProcessStartInfo
                Dim pChrome As System.Diagnostics.Process

                Dim bIsWordPadClosed As Boolean

                bIsWordPadClosed = True
                ' The HTML file and the target PDF are passed as quoted arguments, with a
                ' backslash added to the output folder when it lacks one. The other switches set
                ' letter-size portrait pages and print media styles, and allow access to local
                ' files so the image loads.
                pChromeInfo = New System.Diagnostics.ProcessStartInfo(strGoogleChromeFilename, "--no-collate --orientation Portrait --page-size Letter --print-media-type --enable-local-file-access " & Chr(34) & strTempUniqueFolderName & "npc-worldwide-regional-certificates.html" & Chr(34) & " " & Chr(34) & IIf(strOutputPath.EndsWith("\") = True, strOutputPath, strOutputPath & "\").ToString & strTempPDFName & Chr(34))
                With pChromeInfo
                    .WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
                End With


                ' The old PDF is deleted first. If deletion throws, for example because another
                ' program holds the file open, the flag is cleared so conversion is skipped and
                ' the old file stays in place.
                Try
                    If System.IO.File.Exists(IIf(strOutputPath.EndsWith("\") = True, strOutputPath, strOutputPath & "\").ToString & strTempPDFName) Then
                        System.IO.File.Delete(IIf(strOutputPath.EndsWith("\") = True, strOutputPath, strOutputPath & "\").ToString & strTempPDFName)
                    End If
                Catch ex As Exception
                    bIsWordPadClosed = False
                    MessageBox.Show("Error creating NPC Worldwide Regional Certificate" & IIf(slCompetitors.Count > 1, "s", "") & " PDF: " & vbNewLine & vbNewLine & "Can't overwrite existing file. If the file is open, please close it and try again.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                If bIsWordPadClosed = True Then
                    Try
                        pChrome = System.Diagnostics.Process.Start(pChromeInfo)
                        ' Waiting for the process to exit keeps the temp folder from being deleted
                        ' while the converter is still reading the HTML and image.
                        pChrome.WaitForExit()
                        pChrome.Dispose()
                    Catch ex As Exception
                        ' Start and wait failures are reported with the exception's own message,
                        ' and the method then goes on to clean up.
                        MessageBox.Show("Error creating NPC Worldwide Regional Certificate" & IIf(slCompetitors.Count > 1, "s", "") & " PDF: " & vbNewLine & vbNewLine & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Else
                    bIsWordPadClosed = True
                End If
            End If

            Try
                ' Removes the temp folder and everything in it whether or not conversion ran. A
                ' failure here, for example a file still locked, is ignored.
                System.IO.Directory.Delete(strTempUniqueFolderName, True)
            Catch ex As Exception
                'suppress for now
            End Try


            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ' Restores the normal cursor and lets pending window messages run before the modal box
            ' opens. The message is shown on every path that reaches here, including a skipped
            ' conversion.
            System.Windows.Forms.Application.DoEvents()
            MessageBox.Show("Done creating NPC Worldwide Regional Certificate" & IIf(slCompetitors.Count > 1, "s", "") & ":" & vbNewLine & vbNewLine & Chr(34) & strOutputPath & "\" & strTempPDFName & Chr(34), "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Module
