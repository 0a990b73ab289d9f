Imports System.IO
Imports System.Net
Imports System.Data.OleDb

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private WithEvents objWeb As System.Net.WebClient


    ''' <summary>
    ''' Win32 WM_COPYDATA message number, used both to send text to peer copies and to recognise it
    ''' in WndProc.
    ''' </summary>
    Private Const WM_COPYDATA As Integer = &H4A


    ''' <summary>
    ''' Sends text to the main window of every other running process that has this process's name,
    ''' when that name starts with BRIDELIA ignoring case. The text is prefixed with MW_MSGPFX and
    ''' copied to unmanaged memory as ANSI bytes. It goes by WM_COPYDATA, which SendMessage delivers
    ''' synchronously. For example, "CLOSE_FILE|X.MWE" travels as "MW_MSG:CLOSE_FILE|X.MWE".
    ''' </summary>
    Public Sub MW_SendMessage(strMessage As String)

        Dim objProcesses() As System.Diagnostics.Process
        Dim cd As COPYDATASTRUCT

        strMessage = MW_MSGPFX & strMessage
        cd.dwData = 0
        Dim ptrData As IntPtr = System.Runtime.InteropServices.Marshal.StringToHGlobalAnsi(strMessage)
        cd.lpData = ptrData
        ' The byte count is the length of the ANSI buffer up to its terminator, so the receiver
        ' copies exactly that many bytes and needs no terminator.
        Dim iByteCount As Integer = 0
        Do While System.Runtime.InteropServices.Marshal.ReadByte(ptrData, iByteCount) <> 0
            iByteCount += 1
        Loop
        cd.cbData = iByteCount

        Dim objProcessCurrUse As System.Diagnostics.Process
        objProcessCurrUse = System.Diagnostics.Process.GetCurrentProcess

        ' Send a broadcast message to all processes (including this one) containing the processname (e.g. BRIDELIA scoreboard Client)
        objProcesses = System.Diagnostics.Process.GetProcessesByName(objProcessCurrUse.ProcessName)

        For Each objProcess In objProcesses
            ' Skips its own process id, so a copy never receives its own broadcast. Processes
            ' without a main window get a zero handle here.
            If objProcess.Id <> objProcessCurrUse.Id And Trim(objProcess.ProcessName).ToUpper.StartsWith("BRIDELIA") Then
                SendMessage(objProcess.MainWindowHandle, WM_COPYDATA, 0, cd)
            End If
        Next

        System.Runtime.InteropServices.Marshal.FreeHGlobal(ptrData)

    End Sub

    ''' <summary>
    ''' Handles peer messages. WM_COPYDATA is consumed here and never passed to the base class;
    ''' every other message goes to MyBase.WndProc. The payload is split on "|": the first part is
    ''' the command, and the second is an event file path. For example, "MW_MSG:FILE_OPENED|X.MWE"
    ''' gives the command FILE_OPENED and the path X.MWE. Unknown commands, such as the "Testing!"
    ''' sent at start-up, match no Case and are ignored.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef objMessage As System.Windows.Forms.Message)

        Dim cdMessage As COPYDATASTRUCT
        Dim arrByte() As Byte
        Dim lpPChar As IntPtr
        Dim strMessage As String
        Dim arrMessage() As String

        Select Case objMessage.Msg
            Case WM_COPYDATA

                strMessage = ""
                ' Reads the COPYDATASTRUCT that lParam points to and copies cbData bytes out of
                ' the sender's buffer before decoding them.
                cdMessage = objMessage.GetLParam(GetType(COPYDATASTRUCT))
                ReDim arrByte(0 To cdMessage.cbData - 1)
                lpPChar = New IntPtr(cdMessage.lpData)
                System.Runtime.InteropServices.Marshal.Copy(lpPChar, arrByte, 0, cdMessage.cbData)
                ' UTF8Encoding.Default resolves to Encoding.Default, the system ANSI code page on
                ' .NET Framework. This matches the StringToHGlobalAnsi encoding used by the
                ' sender.
                strMessage = System.Text.UTF8Encoding.Default.GetString(arrByte)

                If Trim(strMessage).StartsWith(MW_MSGPFX) Then
                    arrMessage = Trim(strMessage).Substring(MW_MSGPFX.Length).Split("|")
                    Select Case Trim(arrMessage(0)).ToUpper

                        ' Another copy has just opened the event file this copy already holds.
                        ' This copy broadcasts CLOSE_FILE for that path, so the newcomer exits,
                        ' and then brings its own window to the front. The file therefore stays
                        ' open in only one process.
                        Case "FILE_OPENED"
                            If strEventFileSpec.ToUpper = Trim(arrMessage(1)).ToUpper Then
                                MW_SendMessage("CLOSE_FILE|" & strEventFileSpec)
                                ' A minimized window is restored to Normal first, then set to
                                ' Maximized.
                                If WindowState = FormWindowState.Minimized Then
                                    WindowState = FormWindowState.Normal
                                End If
                                WindowState = FormWindowState.Maximized
                                Me.BringToFront()
                                Me.Activate()
                            End If

                        ' A peer that already holds the same event file asks this copy to go away.
                        ' Environment.Exit ends the whole process at once with exit code 0,
                        ' without the FormClosing handler running.
                        Case "CLOSE_FILE"
                            If strEventFileSpec.ToUpper = Trim(arrMessage(1)).ToUpper Then
                                Environment.Exit(0)
                                Me.Dispose()
                                Application.DoEvents()
                            End If

                    End Select
                End If

            Case Else
                MyBase.WndProc(objMessage)
        End Select

    End Sub

    ''' <summary>
    ''' Runs its body only on the first activation of this form, using bActivated as a one-time
    ''' latch. That body passes the form to a clsCallHome instance and calls CallHome with "LAUNCH".
    ''' </summary>
    Private Sub Form1_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If bActivated = False Then
            bActivated = True
#Disable Warning CA1416 ' Validate platform compatibility
            Dim objCallHome As New clsCallHome
            objCallHome.frmParent = Me
            objCallHome.CallHome("LAUNCH", "")
#Enable Warning CA1416 ' Validate platform compatibility
        End If
    End Sub

    ''' <summary>
    ''' objSettings and slCurrentFilter must already hold instances when Load runs, because they are
    ''' used here without being created. Layout and colours are set first and the menus are drawn
    ''' later. The event file itself is opened in frmMain_Shown, not here.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Text = "Bridelia Statistician"

        ' Load the user's settings.  If they don't exist, then detect and save.
        objSettings.GetSettings()
        Try
            ' A failure to read the most-recently-used list is swallowed, so start-up continues
            ' without it.
            objSettings.GetMRU()
        Catch ex As Exception
        End Try

        ' Check the command line.  A user might pass in a Bridelia Event File (.MWE) or a Bridelia License File.
        Dim strArtifactSpec As String
        Dim arrArgs As String()
        strArtifactSpec = ""
        arrArgs = System.Environment.GetCommandLineArgs
        ' Only the first argument after the executable path is considered. With no arguments the
        ' spec stays empty, and File.Exists returns False for it.
        If arrArgs.Length > 1 Then
            strArtifactSpec = arrArgs(1)
        End If

        ' Is the file specified a Bridelia Event File?
        If System.IO.File.Exists(strArtifactSpec) Then
            ' The extension is compared in upper case, so ".mwe" and ".MWE" both count. A file
            ' with any extension other than .MWE leaves strEventFileSpec unchanged.
            If System.IO.Path.GetExtension(strArtifactSpec).ToUpper = ".MWL" Then
                ' License files are not opened as events.
            ElseIf System.IO.Path.GetExtension(strArtifactSpec).ToUpper = ".MWE" Then
                strEventFileSpec = strArtifactSpec
            End If
        End If

        ' Configure the splitcontainer with proper size and background color.
        With spMainSplit
            ' The sidebar starts 300 pixels wide. FixedPanel.Panel1 keeps it at that width when
            ' the window is resized, so only the grid side grows or shrinks.
            .SplitterDistance = 300
            .BackColor = colMenuBackgroundActive
            .Panel1.BackColor = colSidebarBackground
            .Panel2.BackColor = colGridBackground
            .FixedPanel = FixedPanel.Panel1
        End With

        ' Configure the minimal default display.
        With pnDefaultDisplay
            .Location = New Point(0, 0)
            ' Anchoring on all four sides, after sizing to Panel2, keeps the default display
            ' filling Panel2 as the window resizes.
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Left
            .Width = spMainSplit.Panel2.Width
            .Height = spMainSplit.Panel2.Height
            .BackColor = colMainPanelBackground
            .Visible = True
            .BorderStyle = BorderStyle.None
        End With
        ' DoubleBuffered is a protected Control property, so it is set through reflection with
        ' NonPublic and Instance binding flags.
        GetType(Panel).InvokeMember("DoubleBuffered", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.SetProperty, Nothing, pnDefaultDisplay, New Object() {True})

        ' Improve the appearance of the column headers.
        gridAthletes.ColumnHeadersDefaultCellStyle.Font = modCommon.LoadColumnHeaderFont(FontStyle.Regular)
        gridClasses.ColumnHeadersDefaultCellStyle.Font = modCommon.LoadColumnHeaderFont(FontStyle.Regular)
        gridRegistrations.ColumnHeadersDefaultCellStyle.Font = modCommon.LoadColumnHeaderFont(FontStyle.Regular)

        ' Set each grid to Double Buffered to reduce/eliminate flicker when resizing or recoloring.
        SetGridDoubleBuffered(gridAthletes)
        SetGridDoubleBuffered(gridClasses)
        SetGridDoubleBuffered(gridRegistrations)
        ' Mono rebinds a grid when its window is created and then drops the columns it did not
        ' generate, so each grid gets its window now, before LoadData binds it.
        For Each dgv As DataGridView In {gridAthletes, gridClasses, gridRegistrations}
            Call dgv.Handle.ToInt64()
        Next

        pnMenu_Athletes.Cursor = Cursors.Default
        pnMenu_Classes.Cursor = Cursors.Default
        pnMenu_Registrations.Cursor = Cursors.Default

        ' SortedList.Add throws on a key that is already present, so these three entries can be
        ' added only once per list.
        With slCurrentFilter
            .Add("ATHLETES", "")
            .Add("CLASSES", "")
            .Add("REGISTRATIONS", "")
        End With

        FilterToolbar()
        tsLabel.Text = ""

        ' If the current display resolution is set to our default size or smaller, apply a maximized window state for max usability.
        If Me.Width > My.Computer.Screen.Bounds.Width Or Me.Height > My.Computer.Screen.Bounds.Height Then
            Me.WindowState = FormWindowState.Maximized
        End If

    End Sub

    ''' <summary>
    ''' Runs after the form is first displayed. It decides admin mode, opens the event file named on
    ''' the command line if there is one, then broadcasts a message that peers ignore because no
    ''' command matches it.
    ''' </summary>
    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        If IsNPCAdmin() = True Then
            bNPCAdminMode = True
        End If

        ExportNPCNewsOnlineDataToolStripMenuItem.Visible = True
        CreateNPCNewsOnlineZipFoldersToolStripMenuItem.Visible = True

        If Trim(strEventFileSpec) <> "" Then
            OpenBrideliaEventFile()
        End If

        MW_SendMessage("Testing!")

    End Sub

    ''' <summary>
    ''' Shutdown steps in order: abort the background thread if frmBrowser exists, log the file
    ''' close, close the OleDb connection, and save settings. Each step except the log call is
    ''' wrapped in its own Try, so its failure is swallowed and the later steps and the close still
    ''' go ahead.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

#Disable Warning CA1416 ' Validate platform compatibility

        If frmBrowser IsNot Nothing Then
            Try
                th.Abort()
            Catch ex As Exception

            End Try
        End If

        mw_DBLog("FILE", "CLOSE", "")

        Try
            Call OleDbClose()
        Catch ex As Exception

        End Try

        Try
            objSettings.SaveSettings()
        Catch ex As Exception

        End Try

#Enable Warning CA1416 ' Validate platform compatibility

    End Sub


    ''' <summary>
    ''' The logo width follows the new sidebar width. Clearing ActiveControl takes focus off the
    ''' SplitContainer after a drag.
    ''' </summary>
    Private Sub spMainSplit_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles spMainSplit.SplitterMoved
        ActiveControl = Nothing
        pbEventLogo.Width = spMainSplit.SplitterDistance
    End Sub

#Region ".  Menu handlers "

    ''' <summary>
    ''' The menu items are drawn directly with CreateGraphics, so nothing persists between paints.
    ''' Paint, MouseEnter and MouseLeave each redraw the item, with the hover flag set only while
    ''' the pointer is over it.
    ''' </summary>
    Private Sub pnMenu_Athletes_Paint(sender As Object, e As PaintEventArgs) Handles pnMenu_Athletes.Paint
        drawMenuItem(pnMenu_Athletes, "ATHLETES", False)
    End Sub

    Private Sub pnMenu_Athletes_MouseEnter(sender As Object, e As EventArgs) Handles pnMenu_Athletes.MouseEnter
        drawMenuItem(pnMenu_Athletes, "ATHLETES", True)
    End Sub

    Private Sub pnMenu_Athletes_MouseLeave(sender As Object, e As EventArgs) Handles pnMenu_Athletes.MouseLeave
        drawMenuItem(pnMenu_Athletes, "ATHLETES", False)
    End Sub

    ''' <summary>
    ''' Public with optional arguments so other code can show this view without a click, for example
    ''' by passing Nothing and bForce=True. It acts only on a left click or a forced call, and only
    ''' once an event file is loaded. With bLockControl False, it skips the highlight, selection and
    ''' panel switch, and only refilters and restyles the grid.
    ''' </summary>
    Public Sub pnMenu_Athletes_MouseClick(sender As Object, e As MouseEventArgs, Optional bForce As Boolean = False, Optional bLockControl As Boolean = True) Handles pnMenu_Athletes.MouseClick
        Dim bDisplayPnNow As Boolean
        bDisplayPnNow = False
        If e IsNot Nothing Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                bDisplayPnNow = True
            End If
        End If
        If bForce = True Then
            bDisplayPnNow = True
        End If
        If bDisplayPnNow = True And bEventFileLoaded = True Then
            If bLockControl = True Then
                gridAthletes.SuspendLayout()

                strActiveMenuItemKey = "ATHLETES"
                drawMenuItem(pnMenu_Athletes, "ATHLETES", True)
                drawMenuItem(pnMenu_Classes, "CLASSES", False)
                drawMenuItem(pnMenu_Registrations, "REGISTRATIONS", False)
                ' If no row is selected, selecting row 0 lets the grid's own SelectionChanged
                ' handling run. If a row is already selected, the handler is called directly so it
                ' refreshes even though the selection does not change.
                If gridAthletes.SelectedRows.Count = 0 Then
                    If gridAthletes.Rows.Count > 0 Then
                        gridAthletes.Rows(0).Selected = True
                    End If
                Else
                    gridAthletes_SelectionChanged(sender, e)
                End If
                ShowPanel(pnAthletesGrid, False)
                gridAthletes.Focus()
            End If

            ' Reapplies the shared toolbar filter text to the grid that is now active, then
            ' reapplies the athletes styling.
            FilterCurrentGrid(Trim(tsTxtFilter.Text), True)
            StyleAthletesGrid()
            If bLockControl = True Then
                gridAthletes.ResumeLayout()
            End If
        End If
    End Sub

    Private Sub pnMenu_Classes_Paint(sender As Object, e As PaintEventArgs) Handles pnMenu_Classes.Paint
        drawMenuItem(pnMenu_Classes, "CLASSES", False)
    End Sub

    Private Sub pnMenu_Classes_MouseEnter(sender As Object, e As EventArgs) Handles pnMenu_Classes.MouseEnter
        drawMenuItem(pnMenu_Classes, "CLASSES", True)
    End Sub

    Private Sub pnMenu_Classes_MouseLeave(sender As Object, e As EventArgs) Handles pnMenu_Classes.MouseLeave
        drawMenuItem(pnMenu_Classes, "CLASSES", False)
    End Sub

    ''' <summary>
    ''' Same gating and bLockControl behaviour as the athletes menu. It also fills each class row's
    ''' number, height, status styling and athlete count. Unlike the other two menus, this path does
    ''' not call FilterCurrentGrid.
    ''' </summary>
    Public Sub pnMenu_Classes_MouseClick(sender As Object, e As MouseEventArgs, Optional bForce As Boolean = False, Optional bLockControl As Boolean = True) Handles pnMenu_Classes.MouseClick
        Dim slClassCount As New SortedList
        Dim bDisplayPnNow As Boolean
        bDisplayPnNow = False
        If e IsNot Nothing Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                bDisplayPnNow = True
            End If
        End If
        If bForce = True Then
            bDisplayPnNow = True
        End If
        If bDisplayPnNow = True And bEventFileLoaded = True Then
            ' Determine the count of athletes in each class before we lock the UI so that we can display the counts immediataely after class grid initialization.
            Try
                ' Counts are gathered before layout is suspended. If GetClassCounts throws, an
                ' empty list is used and every Count cell is left blank.
                slClassCount = GetClassCounts()
            Catch ex As Exception
                slClassCount = New SortedList
            End Try
            If bLockControl = True Then
                gridClasses.SuspendLayout()

                strActiveMenuItemKey = "CLASSES"
                drawMenuItem(pnMenu_Athletes, "ATHLETES", False)
                drawMenuItem(pnMenu_Classes, "CLASSES", True)
                drawMenuItem(pnMenu_Registrations, "REGISTRATIONS", False)
                If gridClasses.SelectedRows.Count = 0 Then
                    If gridClasses.Rows.Count > 0 Then
                        gridClasses.Rows(0).Selected = True
                    End If
                Else
                    gridClasses_SelectionChanged(sender, e)
                End If
                ShowPanel(pnClassesGrid, False)
                gridClasses.Focus()
            End If
            ' Rows with RecordStatus "1" get bold text on colTableRowModified. Rows with "2" get
            ' bold text on the grid's normal background. DBNull or any other status keeps the grid
            ' default.
            Dim slCellStyleStatisticianAdded As New DataGridViewCellStyle
            With slCellStyleStatisticianAdded
                .Font = New Font(gridClasses.Font.FontFamily, gridClasses.Font.SizeInPoints, FontStyle.Bold)
                .ForeColor = Color.Black
                .SelectionForeColor = Color.Black
                .BackColor = colTableRowModified
            End With

            Dim slCellStyleStatisticianModified As New DataGridViewCellStyle
            With slCellStyleStatisticianModified
                .Font = New Font(gridClasses.Font.FontFamily, gridClasses.Font.SizeInPoints, FontStyle.Bold)
                .ForeColor = Color.Black
                .SelectionForeColor = Color.Black
            End With

            Dim fntColHeader As New Font(gridClasses.Font.FontFamily, gridClasses.Font.SizeInPoints, FontStyle.Regular)

            For Each gridRow As DataGridViewRow In gridClasses.Rows
                ' Increase the row height for a bit more vertical space between rows and a larger click target.
                gridRow.HeaderCell.Value = (gridRow.Index + 1).ToString
                gridRow.HeaderCell.Style.Font = fntColHeader
                ' With a font height of 16 pixels, for example, each row becomes 24 pixels tall.
                gridRow.Height = gridClasses.Font.Height * 1.5

                If IsDBNull(gridRow.Cells("RecordStatus").Value) = False Then
                    If gridRow.Cells("RecordStatus").Value.ToString = "1" Then
                        ' Added by Statistician
                        gridRow.DefaultCellStyle = slCellStyleStatisticianAdded
                        gridRow.Cells("ClassInfo").Value = strStatisticianAdded
                    ElseIf gridRow.Cells("RecordStatus").Value.ToString = "2" Then
                        gridRow.DefaultCellStyle = slCellStyleStatisticianModified
                        gridRow.Cells("ClassInfo").Value = strStatisticianModified
                    End If
                End If

                ' Cleared first so that a class missing from the counts shows blank, not a stale
                ' value.
                gridRow.Cells("Count").Value = ""
                ' The count key is the upper-cased, trimmed group and class name joined by " - ".
                ' For example, group " Men's Physique" and name "Open " give the key "MEN'S
                ' PHYSIQUE - OPEN".
                If slClassCount.ContainsKey(Trim(gridRow.Cells("ClassGroup").Value).ToString.ToUpper & " - " & Trim(gridRow.Cells("ClassName").Value).ToString.ToUpper) Then
                    gridRow.Cells("Count").Value = slClassCount(Trim(gridRow.Cells("ClassGroup").Value).ToString.ToUpper + " - " + Trim(gridRow.Cells("ClassName").Value).ToString.ToUpper)
                End If

            Next
            StyleClassesGrid()
            If bLockControl = True Then
                gridClasses.ResumeLayout()
                ' DoEvents lets pending paint messages run so the restyled grid appears at once.
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub pnMenu_Registrations_Paint(sender As Object, e As PaintEventArgs) Handles pnMenu_Registrations.Paint
        drawMenuItem(pnMenu_Registrations, "REGISTRATIONS", False)
    End Sub

    Private Sub pnMenu_Registrations_MouseEnter(sender As Object, e As EventArgs) Handles pnMenu_Registrations.MouseEnter
        drawMenuItem(pnMenu_Registrations, "REGISTRATIONS", True)
    End Sub

    Private Sub pnMenu_Registrations_MouseLeave(sender As Object, e As EventArgs) Handles pnMenu_Registrations.MouseLeave
        drawMenuItem(pnMenu_Registrations, "REGISTRATIONS", False)
    End Sub

    ''' <summary>
    ''' Same flow as the athletes menu, but for the registrations grid: the gating, the forced call
    ''' and bLockControl all behave the same way.
    ''' </summary>
    Public Sub pnMenu_Registrations_MouseClick(sender As Object, e As MouseEventArgs, Optional bForce As Boolean = False, Optional bLockControl As Boolean = True) Handles pnMenu_Registrations.MouseClick
        Dim bDisplayPnNow As Boolean
        bDisplayPnNow = False
        If e IsNot Nothing Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                bDisplayPnNow = True
            End If
        End If
        If bForce = True Then
            bDisplayPnNow = True
        End If
        If bDisplayPnNow = True And bEventFileLoaded = True Then
            If bLockControl = True Then
                gridRegistrations.SuspendLayout()
                strActiveMenuItemKey = "REGISTRATIONS"
                drawMenuItem(pnMenu_Athletes, "ATHLETES", False)
                drawMenuItem(pnMenu_Classes, "CLASSES", False)
                drawMenuItem(pnMenu_Registrations, "REGISTRATIONS", True)
                If gridRegistrations.SelectedRows.Count = 0 Then
                    If gridRegistrations.Rows.Count > 0 Then
                        gridRegistrations.Rows(0).Selected = True
                    End If
                Else
                    gridRegistrations_SelectionChanged(sender, e)
                End If
                ShowPanel(pnRegistrationsGrid, False)
                gridRegistrations.Focus()
            End If
            FilterCurrentGrid(Trim(tsTxtFilter.Text), True)
            StyleRegistrationsGrid()
            If bLockControl = True Then
                gridRegistrations.ResumeLayout()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Paints one sidebar item: a background chosen by whether strMenuText matches
    ''' strActiveMenuItemKey, the text at X=75, and the item's icon at X=10 or X=5 to its left. The
    ''' hover flag picks the hover text colour. Layout of the split container is suspended while
    ''' drawing, and pending messages are pumped before it resumes.
    ''' </summary>
    Private Sub drawMenuItem(ByRef pnMenu As Panel, strMenuText As String, bIsHover As Boolean)
        Dim X As Integer = 0
        Dim Y As Integer = 0
        Dim g As Graphics = pnMenu.CreateGraphics
        g.PageUnit = GraphicsUnit.Display

        spMainSplit.SuspendLayout()

        If bEventFileLoaded = True Then
            X = 75
            ' Hack to reduce the space between the top of the menu and the text
            Y = CInt(pnMenu.Height / 2 - System.Windows.Forms.TextRenderer.MeasureText(strMenuText, LoadMenuFont(FontStyle.Regular)).Height / 2)
            Y = Y * 0.9

            If Trim(strMenuText.ToUpper) = Trim(strActiveMenuItemKey).ToUpper Then
                If bEventFileLoaded = True Then
                    g.Clear(colMenuBackgroundActive)
                    If bIsHover Then
                        drawMenuString(g, strMenuText, colMenuTextActive_Hover, New Point(X, Y))
                    Else
                        drawMenuString(g, strMenuText, colMenuTextActive, New Point(X, Y))
                    End If
                Else
                    g.Clear(colSidebarBackground)
                    drawMenuString(g, strMenuText, colMenuTextInactive, New Point(X, Y))
                End If
            Else
                If bEventFileLoaded = True Then
                    g.Clear(colMenuBackgroundInactive)
                    If bIsHover = True Then
                        drawMenuString(g, strMenuText, colMenuTextInactive_Hover, New Point(X, Y))
                    Else
                        drawMenuString(g, strMenuText, colMenuTextInactive, New Point(X, Y))
                    End If
                Else
                    g.Clear(colSidebarBackground)
                    drawMenuString(g, strMenuText, colMenuTextInactive, New Point(X, Y))
                End If
            End If

            Select Case Trim(strMenuText).ToUpper
                Case "ATHLETES"
                    X = 10
                    ' Hack to reduce the space between the top of the menu and the athletes bitmap
                    Y = pnMenu.Height / 2 - My.Resources.athletes.Height / 2
                    Y = Y * 0.9
                    g.DrawImage(My.Resources.athletes, New Rectangle(X, Y, My.Resources.athletes.Width, My.Resources.athletes.Height))
                Case "CLASSES"
                    X = 5
                    ' Hack to reduce the space between the top of the menu and the classes bitmap
                    Y = pnMenu.Height / 2 - My.Resources.classes.Height / 2
                    Y = Y * 0.9
                    g.DrawImage(My.Resources.classes, New Rectangle(X, Y, My.Resources.classes.Width, My.Resources.classes.Height))
                Case "REGISTRATIONS"
                    X = 5
                    ' Hack to reduce the space between the top of the menu and the registrations bitmap
                    Y = pnMenu.Height / 2 - My.Resources.registrations.Height / 2
                    Y = Y * 0.9
                    g.DrawImage(My.Resources.registrations, New Rectangle(X, Y, My.Resources.registrations.Width, My.Resources.registrations.Height))
            End Select
        Else
            g.Clear(colSidebarBackground)
        End If

        g.Dispose()

        ' DoEvents pumps pending window messages before layout resumes.
        Application.DoEvents()
        spMainSplit.ResumeLayout()

    End Sub

    Private Sub drawMenuString(g As Graphics, strMenuText As String, colText As Color, ptText As Point)
        Using objBrush As New SolidBrush(colText)
            g.DrawString(strMenuText, LoadMenuFont(FontStyle.Regular), objBrush, ptText)
        End Using
    End Sub

#End Region

End Class
