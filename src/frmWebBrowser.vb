''' <summary>
''' Shows a member lookup page in an embedded browser and hands the parsed member fields to the
''' registration form. The form starts fully transparent. On first activation it applies the stored
''' position and size, becomes visible and navigates to the stored address. The toolbar button turns
''' comment-delimited key=value text on the page into a sorted list, stores it in slMemberLookupData
''' and asks frmReg to take it up. Closing restores the main window and clears the shared
''' references.
''' </summary>
Public Class frmWebBrowser

    Public frmParent As frmMain = Nothing
    ''' <summary>
    ''' Set after the first Activated event, so later activations neither move the window nor reload
    ''' the page.
    ''' </summary>
    Public bActivated As Boolean = False

    Public Sub GoToURL(ByVal strURL As String)
        Try
            Me.wbMain.Navigate(strURL)
            Cursor.Current = Cursors.Default
            Me.Activate()
            Me.BringToFront()
        Catch ex As Exception
            Me.Activate()
            Me.BringToFront()
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Application.DoEvents()
    End Sub

    Private Sub frmWebBrowser_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        If bActivated = False Then
            Me.Location = New Point(iBrowserX, iBrowserY)
            Me.Width = iBrowserWidth
            Me.Height = iBrowserHeight
            ' The form is shown only after it has been placed and sized, because it was created at
            ' zero opacity.
            Me.Opacity = 100
            Application.DoEvents()
            GoToURL(strBrowserURL)
            bActivated = True
        End If
    End Sub

    Private Sub frmWebBrowser_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            If Not frmReg Is Nothing Then
                ' Invoke runs these calls one after the other on frmReg's own thread: main is
                ' maximized first, then the registration form is repositioned.
                frmReg.Invoke(New CallMaximizeMain(AddressOf MaximizeMain))
                frmReg.Invoke(New CallResetFrmRegLocation(AddressOf ResetFrmRegLocation))
            Else
                objMainRef.BeginInvoke(New CallMaximizeMain(AddressOf MaximizeMain))
            End If
        Catch ex As Exception
            'do nothing
        End Try

        frmBrowser = Nothing
        objMainRef = Nothing

    End Sub

    Private Sub frmWebBrowser_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        wbMain.Document.Focus()
    End Sub

    Private Sub btnbtnExportValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportValues.Click

        If wbMain.IsBusy = True Then Exit Sub
        If frmReg Is Nothing Then Exit Sub
        If wbMain.Document.GetElementById("btnLookup") Is Nothing Then Exit Sub
        If wbMain.Document.GetElementById("btnLookup").InnerHtml.Contains("search.svg") = False Then Exit Sub

        'pull out the text between the ARRAY BEGIN and ARRAY END comments
        Dim strDisplayArray As String = wbMain.Document.Body.InnerHtml
        If strDisplayArray Is Nothing OrElse strDisplayArray.Contains("<!-- ARRAY BEGIN -->") = False Then Exit Sub
        ' Index 1 is the text after the begin marker, which is known to be present here.
        strDisplayArray = Split(strDisplayArray, "<!-- ARRAY BEGIN -->")(1)
        strDisplayArray = Split(strDisplayArray, "<!-- ARRAY END -->")(0)
        strDisplayArray = strDisplayArray.Replace("<!--", "")
        strDisplayArray = strDisplayArray.Replace("-->", "")
        strDisplayArray = Trim(strDisplayArray)

        Dim slAllMemberValues As New SortedList
        ' For "a=1,c=x=y", a maps to "1" and c maps to "x", because only element 1 is kept. A
        ' repeated key keeps its first value.
        Dim strAllMemberValues() As String = Split(strDisplayArray, ",")
        For Each strMember As String In strAllMemberValues
            If Trim(strMember) = "" Then Continue For
            Dim strMemberKeyAndPair() As String = Split(strMember, "=")
            If strMemberKeyAndPair.Length >= 2 Then
                If slAllMemberValues.ContainsKey(strMemberKeyAndPair(0)) = False Then
                    slAllMemberValues.Add(strMemberKeyAndPair(0), strMemberKeyAndPair(1)) 'add key and value
                End If
            End If
        Next
        slMemberLookupData = slAllMemberValues
        Try
            If frmReg IsNot Nothing Then frmReg.Invoke(New CallSetMemberLookupData(AddressOf InvokeSetMemberLookupData))
        Catch ex As Exception

        End Try

    End Sub

End Class
