''' <summary>
''' ZipFiles packs the report files of strSourceFolder into one archive in strDestinationFolder.
''' UnzipFiles extracts an archive after checking that every entry stays inside the target folder.
''' </summary>
Public Class clsZipFiles
    Public strSourceFolder As String = ""
    Public strDestinationFolder As String = ""
    Public strDestinationFileName As String = ""

    Public Function ZipFiles() As Boolean
        Dim bReturn As Boolean = True

        ' All three fields must be non-blank and both folders must exist. Every failure path
        ' throws ApplicationException, so this function only ever returns True.
        If (Trim(strSourceFolder) <> "") And (Trim(strDestinationFolder) <> "") And (Trim(strDestinationFileName) <> "") Then
            If (System.IO.Directory.Exists(Trim(strSourceFolder))) And (System.IO.Directory.Exists(Trim(strDestinationFolder))) Then
                ' Keyed by full trimmed path, so a file matched by more than one pattern is added
                ' once, and files go into the archive in sorted path order.
                Dim sl As New SortedList

                Try
                    For Each strThisCSVFile In System.IO.Directory.GetFiles(Trim(strSourceFolder), "*.csv")
                        If Not sl.ContainsKey(Trim(strThisCSVFile)) Then
                            sl.Add(Trim(strThisCSVFile), Trim(strThisCSVFile))
                        End If
                    Next
                    For Each strThisPDFFile In System.IO.Directory.GetFiles(Trim(strSourceFolder), "*.pdf")
                        If Not sl.ContainsKey(Trim(strThisPDFFile)) Then
                            sl.Add(Trim(strThisPDFFile), Trim(strThisPDFFile))
                        End If
                    Next
                    For Each strThisJSONFile In System.IO.Directory.GetFiles(Trim(strSourceFolder), "*.json")
                        If Not sl.ContainsKey(Trim(strThisJSONFile)) Then
                            sl.Add(Trim(strThisJSONFile), Trim(strThisJSONFile))
                        End If
                    Next
                    For Each strThisTextFile In System.IO.Directory.GetFiles(Trim(strSourceFolder), "*.txt")
                        If Not sl.ContainsKey(Trim(strThisTextFile)) Then
                            sl.Add(Trim(strThisTextFile), Trim(strThisTextFile))
                        End If
                    Next

                    Using zip As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile
                        Dim de As DictionaryEntry
                        For Each de In sl
                            ' The "." directory puts every file at the archive root, without its
                            ' source folder path.
                            zip.AddFile(de.Key, ".")
                        Next
                        ' Folder and file name are joined with a backslash as given, without
                        ' trimming.
                        zip.Save(strDestinationFolder & "\" & strDestinationFileName)
                    End Using
                Catch exZip As Exception
                    bReturn = False
                    Throw New ApplicationException(exZip.Message)
                End Try
            Else
                bReturn = False
                Throw New ApplicationException("Invalid folder references")
            End If
        Else
            bReturn = False
            Throw New ApplicationException("Zip object missing configuration data")
        End If

        Return bReturn
    End Function

    Function UnzipFiles(strFileSpec As String, strDestDir As String) As Boolean
        Dim bReturn As Boolean = True

        Try
            Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(strFileSpec)
                Dim e As Ionic.Zip.ZipEntry
                For Each e In zip.Entries
                    ' Every entry is checked before any is extracted, so a single bad entry means
                    ' nothing is written.
                    If Not IsWithinFolder(strDestDir, e.FileName) Then
                        Throw New ApplicationException("Invalid entry path: " & e.FileName)
                    End If
                Next
                For Each e In zip.Entries
                    e.Extract(strDestDir)
                Next
            End Using
        Catch ex As Exception
            ' Errors are shown in a message box, and the caller only receives False.
            bReturn = False
            MessageBox.Show("Error Extracting Files:" & vbCrLf & vbCrLf & ex.Message, "Bridelia EDGE", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return bReturn
    End Function

    Private Function IsWithinFolder(strBaseDir As String, strEntryName As String) As Boolean
        ' An empty base means the current directory. Trailing separators are removed so that both
        ' paths are compared in the same form.
        Dim strBase As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(strBaseDir), ".", strBaseDir)).TrimEnd(System.IO.Path.DirectorySeparatorChar)
        ' Forward slashes are converted first, then GetFullPath resolves . and .. in the entry
        ' name. Example: base C:\out with entry ../x.txt gives C:\x.txt, which fails both tests
        ' below.
        Dim strTarget As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(strBase & System.IO.Path.DirectorySeparatorChar, strEntryName.Replace("/"c, System.IO.Path.DirectorySeparatorChar))).TrimEnd(System.IO.Path.DirectorySeparatorChar)
        ' Matching on the base plus a separator stops a sibling such as C:\out2 from passing for
        ' C:\out. The comparison ignores case.
        Return String.Equals(strTarget, strBase, StringComparison.OrdinalIgnoreCase) OrElse strTarget.StartsWith(strBase & System.IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
