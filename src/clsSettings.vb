Imports System.IO
Imports System.Environment

''' <summary>
''' Holds settings as trimmed key/value pairs and a list of recently opened files, each stored in
''' its own file under strSettingsDirectory. GetSettings must run before SaveSettings, because it
''' sets the path SaveSettings writes to and creates that file.
''' </summary>
Public Class clsSettings

    Public Shared SettingKey_KillCMD As String = "KILL_CMD"
    Public Shared SettingKey_MWEPath As String = "MWE_PATH"
    Public Shared SettingKey_ChromePath As String = "CRM_PATH"
    Public Shared SettingKey_DefaultOutputPath As String = "DEF_RPTH"
    Public Shared SettingKey_LastVersion As String = "MWS_REV"

    Public slApplicationSettings As New SortedList
    ''' <summary>
    ''' GetMRU fills this with keys 1 to n, where 1 is the most recently added file. Each value has
    ''' the form date|time|event|path.
    ''' </summary>
    Public slMRU As New SortedList

    Private strSettingsSpec As String = ""
    Private strSettingsDirectory As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Bridelia Statistician")
    Private strMRUSpec As String = ""

    Public Shared Temp_CreatePDF As Boolean = True
    Public Shared Temp_CreateCSV As Boolean = False
    Public Shared Temp_Prejudging As Boolean = True
    Public Shared Temp_Finals As Boolean = False

    Public Sub GetSettings()
        If Directory.Exists(strSettingsDirectory) = False Then
            Directory.CreateDirectory(strSettingsDirectory)
        End If
        strSettingsSpec = IO.Path.Combine(strSettingsDirectory, GetAssemblyGuid() & "." & "mws")

        Try
            ' A missing file is created empty, so the reader below opens it and loads no settings.
            If Not File.Exists(strSettingsSpec) Then
                Dim objFile = File.Create(strSettingsSpec)
                objFile.Close()
            End If

            Dim objReader As New System.IO.StreamReader(strSettingsSpec)
            Dim strStuff As String
            Dim arrItems() As String
            Do
                strStuff = objReader.ReadLine
                arrItems = Split(strStuff, "=")
                ' Blank lines, lines without an equals sign, and the Nothing read at end of file
                ' split into fewer than two parts and are skipped. Only the text between the first
                ' and second equals sign becomes the value.
                If arrItems.Length >= 2 Then
                    ' If a key appears twice, the first line wins.
                    If Not slApplicationSettings.ContainsKey(Trim(arrItems(0))) Then
                        slApplicationSettings.Add(Trim(arrItems(0)), Trim(arrItems(1)))
                    End If
                End If

            Loop Until strStuff Is Nothing
            ' Close the file
            objReader.Close()

        Catch ex As Exception
            ' Clear the path so SaveSettings does not overwrite a file that could not be read.
            strSettingsSpec = ""
        End Try
    End Sub

    ''' <summary>
    ''' An unknown key returns an empty string, so callers cannot tell a missing setting from an
    ''' empty one.
    ''' </summary>
    Public Function GetSetting(strSettingKey As String) As String
        Dim strReturn As String = ""

        If slApplicationSettings.ContainsKey(Trim(strSettingKey)) Then
            strReturn = slApplicationSettings(Trim(strSettingKey))
        End If

        Return strReturn
    End Function

    Public Sub AddOrUpdateSetting(strSettingKey As String, strSettingValue As String)
        If slApplicationSettings.ContainsKey(Trim(strSettingKey)) Then
            slApplicationSettings(Trim(strSettingKey)) = Trim(strSettingValue)
        Else
            slApplicationSettings.Add(Trim(strSettingKey), Trim(strSettingValue))
        End If
    End Sub

    Sub SaveSettings()
        ' Nothing is written unless GetSettings has already set strSettingsSpec and the file
        ' exists. The file is then rewritten with one key=value line per setting, in the list's
        ' sorted key order.
        If File.Exists(strSettingsSpec) And (Trim(strSettingsSpec) <> "") Then
            File.Delete(strSettingsSpec)

            Dim objWrite As New System.IO.StreamWriter(strSettingsSpec, False)
            Dim de As DictionaryEntry
            For Each de In slApplicationSettings
                objWrite.WriteLine(Trim(de.Key) & "=" & Trim(de.Value))
            Next
            objWrite.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads the tab-separated list file (date, time, event, path) and drops lines older than a
    ''' month or whose file is gone. It rewrites the file with the lines that remain, then builds
    ''' slMRU with one entry per path, newest first. Example: remaining lines A, B, A get counts 1,
    ''' 2, 3. slMRUTemp ends as A→3 and B→2, slMRUFinal as 2→B and 3→A, and slMRU as 1→A and 2→B.
    ''' </summary>
    Public Sub GetMRU()
        Dim slMRUTemp As New SortedList
        Dim slMRUFinal As New SortedList
        Dim intCount As Integer = 0
        Dim dteToday As DateTime = DateTime.Now()
        Dim iMRU As New Collection
        slMRU = New SortedList

        Try
            If Directory.Exists(strSettingsDirectory) = False Then
                Directory.CreateDirectory(strSettingsDirectory)
            End If
            strMRUSpec = IO.Path.Combine(strSettingsDirectory, GetAssemblyGuid() & "." & "mru")
            If Not File.Exists(strMRUSpec) Then
                Dim objFile = File.Create(strMRUSpec)
                objFile.Close()
            End If

            Dim objReader As New System.IO.StreamReader(strMRUSpec)
            Dim strStuff As String
            Dim arrItems() As String
            Do
                strStuff = objReader.ReadLine
                arrItems = Split(strStuff, vbTab)
                ' The date check compares yyyy-MM-dd strings, which sort the same way as the
                ' dates. A line dated exactly one month ago fails the strict greater-than test and
                ' is dropped.
                If arrItems.Length >= 4 Then
                    'verify file date is within last month
                    If Trim(arrItems(0)) > Format(dteToday.AddMonths(-1), "yyyy-MM-dd") Then
                        'file exists?
                        If File.Exists(Trim(arrItems(3))) Then
                            ' intCount numbers the remaining lines in file order, so a higher
                            ' count means a later entry.
                            intCount += 1
                            iMRU.Add(Trim(arrItems(0)) & "|" & Trim(arrItems(1)) & "|" & Trim(arrItems(2)) & "|" & Trim(arrItems(3)))
                            ' Keyed by path, so a later line for the same file replaces the
                            ' earlier one and only its last count is kept.
                            If slMRUTemp.ContainsKey(Trim(arrItems(3))) Then
                                slMRUTemp(Trim(arrItems(3))) = intCount & "|" & Trim(arrItems(0)) & "|" & Trim(arrItems(1)) & "|" & Trim(arrItems(2))
                            Else
                                slMRUTemp.Add(Trim(arrItems(3)), intCount & "|" & Trim(arrItems(0)) & "|" & Trim(arrItems(1)) & "|" & Trim(arrItems(2)))
                            End If
                        End If
                    End If
                End If
            Loop Until strStuff Is Nothing
            ' Close the file
            objReader.Close()

            'update file
            Try
                ' Overwrites the file with only the kept lines, in their original order and with
                ' duplicates still present. A failure here is ignored and the list is still built.
                Dim objWrite As New System.IO.StreamWriter(strMRUSpec, False)
                Dim strWrite As String
                For Each strWrite In iMRU
                    arrItems = Split(strWrite, "|")
                    objWrite.WriteLine(Trim(arrItems(0)) & vbTab & Trim(arrItems(1)) & vbTab & Trim(arrItems(2)) & vbTab & Trim(arrItems(3)))
                Next
                objWrite.Close()
            Catch exf As Exception

            End Try

            'trim to most recent instance of each file name
            Dim de As DictionaryEntry
            For Each de In slMRUTemp
                arrItems = Split(de.Value, "|")
                If arrItems.Length >= 4 Then
                    ' The counts are unique, so every path gets an entry. Keying by the integer
                    ' count sorts slMRUFinal from oldest to newest.
                    If Not slMRUFinal.ContainsKey(CInt(Val(Trim(arrItems(0))))) Then
                        slMRUFinal.Add(CInt(Val(Trim(arrItems(0)))), Trim(arrItems(1)) & "|" & Trim(arrItems(2)) & "|" & Trim(arrItems(3)) & "|" & Trim(de.Key))
                    End If
                End If
            Next

            'sort in reverse
            slMRU = New SortedList
            intCount = 0
            ' Walks slMRUFinal backwards so that key 1 in slMRU is the newest file.
            For x As Integer = slMRUFinal.Count - 1 To 0 Step -1
                intCount += 1
                slMRU.Add(intCount, slMRUFinal.GetByIndex(x))
            Next
        Catch ex As Exception
            ' Any error leaves an empty list rather than a partial one.
            slMRU = New SortedList
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line stamped with the current date and time. The event name is trimmed but the
    ''' path is not; GetMRU trims it when reading.
    ''' </summary>
    Public Sub AddToMRU(strFileSpec As String, strEventName As String)
        Try
            If Directory.Exists(strSettingsDirectory) = False Then
                Directory.CreateDirectory(strSettingsDirectory)
            End If
            strMRUSpec = IO.Path.Combine(strSettingsDirectory, GetAssemblyGuid() & "." & "mru")
            If Not File.Exists(strMRUSpec) Then
                Dim objFile = File.Create(strMRUSpec)
                objFile.Close()
            End If
            Dim objWrite As New System.IO.StreamWriter(strMRUSpec, True)
            objWrite.WriteLine(Format(Now, "yyyy-MM-dd") & vbTab & Format(Now, "HH:mm:ss") & vbTab & Trim(strEventName) & vbTab & strFileSpec)
            objWrite.Close()
        Catch ex As Exception

        End Try
    End Sub

End Class
