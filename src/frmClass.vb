Imports System.IO, System.Data.OleDb
Imports ValroDex.modCommon

Public Class frmClass

    ''' <summary>
    ''' Zero means the dialog adds a new class; a positive value is the MW_Classes ID being edited.
    ''' The caller must set these four fields before the form loads, because Load reads them.
    ''' </summary>
    Public iEditRecordID As Integer = 0
    ''' <summary>
    ''' Used to spot an unchanged name, so the duplicate check is skipped, and to drop the class
    ''' from its own Insert After list.
    ''' </summary>
    Public strEditClassName As String = ""
    Public strCategory As String = ""
    ''' <summary>
    ''' Preselects the Insert After entry. btnAdd_Click also compares it with strInsertFirst to
    ''' decide whether an edited class keeps its current order.
    ''' </summary>
    Public strInsertAfter As String = ""

    ''' <summary>
    ''' Key is the category's two-digit position in the show order ("01", "02", …); value is the
    ''' category name. btnAdd_Click maps the chosen name back to this key.
    ''' </summary>
    Private slCategories As New SortedList()
    ''' <summary>
    ''' Rebuilt on every category change. Key is ClassOrder and value is ClassName. btnAdd_Click
    ''' turns the Insert After choice back into its ClassOrder through this list.
    ''' </summary>
    Private slClasses As New SortedList()

    ''' <summary>
    ''' Activated fires every time the form regains focus; this flag limits the caret reset to the
    ''' first activation.
    ''' </summary>
    Private bActivated As Boolean = False

    Private Sub frmClass_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If Not bActivated Then
            bActivated = True

            Try
                'If user clicks within textbox, clear selection on activate
                If txtClassName.Enabled Then
                    ' Moving the caret to the end leaves the preloaded name unselected, so the
                    ' first keystroke doesn't overwrite it. Any exception here is ignored.
                    txtClassName.SelectionStart = txtClassName.Text.Length
                    txtClassName.SelectionLength = 0
                End If
            Catch ex1 As Exception

            End Try
        End If
    End Sub

    Private Sub frmClass_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strCategoryNames() As String
        Dim i As Integer = 0
        Dim iCategoryCount As Integer = 0
        Dim CurrentCategory As String = ""
        Dim dictItem As DictionaryEntry

        ' The ShowClassOrder setting holds one category per CRLF-separated line, and the line
        ' order becomes the category numbering.
        strCategoryNames = Split(CStr(frmMain.slEventSettings("ShowClassOrder")), vbCrLf)

        If frmMain.slEventSettings("NaturalEvent") = "Y" Then
            ' Searching from the end blanks only the last "Women's Bodybuilding" line. The blank
            ' is then skipped below, so later categories close up the numbering.
            For i = strCategoryNames.Length - 1 To 0 Step -1
                If Trim(strCategoryNames(i)).ToUpper = "WOMEN'S BODYBUILDING" Then
                    strCategoryNames(i) = ""
                    Exit For
                End If
            Next
        End If

        ' Blank lines don't advance the counter. For example, lines "A", "", "B" produce keys "01"
        ' and "02".
        For Each strCategory As String In strCategoryNames
            If Not Trim(strCategory) = "" Then
                iCategoryCount = iCategoryCount + 1

                ' Zero-padding keeps the SortedList's string order equal to the numeric order,
                ' e.g. "09" before "10", for up to 99 categories.
                If iCategoryCount < 10 Then
                    CurrentCategory = "0" & iCategoryCount.ToString
                Else
                    CurrentCategory = iCategoryCount.ToString
                End If

                If slCategories.ContainsKey(CurrentCategory) = False Then
                    slCategories.Add(CurrentCategory, strCategory)
                End If
            End If
        Next

        cbCategory.Items.Clear()
        For Each dictItem In slCategories
            cbCategory.Items.Add(dictItem.Value)
        Next

        cbCategory.DropDownStyle = ComboBoxStyle.DropDownList

        If Not Trim(strCategory) = "" Then
            ' Setting Text on a DropDownList selects the matching item, which raises
            ' SelectedValueChanged and fills cbInsertAfter. That fill must happen before the
            ' Insert After text is set further down.
            cbCategory.Text = strCategory
        End If

        If iEditRecordID > 0 Then
            ' The category is locked when editing, because the save only updates name and order
            ' and never ClassGroup.
            cbCategory.Enabled = False
            txtClassName.Text = Trim(strEditClassName)
            btnAdd.Text = "&Save"
            Me.Text = "Edit Class"
        End If

        If Not Trim(strInsertAfter) = "" Then
            ' This only works after cbInsertAfter has been filled by the category selection above;
            ' otherwise there would be no item to match.
            cbInsertAfter.Text = strInsertAfter
        End If

    End Sub

    Private Sub cbCategory_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbCategory.SelectedValueChanged
        Dim dictItem As DictionaryEntry
        Dim oleRecords As OleDbDataReader
        Dim oleCmd As New OleDbCommand

        OleDbCheckConnection()
        oleCmd.Connection = frmMain.cnEventFile

        ' All classes of the chosen category are read in ClassOrder order.
        oleCmd.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassGroup] = '" & MSAccessSafe(cbCategory.Text, True) & "' ORDER BY [ClassOrder] ASC, [ClassCode] ASC"
        slClasses = New SortedList
        oleRecords = oleCmd.ExecuteReader
        Do While oleRecords.Read
            ' If two rows share a ClassOrder, only the first is kept, because SortedList keys must
            ' be unique.
            If slClasses.ContainsKey(oleRecords.Item("ClassOrder").ToString) = False Then
                slClasses.Add(oleRecords.Item("ClassOrder").ToString, oleRecords.Item("ClassName").ToString)
            End If
        Loop
        oleRecords.Close()


        cbInsertAfter.Items.Clear()

        ' strInsertFirst is always the first choice; choosing it places the class at the head of
        ' the category.
        cbInsertAfter.Items.Add(strInsertFirst)
        For Each dictItem In slClasses
            ' When editing within the class's own category, the class itself is left out so it
            ' can't be placed after itself.
            If iEditRecordID > 0 And Trim(cbCategory.Text.ToUpper) = Trim(strCategory.ToUpper) Then
                If Not Trim(dictItem.Value.ToString).ToUpper = Trim(strEditClassName).ToUpper Then
                    cbInsertAfter.Items.Add(dictItem.Value)
                End If
            Else
                cbInsertAfter.Items.Add(dictItem.Value)
            End If
        Next

    End Sub


    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim dictItemCategory As DictionaryEntry
        Dim dictItemClass As DictionaryEntry
        Dim oleRecords As OleDbDataReader
        Dim oleCmd As New OleDbCommand
        Dim bNameOK As Boolean
        Dim strCategoryID As String = ""
        Dim strCategoryName As String = ""
        Dim strClassName As String = ""
        Dim strInsertAfter As String = ""
        Dim strInsertAfterID As String = ""
        Dim strIllegalCharacters As String = ""
        Dim strClassCode As String = ""
        Dim strClassGroup As String = ""
        Dim strClassOrder As String = ""
        Dim strClassOrderPro As String = ""
        Dim strClassNameClean As String = ""
        Dim bClassExists As Boolean = False
        Dim bEditOrder As Boolean = False
        Dim iNewInsertNumber As Integer
        Dim bFoundUniqueCode As Boolean
        Dim strInsertLetters As String
        Dim strProSortOrderKey As String, slProSortExceptions As SortedList
        Dim strProSortOrderQuery As String

        OleDbCheckConnection()
        oleCmd.Connection = frmMain.cnEventFile
        strCategoryName = cbCategory.Text

        'Check required fields
        For Each dictItemCategory In slCategories
            ' This finds the category key by name. If names repeat, the last match wins, and an
            ' unmatched name leaves the ID empty, which blocks the save below.
            If dictItemCategory.Value = strCategoryName Then
                strCategoryID = CStr(dictItemCategory.Key)
            End If
        Next
        strClassName = Trim(txtClassName.Text)
        strInsertAfter = cbInsertAfter.Text

        For Each dictItemClass In slClasses
            ' This turns the Insert After name into that class's ClassOrder. When strInsertFirst
            ' is chosen, nothing matches and the ID stays empty.
            If dictItemClass.Value = strInsertAfter Then
                strInsertAfterID = CStr(dictItemClass.Key)
            End If
        Next

        bNameOK = True

        ' Any name ending in WEIGHT must end in one of the listed suffixes, each with a leading
        ' space. "Men's Cruiserweight" is rejected, and so is a bare "Heavyweight", because it has
        ' no space before it. " HEAVYWEIGHT" already accepts the light and super forms.
        If Trim(txtClassName.Text).ToUpper.EndsWith("WEIGHT") Then
            If Not Trim(txtClassName.Text).ToUpper.EndsWith(" BANTAMWEIGHT") And
                Not Trim(txtClassName.Text).ToUpper.EndsWith(" LIGHTWEIGHT") And
                Not Trim(txtClassName.Text).ToUpper.EndsWith(" WELTERWEIGHT") And
                Not Trim(txtClassName.Text).ToUpper.EndsWith(" MIDDLEWEIGHT") And
                Not Trim(txtClassName.Text).ToUpper.EndsWith(" LIGHT HEAVYWEIGHT") And
                Not Trim(txtClassName.Text).ToUpper.EndsWith(" HEAVYWEIGHT") And
                Not Trim(txtClassName.Text).ToUpper.EndsWith(" SUPER HEAVYWEIGHT") Then
                bNameOK = False
                MessageBox.Show("Error: You are not using an approved bodybuilding suffix!" & vbCrLf & vbCrLf & "Please review the information above (in the big red box)", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End If
        End If

        'Check for illegal characters
        If Trim(txtClassName.Text).Contains("-") Then
            ' Every forbidden character found is collected into one comma-separated list, e.g.
            ' "'-', '/'", so the user sees all of them in one message.
            strIllegalCharacters &= "'-'"
        End If

        If Trim(txtClassName.Text).Contains("[") Then
            If Not Trim(strIllegalCharacters) = "" Then
                strIllegalCharacters &= ", "
            End If
            strIllegalCharacters &= "'['"
        End If
        If Trim(txtClassName.Text).Contains("]") Then
            If Not Trim(strIllegalCharacters) = "" Then
                strIllegalCharacters &= ", "
            End If
            strIllegalCharacters &= "']'"
        End If

        If Trim(txtClassName.Text).Contains("(") Then
            If Not Trim(strIllegalCharacters) = "" Then
                strIllegalCharacters &= ", "
            End If
            strIllegalCharacters &= "'('"
        End If
        If Trim(txtClassName.Text).Contains(")") Then
            If Not Trim(strIllegalCharacters) = "" Then
                strIllegalCharacters &= ", "
            End If
            strIllegalCharacters &= "')'"
        End If

        If Trim(txtClassName.Text).Contains("{") Then
            If Not Trim(strIllegalCharacters) = "" Then
                strIllegalCharacters &= ", "
            End If
            strIllegalCharacters &= "'{'"
        End If
        If Trim(txtClassName.Text).Contains("}") Then
            If Not Trim(strIllegalCharacters) = "" Then
                strIllegalCharacters &= ", "
            End If
            strIllegalCharacters &= "'}'"
        End If

        If Trim(txtClassName.Text).Contains("""") Then
            If Not Trim(strIllegalCharacters) = "" Then
                strIllegalCharacters &= ", "
            End If
            strIllegalCharacters &= "'""'"
        End If

        If Trim(txtClassName.Text).Contains("/") Then
            If Not Trim(strIllegalCharacters) = "" Then
                strIllegalCharacters &= ", "
            End If
            strIllegalCharacters &= "'/'"
        End If
        If Trim(txtClassName.Text).Contains("\") Then
            If Not Trim(strIllegalCharacters) = "" Then
                strIllegalCharacters &= ", "
            End If
            strIllegalCharacters &= "'\'"
        End If

        If Trim(txtClassName.Text).Contains("=") Then
            If Not Trim(strIllegalCharacters) = "" Then
                strIllegalCharacters &= ", "
            End If
            strIllegalCharacters &= "'='"
        End If

        If Trim(txtClassName.Text).Contains("|") Then
            If Not Trim(strIllegalCharacters) = "" Then
                strIllegalCharacters &= ", "
            End If
            strIllegalCharacters &= "'|'"
        End If

        If Trim(txtClassName.Text).Contains(".") Then
            If Not Trim(strIllegalCharacters) = "" Then
                strIllegalCharacters &= ", "
            End If
            strIllegalCharacters &= "'.'"
        End If

        ' This message can appear along with the suffix error; either one stops the save.
        If Not Trim(strIllegalCharacters) = "" Then
            MessageBox.Show("Illegal characters found:" & vbCrLf & vbCrLf & strIllegalCharacters, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If

        ' And binds tighter than Or, so the last group reads as (an Insert After name with a
        ' resolved ID) or strInsertFirst. An empty name or category fails here without any
        ' message.
        If Not Trim(strCategoryID) = "" And Not Trim(strCategoryName) = "" And Not Trim(strClassName) = "" And bNameOK And Trim(strIllegalCharacters) = "" And (Not Trim(strInsertAfter) = "" And Not Trim(strInsertAfterID) = "" Or Trim(strInsertAfter).ToUpper = Trim(strInsertFirst.ToUpper)) Then
            'Good to go

            strClassCode = ""
            strClassGroup = ""
            strClassNameClean = ""
            strClassOrder = ""
            bClassExists = False
            bEditOrder = False
            strClassOrderPro = ""

            ' New classes get the first free code "U-DEF-n". For example, if U-DEF-1 and U-DEF-2
            ' exist, the loop stops at U-DEF-3.
            If iEditRecordID = 0 Then
                iNewInsertNumber = 0
                bFoundUniqueCode = True

                Do While bFoundUniqueCode
                    iNewInsertNumber = iNewInsertNumber + 1
                    strClassCode = "U-DEF-" & iNewInsertNumber
                    oleCmd.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassCode] = '" & MSAccessSafe(strClassCode, True) & "'"

                    bFoundUniqueCode = False
                    oleRecords = oleCmd.ExecuteReader
                    Do While oleRecords.Read
                        bFoundUniqueCode = True
                    Loop
                    oleRecords.Close()
                Loop
            Else
                ' When editing, the existing code is kept. strClassOrderPro receives the record's
                ' current ClassOrder, not its ClassOrderPro. If the ID isn't found, the code stays
                ' empty and the guard below skips the save.
                oleCmd.CommandText = "SELECT * FROM [MW_Classes] WHERE [ID] = " & MSAccessSafe(iEditRecordID, True)
                oleRecords = oleCmd.ExecuteReader
                Do While oleRecords.Read
                    strClassCode = oleRecords.Item("ClassCode").ToString
                    strClassOrderPro = (oleRecords.Item("ClassOrder").ToString)
                Loop
                oleRecords.Close()
            End If

            ' ClassGroup is stored in upper case, whatever case the category list uses.
            strClassGroup = Trim(strCategoryName).ToUpper 'Make sure value is correct

            ' An edited class whose name is unchanged skips the duplicate check, because it would
            ' otherwise find itself.
            If iEditRecordID > 0 And Trim(strEditClassName).ToUpper = Trim(txtClassName.Text).ToUpper Then
                bClassExists = False
                strClassNameClean = StrConv(Trim(txtClassName.Text), VbStrConv.ProperCase)
            Else

                ' The name is proper-cased here too, because pressing Enter triggers the accept
                ' button without the text box's LostFocus normalisation.
                strClassNameClean = StrConv(Trim(txtClassName.Text), VbStrConv.ProperCase)
                ' Determine if class name already exists
                oleCmd.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassGroup] = '" & MSAccessSafe(strClassGroup, True) & "' AND [ClassName] = '" & MSAccessSafe(strClassNameClean, True) & "'"
                oleRecords = oleCmd.ExecuteReader
                Do While oleRecords.Read
                    bClassExists = True

                Loop
                oleRecords.Close()
            End If

            If Trim(cbInsertAfter.Text).ToUpper = Trim(strInsertFirst).ToUpper Then
                ' An edited class that was first and stays first keeps its current ClassOrder
                ' instead of being renumbered.
                If iEditRecordID > 0 And Trim(Me.strInsertAfter).ToUpper = Trim(strInsertFirst).ToUpper Then
                    strClassOrder = strClassOrderPro
                Else
                    ' Head-of-category orders count down from 99. For category "03" the loop tries
                    ' "03-00-99", then "03-00-98" if that is taken, so each newer head class has a
                    ' smaller order than the previous one.
                    iNewInsertNumber = 100
                    bFoundUniqueCode = True
                    Do While bFoundUniqueCode
                        iNewInsertNumber = iNewInsertNumber - 1
                        strClassOrder = strCategoryID & "-00-" & iNewInsertNumber
                        oleCmd.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassOrder] = '" & MSAccessSafe(strClassOrder, True) & "'"
                        bFoundUniqueCode = False
                        oleRecords = oleCmd.ExecuteReader
                        Do While oleRecords.Read
                            bFoundUniqueCode = True
                        Loop
                        oleRecords.Close()
                    Loop
                End If
            Else
                ' The order is the target's ClassOrder plus a suffix that gains one zero per
                ' clash. After "03-00-99" it tries "03-00-99-01", then "03-00-99-001". Both share
                ' the target's prefix, so they sort after it, and "-001" sorts before "-01", so
                ' the newest insert lands directly after the target.
                strInsertLetters = ""
                bFoundUniqueCode = True
                Do While bFoundUniqueCode
                    strInsertLetters &= "0"
                    strClassOrder = strInsertAfterID & "-" & strInsertLetters & "1"
                    oleCmd.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassOrder] = '" & MSAccessSafe(strClassOrder, True) & "'"
                    bFoundUniqueCode = False
                    oleRecords = oleCmd.ExecuteReader
                    Do While oleRecords.Read
                        bFoundUniqueCode = True
                    Loop
                    oleRecords.Close()
                Loop
            End If

            If bClassExists = False Then

                ' Add classes to database
                If Not Trim(strClassCode) = "" And Not Trim(strClassGroup) = "" And Not Trim(strClassNameClean) = "" And Not Trim(strClassOrder) = "" Then

                    strProSortOrderKey = ""

                    slProSortExceptions = New SortedList

                    strProSortOrderQuery = ""

                    ' IFBB PRO PDF SORT ORDER
                    If frmMain.bIFBBProMode Then
                        ' Each ProSortOrder setting row maps a "GROUP - NAME" key to a pro sort
                        ' value. Keys are upper-cased, so two ListKeys that differ only in case
                        ' make SortedList.Add throw.
                        oleCmd.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'ProSortOrder'"
                        oleRecords = oleCmd.ExecuteReader
                        Do While oleRecords.Read
                            slProSortExceptions.Add(oleRecords.Item("ListKey").ToString.ToUpper, oleRecords.Item("ListValue").ToString)
                        Loop
                        oleRecords.Close()

                        ' The key is built the same way, e.g. "MEN'S BODYBUILDING - Heavyweight"
                        ' becomes "MEN'S BODYBUILDING - HEAVYWEIGHT". Without a match,
                        ' ClassOrderPro is saved empty.
                        strProSortOrderKey = Trim(Trim(strClassGroup) & " - " & Trim(strClassNameClean)).ToUpper

                        If slProSortExceptions.ContainsKey(strProSortOrderKey) Then
                            strProSortOrderQuery = CStr(slProSortExceptions.Item(strProSortOrderKey))
                        End If
                    End If

                    If iEditRecordID = 0 Then
                        ' The statement is logged before it runs, so the log entry exists even if
                        ' execution then fails.
                        oleCmd.CommandText = "INSERT INTO [MW_Classes] ([ClassCode], [ClassGroup], [ClassName], [ClassInfo], [ClassOrder], [ClassOrderPro], [ClassAwards], [RecordStatus]) VALUES ('" & MSAccessSafe(strClassCode, True) & "', '" & MSAccessSafe(strClassGroup, True) & "', '" & MSAccessSafe(strClassNameClean, True) & "', '', '" & MSAccessSafe(strClassOrder, True) & "', '" & MSAccessSafe(strProSortOrderQuery, True) & "', '5', '1')"
                        mw_DBLog("ADD CLASS", oleCmd.CommandText, "")
                    Else
                        oleCmd.CommandText = "UPDATE [MW_Classes] SET [ClassName] = '" & MSAccessSafe(strClassNameClean, True) & "', [ClassOrder] = '" & MSAccessSafe(strClassOrder, True) & "'" & If(frmMain.bIFBBProMode, ", [ClassOrderPro] = '" & MSAccessSafe(strProSortOrderQuery, True) & "'", "") & " WHERE [ID] = " & MSAccessSafe(iEditRecordID, True)
                        mw_DBLog("EDIT CLASS", oleCmd.CommandText, "")
                    End If
                    oleCmd.ExecuteNonQuery()

                    If iEditRecordID > 0 Then
                        ' Registrations are matched by class code, which an edit never changes.
                        ' Their display name becomes "Category - Name" in proper case, and their
                        ' sort order follows the class's new ClassOrder.
                        oleCmd.CommandText = "UPDATE [MW_Registrations] SET [CPA_Class] = '" & MSAccessSafe(StrConv(strCategoryName, VbStrConv.ProperCase) & " - " & strClassNameClean, True) & "', [ShowSortOrder] = '" & MSAccessSafe(strClassOrder, True) & "' WHERE [CPA_Class_Code] = '" & MSAccessSafe(strClassCode, True) & "'"
                        mw_DBLog("UPDATE REGISTRATIONS", oleCmd.CommandText, "")
                        oleCmd.ExecuteNonQuery()
                        bEditOrder = True
                    End If

                    ' bEditOrder is True only after an edit, when registrations were rewritten.
                    frmMain.LoadData(False, bEditOrder, True, False, True)

                    Dim bFoundClass As Boolean = False

                    ' The saved class is found again in the reloaded grid by its code, so it ends
                    ' up selected.
                    For Each row As DataGridViewRow In frmMain.gridClasses.Rows
                        If row.Cells("ClassCode").Value.ToString() = Trim(strClassCode) Then
                            row.Selected = True

                            ' Get Visible cell
                            For Each cell As DataGridViewCell In row.Cells
                                ' The focus moves to the first visible cell, because DataGridView
                                ' doesn't accept an invisible cell as CurrentCell.
                                If cell.Visible Then
                                    ' Now can change current cell
                                    frmMain.gridClasses.CurrentCell = cell
                                    Exit For
                                End If
                            Next

                            Exit For
                        End If
                    Next

                    Me.Close()
                End If
            Else
                ' Nothing is written; the message shows the upper-case group and the proper-cased
                ' name that were checked.
                MessageBox.Show("Class [" & strClassGroup & " - " & strClassNameClean & "] already exists", "Class Exists", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End If

        End If


    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub txtClassName_LostFocus(sender As Object, e As EventArgs) Handles txtClassName.LostFocus
        If txtClassName.Enabled Then
            ' Trimmed text is passed through mw_CyrillicToLatin, then RemoveDiacritics, then
            ' proper-casing. When the field is disabled it is left as it is.
            txtClassName.Text = StrConv(RemoveDiacritics(mw_CyrillicToLatin(Trim(txtClassName.Text))), VbStrConv.ProperCase)
        End If
    End Sub

End Class
