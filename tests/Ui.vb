Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test code on one STA thread, the way the program runs on its UI thread, so that the
''' default form instances (My.Forms) the program's code reaches are the ones the tests made.
''' </summary>
Public Module Ui
    Private ReadOnly qWork As New BlockingCollection(Of Action)
    Private thUi As Thread

    Public Sub Run(ByVal work As Action)
        If thUi Is Nothing Then
            thUi = New Thread(Sub()
                                  For Each a In qWork.GetConsumingEnumerable()
                                      a()
                                  Next
                              End Sub)
            thUi.IsBackground = True
            thUi.SetApartmentState(ApartmentState.STA)
            thUi.Start()
            ' A window still open when the run ends is disposed on this thread. Otherwise Mono
            ' finalizes it at exit on its finalizer thread, which then lays out and frees its
            ' controls and fonts there, and that can crash the process.
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Run(Sub() Application.OpenForms.Cast(Of Form).ToList().ForEach(Sub(f) f.Dispose()))
        End If
        Dim exFailed As Exception = Nothing
        Dim evDone As New ManualResetEventSlim(False)
        qWork.Add(Sub()
                      Try
                          work()
                      Catch ex As Exception
                          exFailed = ex
                      Finally
                          evDone.Set()
                      End Try
                  End Sub)
        If Not evDone.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("UI work did not finish")
        If exFailed IsNot Nothing Then Throw New Exception(exFailed.Message, exFailed)
    End Sub

    ''' <summary>The program's main window, the default instance its code reaches, shown so Load runs.</summary>
    Public Function MainForm() As ValroDex.frmMain
        Dim fm = Global.ValroDex.My.MyProject.Forms.frmMain
        If Not fm.Visible Then fm.Show()
        Application.DoEvents()
        Return fm
    End Function

    ''' <summary>Calls a Private member of a form, as the program's own handlers do.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal strName As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>
    ''' The newest modal window on screen that accept takes (Mono's ActiveForm can stay on a hidden
    ''' or closed one), once Mono has raised its Shown: a dialog is visible and modal from its Load
    ''' on, and a Load that calls DoEvents lets a timer act there, where the dialog's close is lost.
    ''' </summary>
    Public Function TopDialog(ByVal accept As Func(Of Form, Boolean)) As Form
        Dim fiShown = GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso f.Opacity > 0 AndAlso CBool(fiShown.GetValue(f)) AndAlso accept(f))
    End Function

    ''' <summary>Runs an action on the next modal window that opens (a MessageBox or a dialog).</summary>
    Public Sub OnNextDialog(ByVal act As Action(Of Form))
        Dim tm As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler tm.Tick, Sub()
                                Dim fmTop = TopDialog(Function(f) f.Tag IsNot "handled")
                                If fmTop IsNot Nothing Then
                                    fmTop.Tag = "handled"
                                    tm.Stop()
                                    act(fmTop)
                                End If
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>Closes the next modal window that opens, after recording its text.</summary>
    Public Function CloseNextDialog(Optional ByVal result As DialogResult = DialogResult.OK) As Func(Of String)
        Dim strSeen As String = Nothing
        OnNextDialog(Sub(fmTop)
                         ' Mono's MessageBox draws its text itself and keeps it in msgbox_text.
                         Dim fiText = fmTop.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                         strSeen = fmTop.Text & "|" & If(fiText IsNot Nothing, fiText.GetValue(fmTop), "") & "|" & String.Join("|", fmTop.Controls.Cast(Of Control).Select(Function(c) c.Text))
                         fmTop.DialogResult = result
                     End Sub)
        Return Function() strSeen
    End Function

    ''' <summary>
    ''' Runs act with a stand-in xdg-open first on the PATH, which records what the program hands
    ''' the desktop; gives those lines once iCount have come (the openers run side by side, so in
    ''' any order), or after 20 seconds.
    ''' </summary>
    Public Function DesktopOpens(ByVal iCount As Integer, ByVal act As Action) As String()
        Dim strDir = Path.Combine(Path.GetTempPath(), "valrodex-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        Dim strLog = Path.Combine(strDir, "opened.txt")
        File.WriteAllText(Path.Combine(strDir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$*"" >> '" & strLog & "'" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(strDir, "xdg-open") & """").WaitForExit()
        Dim strPath = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", strDir & ":" & strPath)
        Try
            act()
            Dim dtEnd = Now.AddSeconds(20)
            Do While (Not File.Exists(strLog) OrElse File.ReadAllLines(strLog).Length < iCount) And Now < dtEnd
                Thread.Sleep(100)
            Loop
            Return If(File.Exists(strLog), File.ReadAllLines(strLog), New String() {})
        Finally
            Environment.SetEnvironmentVariable("PATH", strPath)
        End Try
    End Function

    ''' <summary>Raises a control's event as the user's action would (OnMouseClick, OnDragDrop...).</summary>
    Public Sub Raise(ByVal ctl As Control, ByVal strOnEvent As String, ByVal args As EventArgs)
        CallPrivate(ctl, strOnEvent, args)
    End Sub
End Module
