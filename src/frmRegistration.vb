Imports Ionic.Zip
Imports System.IO
Imports System.Data.OleDb
Imports ValroDex.modConstants
Imports System.Threading
Imports System.Text.RegularExpressions
Imports ValroDex.modCommon

''' <summary>
''' Registration dialog with four working modes chosen by the public fields set before it is shown:
''' a new registration (nothing set), editing one registration row (strEditRegistrationID),
''' registering from the athletes view (bFromAthletes with strFromAthleteNumber), and editing an
''' athlete (bEditAthleteMode with strFromAthleteNumber). There is no separate athlete table. Every
''' MW_Registrations row repeats the athlete's details, and the Email_Address column holds the
''' athlete's unique key. Athlete-level updates therefore use that key in their WHERE clause, so
''' that all of the athlete's rows change together.
''' </summary>
Public Class frmRegistration

#Region "Constants"

    ''' <summary>
    ''' Separator for the fields packed into the values of slClasses, slClassInfoLookup and
    ''' slAthletes. Every Split in the form relies on the same field positions, so a field whose
    ''' text contained this character would shift every later index.
    ''' </summary>
    Dim strDelim As String = Chr(25)

#End Region

#Region "Dependencies"

    ''' <summary>
    ''' ID of the MW_Registrations row being edited, or empty. It is concatenated into SQL without
    ''' quotes, so it is used as a numeric ID. A non-empty value switches Load and btnAdd_Click into
    ''' edit-registration behaviour.
    ''' </summary>
    Public strEditRegistrationID As String = ""
    ''' <summary>
    ''' When set, Load skips the class list, Add becomes Update, and btnAdd_Click takes the
    ''' edit-athlete path, which rewrites every row of the athlete. strFromAthleteNumber must also
    ''' be set, because that path converts it with CInt.
    ''' </summary>
    Public bEditAthleteMode As Boolean = False
    Public bFromAthletes As Boolean = False
    ''' <summary>
    ''' Athlete number, as stored text, used by the from-athletes and edit-athlete branches of Load
    ''' and as the lookup key into slAthletes.
    ''' </summary>
    Public strFromAthleteNumber As String = ""
    ''' <summary>
    ''' Keyed by the integer athlete number (Val of CPA_Athlete_Number). The packed value holds
    ''' these fields: 0 member number, 1 first name, 2 last name, 3 Email_Address key, 4 phone, 5
    ''' DOB text used as age, 6 derived gender M/F, 7 country, 8 notes, 9 Processed. In pro mode it
    ''' also holds 10 HeightVal and 11 HeightLocked. Only the first row read for each athlete is
    ''' kept.
    ''' </summary>
    Dim slAthletes As SortedList
    ''' <summary>
    ''' Keyed by the ClassOrder text, with a value of code, group, name and order. LoadClasses walks
    ''' it in key order, which compares the keys as strings, so an order of "10" comes before "9".
    ''' </summary>
    Dim slClasses As SortedList
    ''' <summary>
    ''' Keyed by the upper-cased "Group - Name" text shown in cbClass, with the same packed value as
    ''' slClasses. Every caller upper-cases cbClass.Text to look up the class code (index 0) and the
    ''' sort order (index 3).
    ''' </summary>
    Dim slClassInfoLookup As SortedList
    Dim myCommand As OleDbCommand
    ''' <summary>
    ''' Athlete number mapped to a SortedList of that athlete's upper-cased class groups.
    ''' LoadClasses reads it to decide whether a female athlete is limited to fit-model classes.
    ''' </summary>
    Dim slAthleteDivisions As SortedList
    Dim slThisAthleteDivisions As SortedList
    ''' <summary>
    ''' Athlete number mapped to how many registration rows carry that number. LoadClasses uses it
    ''' to tell a single-registration athlete from one with several.
    ''' </summary>
    Dim slAthleteClassCounts As SortedList
    ''' <summary>
    ''' ListKey mapped to ListValue for the Countries list; the default contest country is resolved
    ''' through it.
    ''' </summary>
    Dim slCountriesByCode As New SortedList
    ''' <summary>
    ''' Upper-cased country name mapped to ListKey. Its keys, proper-cased, fill cbCountry in
    ''' alphabetical order.
    ''' </summary>
    Dim slCountriesByName As New SortedList
    ''' <summary>
    ''' Integer height key mapped to the text that mw_FormatHeight produces. Filled only in pro
    ''' mode; its entries become the DictionaryEntry items of cbHeight.
    ''' </summary>
    Dim slHeights As New SortedList

#End Region

#Region "Form Handlers"

    ''' <summary>
    ''' Email_Address key of the athlete currently loaded. It is cleared on every athlete selection
    ''' and set again from slAthletes, or by CreateNewRegistration, before the athlete-level UPDATEs
    ''' that filter on it run.
    ''' </summary>
    Private strUniqueID As String = ""
    ''' <summary>
    ''' Class of the edited registration, formatted with an upper-cased group and the stored name
    ''' (for example "WOMEN'S BIKINI - Open"). Both the changed-class test and the locked class
    ''' filter compare against it without regard to case.
    ''' </summary>
    Private strEditClassOriginalValue As String = ""
    ''' <summary>
    ''' Notes and member number as loaded. The edit-registration path compares the text boxes
    ''' against them to decide whether athlete-level fields must be rewritten.
    ''' </summary>
    Private strNotesOriginalValue As String = ""
    Private strMemberNumberOriginalValue As String = ""
    ''' <summary>
    ''' Processed value of the selected athlete. It is not part of the INSERT, so it is copied onto
    ''' a new registration by the follow-up UPDATE in btnAdd_Click.
    ''' </summary>
    Private strThisProcessedValue As String = ""
    ''' <summary>
    ''' RecordStatus of the edited row. A class change writes "1" if this is "1" and "2" otherwise;
    ''' for example, "" becomes "2" and "2" stays "2".
    ''' </summary>
    Private strRecordStatus As String = ""

    ''' <summary>
    ''' Runs its body only on the first activation, guarded by bActivated, because later
    ''' reactivations (such as returning from the browser window) must not reset focus or reload the
    ''' selection.
    ''' </summary>
    Private Sub frmRegistration_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If Not bActivated Then

            Try
                If txtNotes.Enabled Then
                    txtNotes.SelectionStart = txtNotes.Text.Length
                    txtNotes.SelectionLength = 0
                End If
            Catch ex As Exception
            End Try

            ' Calling the member-number handler directly colours the empty field and sets the
            ' lookup button's enabled state for the values that Load filled in.
            Try
                txtCPANumber_TextChanged(Nothing, Nothing)
            Catch ex As Exception

            End Try

            If Not bEditAthleteMode Then
                txtNotes.Focus()
            End If

            ' Only for a plain new registration, and only while the main window's filter box has
            ' text, the load-selected button is pressed in code. That click does something only
            ' when exactly one grid row is selected and Load found its athlete.
            If Trim(strEditRegistrationID) = "" And Trim(strFromAthleteNumber) = "" And Not bFromAthletes And Not Trim(frmMain.tsTxtFilter.Text) = "" Then
                btnLoadSelected_Click(Nothing, Nothing)
            End If

            ' Load shows the lookup button disabled; here it becomes usable if a member number is
            ' already present.
            If btnMemberLookup.Visible Then
                If Not Trim(txtCPANumber.Text) = "" Then
                    btnMemberLookup.Enabled = True
                End If
            End If

            bActivated = True

        End If
    End Sub

    ''' <summary>
    ''' Clears the shared frmReg reference so that it does not keep pointing at a disposed form.
    ''' btnMemberLookup carries no DialogResult, so clicking it leaves the dialog open.
    ''' </summary>
    Private Sub frmRegistration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        frmReg = Nothing
    End Sub

    ''' <summary>
    ''' Whether btnLoadSelected currently pins cbAthlete to the athlete selected in the main grid.
    ''' </summary>
    Dim bLoadSelectedState As Boolean = False
    ''' <summary>
    ''' cbAthlete text ("number. First Last") of the athlete in the single selected Registrations
    ''' grid row, found during Load; empty if there is none.
    ''' </summary>
    Dim strCurrentlySelected As String = ""
    ''' <summary>
    ''' When this is true and the lock button is visible, LoadClasses offers only classes in the
    ''' original class group.
    ''' </summary>
    Dim bLockCategoryState As Boolean = False
    Dim bActivated As Boolean = False
    ''' <summary>
    ''' Set when member lookup data has been applied and reset on load and on every athlete change.
    ''' </summary>
    Dim bNameLengthOverride As Boolean = False

    ''' <summary>
    ''' Loading runs in a fixed order: classes (skipped when editing an athlete), button visibility,
    ''' all registration rows into the athlete tables, the athlete list, countries, heights in pro
    ''' mode, and finally one mode-specific prefill. The order matters because assigning
    ''' cbAthlete.Text in the prefill raises SelectedValueChanged, which reads slAthletes, slClasses
    ''' and the country tables.
    ''' </summary>
    Private Sub frmRegistration_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim dr As OleDbDataReader
        Dim strThisAthleteInfo() As String
        Dim ario() As String

        ' This command serves Load only and is disposed at the end; the other methods create their
        ' own commands.
        myCommand = New OleDbCommand
        OleDbCheckConnection()
        myCommand.Connection = frmMain.cnEventFile

        btnLockCategory.Visible = False

        bNameLengthOverride = False

        If Not bEditAthleteMode Then

            slClasses = New SortedList
            slClassInfoLookup = New SortedList

            Dim slClassGroups As New SortedList

            ' Rows come sorted by ClassOrder and then ClassCode, and only the first row for each
            ' distinct "Group - Name" is kept. For example, if two rows show "Men's Physique -
            ' Open" with codes A and B under the same order, only A is listed, so every combo
            ' entry maps to exactly one code.
            myCommand.CommandText = "SELECT * FROM [MW_Classes] ORDER BY [ClassOrder] ASC, [ClassCode] ASC"
            dr = myCommand.ExecuteReader

            Dim strClassNum As String = ""
            Dim strClassName As String = ""

            Do While dr.Read

                strClassNum = Trim(dr.Item("ClassOrder").ToString)
                strClassName = Trim(dr.Item("ClassGroup").ToString) & " - " & Trim(dr.Item("ClassName").ToString)

                If Not slClassGroups.ContainsKey(strClassName) Then

                    slClassGroups.Add(strClassName, strClassName)

                    slClasses.Add(strClassNum, Trim(dr.Item("ClassCode").ToString) & strDelim & Trim(dr.Item("ClassGroup").ToString) & strDelim & Trim(dr.Item("ClassName").ToString) & strDelim & Trim(dr.Item("ClassOrder").ToString))
                    slClassInfoLookup.Add(strClassName.ToUpper, Trim(dr.Item("ClassCode").ToString) & strDelim & Trim(dr.Item("ClassGroup").ToString) & strDelim & Trim(dr.Item("ClassName").ToString) & strDelim & Trim(dr.Item("ClassOrder").ToString))

                End If

            Loop

            dr.Close()

            ' The load-selected button is offered only for a new registration opened from the
            ' Registrations view with exactly one grid row selected.
            If Trim(frmMain.strActiveMenuItemKey).ToUpper = "REGISTRATIONS" And Trim(strEditRegistrationID) = "" Then
                If frmMain.gridRegistrations.SelectedRows.Count = 1 Then
                    btnLoadSelected.Visible = True
                Else
                    btnLoadSelected.Visible = False
                End If
            Else
                btnLoadSelected.Visible = False
                ' An existing registration opens with its category locked (red button, lock
                ' image). The prefill later rebuilds the class list limited to the original group.
                If Not Trim(strEditRegistrationID) = "" Then
                    btnLockCategory.Visible = True
                    bLockCategoryState = True
                    btnLockCategory.BackColor = ColorTranslator.FromHtml("#ec2727")
                    btnLockCategory.Image = My.Resources.lock
                    cbClass.Focus()
                End If
            End If

        Else

            btnAdd.Text = "&Update"
            Me.Text = "Edit Athlete"
            btnLoadSelected.Visible = False

        End If

        ' The online lookup is offered only outside pro mode and only when the MemberLookupURL
        ' setting is non-empty. It starts disabled until a member number exists.
        If Not frmMain.bIFBBProMode Then

            If frmMain.slEventSettings.ContainsKey("MemberLookupURL") Then
                If frmMain.slEventSettings.Item("MemberLookupURL") <> "" Then
                    btnMemberLookup.Visible = True
                    btnMemberLookup.Enabled = False
                End If
            End If

        Else

            btnMemberLookup.Enabled = False

        End If

        slAthletes = New SortedList
        slAthleteDivisions = New SortedList
        slAthleteClassCounts = New SortedList

        ' A single pass over every registration builds the three per-athlete tables. They are
        ' keyed by Val of the athlete number, which reads leading digits only, so "12" gives 12
        ' and an empty value gives 0.
        myCommand.CommandText = "SELECT * FROM [MW_Registrations]"
        dr = myCommand.ExecuteReader

        Dim strGender As String = ""

        Do While dr.Read

            If slAthleteClassCounts.ContainsKey(CInt(Val(Trim(dr.Item("CPA_Athlete_Number").ToString)))) Then
                slAthleteClassCounts.Item(CInt(Val(Trim(dr.Item("CPA_Athlete_Number").ToString)))) = CInt(slAthleteClassCounts.Item(CInt(Val(Trim(dr.Item("CPA_Athlete_Number").ToString))))) + 1
            Else
                slAthleteClassCounts.Add(CInt(Val(Trim(dr.Item("CPA_Athlete_Number").ToString))), 1)
            End If

            ' The division is the upper-cased text before the first " - " of CPA_Class; for
            ' example, "Women's Fit Model - Open" gives "WOMEN'S FIT MODEL". Errors from a
            ' malformed row are swallowed so that loading continues.
            Try
                If slAthleteDivisions.ContainsKey(CInt(Val(Trim(dr.Item("CPA_Athlete_Number").ToString)))) Then

                    If Not CType(slAthleteDivisions.Item(CInt(Val(Trim(dr.Item("CPA_Athlete_Number").ToString)))), SortedList).ContainsKey(Trim(Split(Trim(dr.Item("CPA_Class").ToString), " - ")(0)).ToUpper) Then
                        CType(slAthleteDivisions.Item(CInt(Val(Trim(dr.Item("CPA_Athlete_Number").ToString)))), SortedList).Add(Trim(Split(Trim(dr.Item("CPA_Class").ToString), " - ")(0)).ToUpper, Trim(Split(Trim(dr.Item("CPA_Class").ToString), " - ")(0)).ToUpper)
                    End If

                Else

                    slThisAthleteDivisions = New SortedList

                    slThisAthleteDivisions.Add(Trim(Split(Trim(dr.Item("CPA_Class").ToString), " - ")(0)).ToUpper, Trim(Split(Trim(dr.Item("CPA_Class").ToString), " - ")(0)).ToUpper)
                    slAthleteDivisions.Add(CInt(Val(Trim(dr.Item("CPA_Athlete_Number").ToString))), slThisAthleteDivisions)

                End If
            Catch ex As Exception
            End Try

            If Not slAthletes.ContainsKey(CInt(Val(Trim(dr.Item("CPA_Athlete_Number").ToString)))) Then

                strGender = ""
                ' Gender comes from the class text of the athlete's first row read: anything
                ' starting with "MEN" is M, and everything else, including "WOMEN…" (which does
                ' not start with "MEN"), is F.
                If Trim(dr.Item("CPA_Class").ToString).ToUpper.StartsWith("MEN") Then
                    strGender = "M"
                Else
                    strGender = "F"
                End If

                slAthletes.Add(CInt(Val(Trim(dr.Item("CPA_Athlete_Number").ToString))), _
                               Trim(dr.Item("CPA_Number").ToString) & strDelim & _
                               Trim(dr.Item("First_Name").ToString) & strDelim & _
                               Trim(dr.Item("Last_Name").ToString) & strDelim & _
                               Trim(dr.Item("Email_Address").ToString) & strDelim & _
                               Trim(dr.Item("Phone_Number").ToString) & strDelim & _
                               Trim(dr.Item("DOB").ToString) & strDelim & _
                               Trim(strGender) & strDelim & _
                               Trim(dr.Item("Address_Country").ToString) & strDelim & _
                               Trim(dr.Item("Athlete_Notes").ToString) & strDelim & _
                               Trim(dr.Item("Processed").ToString) & _
                               IIf(frmMain.bIFBBProMode, strDelim & Trim(dr.Item("HeightVal").ToString) & strDelim & Trim(dr.Item("HeightLocked").ToString), "")
                              )

            End If

        Loop

        dr.Close()

        ' The new-athlete entry comes first, followed by "number. First Last" in ascending number
        ' order. Later code splits on ". " to recover the number and find the slAthletes entry.
        cbAthlete.Items.Clear()
        cbAthlete.Items.Add(strNewAthlete)

        For Each de As DictionaryEntry In slAthletes

            strThisAthleteInfo = Split(de.Value, strDelim)
            cbAthlete.Items.Add(de.Key & ". " & Trim(strThisAthleteInfo(1)) & " " & Trim(strThisAthleteInfo(2)))

            Try
                ' Errors here, such as a missing cell value, are ignored; strCurrentlySelected
                ' simply stays empty.
                If Trim(frmMain.strActiveMenuItemKey).ToUpper = "REGISTRATIONS" AndAlso _
                    frmMain.gridRegistrations.SelectedRows.Count = 1 AndAlso _
                    CInt(Val(Trim(frmMain.gridRegistrations.SelectedRows(0).Cells("CPA_Athlete_Number").Value.ToString))) = de.Key Then
                    strCurrentlySelected = de.Key & ". " & Trim(strThisAthleteInfo(1)) & " " & Trim(strThisAthleteInfo(2))
                End If
            Catch
            End Try

        Next

        slCountriesByCode = New SortedList
        slCountriesByName = New SortedList

        ' The first occurrence of each key wins in both country maps, and duplicates are skipped
        ' rather than raising errors.
        myCommand.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Countries'"
        dr = myCommand.ExecuteReader
        Do While dr.Read
            If Not slCountriesByCode.ContainsKey(Trim(dr.Item("ListKey").ToString)) Then
                slCountriesByCode.Add(Trim(dr.Item("ListKey").ToString), Trim(dr.Item("ListValue").ToString))
            End If
            If Not slCountriesByName.ContainsKey(Trim(dr.Item("ListValue").ToString.ToUpper)) Then
                slCountriesByName.Add(Trim(dr.Item("ListValue").ToString.ToUpper), Trim(dr.Item("ListKey").ToString))
            End If
        Loop
        dr.Close()

        cbCountry.Items.Clear()
        For Each de As DictionaryEntry In slCountriesByName
            cbCountry.Items.Add(StrConv(Trim(de.Key).ToLower, VbStrConv.ProperCase))
        Next

        Try
            ' The ContestCountry setting is upper-cased before the lookup, so it finds only a
            ' ListKey stored in upper case. Any failure, such as a missing setting, falls back to
            ' "Canada".
            cbCountry.Text = StrConv(slCountriesByCode(Trim(frmMain.slEventSettings("ContestCountry").ToString).ToUpper), VbStrConv.ProperCase)
        Catch ex As Exception
            cbCountry.Text = "Canada"
        End Try

        ' Each height row becomes an integer key with the text from mw_FormatHeight. The combo
        ' holds DictionaryEntry objects, and every later selection walks the items comparing
        ' de.Key with an integer height.
        If frmMain.bIFBBProMode Then

            ' Load Heights from settings
            Dim strHt As String = ""
            slHeights = New SortedList

            myCommand.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Heights'"
            dr = myCommand.ExecuteReader
            Do While dr.Read
                If Not slHeights.ContainsKey(CInt(Val(Trim(dr.Item("ListKey"))))) Then
                    ario = Split(Trim(dr.Item("ListValue").ToString), "|")
                    strHt = mw_FormatHeight(CInt(Val(Trim(dr.Item("ListKey")))))
                    slHeights.Add(CInt(Val(Trim(dr.Item("ListKey")))), Trim(strHt))
                End If
            Loop
            dr.Close()

            cbHeight.Items.Clear()
            For Each de As DictionaryEntry In slHeights
                cbHeight.Items.Add(de)
            Next
            cbHeight.ValueMember = "Key"
            cbHeight.DisplayMember = "Value"

        End If

        ' Edit-registration prefill. Values come from the row with this ID; if several rows
        ' matched, the last one read would win. Assigning cbAthlete.Text raises
        ' SelectedValueChanged, which fills the athlete fields and the class list before this
        ' branch continues.
        If Not Trim(strEditRegistrationID) = "" Then

            Dim strThisName As String = ""
            Dim strThisEmail As String = ""
            Dim strThisClassCode As String = ""
            Dim strThisCountry As String = ""
            Dim strThisHeightVal As String = ""
            Dim bHeightLocked As Boolean = False

            myCommand.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] = " & MSAccessSafe(strEditRegistrationID, True)
            dr = myCommand.ExecuteReader
            Do While dr.Read
                strThisName = Trim(dr.Item("CPA_Athlete_Number").ToString) & ". " & Trim(dr.Item("First_Name").ToString) & " " & Trim(dr.Item("Last_Name").ToString)
                strThisClassCode = Trim(dr.Item("CPA_Class_Code").ToString)
                strThisCountry = Trim(dr.Item("Address_Country").ToString)
                strThisEmail = Trim(dr.Item("Email_Address").ToString)
                If Not IsDBNull(strRecordStatus) Then strRecordStatus = Trim(dr.Item("RecordStatus").ToString)
                strThisHeightVal = Trim(dr.Item("HeightVal").ToString)
                ' A HeightLocked value of "Y" freezes the height selector and its notes; any other
                ' value leaves them editable.
                If Trim(dr.Item("HeightLocked").ToString.ToUpper = "Y") Then bHeightLocked = True
            Loop
            dr.Close()

            cbAthlete.Text = strThisName
            cbAthlete.Enabled = False

            cbCountry.Text = StrConv(Trim(strThisCountry).ToLower, VbStrConv.ProperCase)
            cbCountry.Enabled = False

            If gbHeight.Visible Then
                For Each de As DictionaryEntry In cbHeight.Items
                    If de.Key = CInt(Val(strThisHeightVal)) Then
                        cbHeight.SelectedItem = de
                        Exit For
                    End If
                Next
                If bHeightLocked Then
                    cbHeight.Enabled = False
                    lblHeightNote1.Enabled = False
                    lblHeightNote2.Enabled = False
                    lblHeightNote3.Enabled = False
                Else
                    cbHeight.Enabled = True
                    lblHeightNote1.Enabled = True
                    lblHeightNote2.Enabled = True
                    lblHeightNote3.Enabled = True
                End If
            End If

            ' Converts the stored class code into the combo's display form with an upper-cased
            ' group. If no class row matches, the raw code stays in strThisClassCode and is
            ' assigned as the class text.
            myCommand.CommandText = "SELECT * FROM [MW_Classes] WHERE [ClassCode] = '" & MSAccessSafe(strThisClassCode, True) & "'"
            dr = myCommand.ExecuteReader
            Do While dr.Read
                strThisClassCode = Trim(dr.Item("ClassGroup").ToString).ToUpper & " - " & Trim(dr.Item("ClassName").ToString)
            Loop
            dr.Close()

            ' On a DropDownList, setting Text selects the first item whose text matches without
            ' regard to case, which is why the upper-cased group still finds an entry such as
            ' "Women's Bikini - Open".
            cbClass.Text = strThisClassCode

            strEditClassOriginalValue = strThisClassCode
            ' At this point the notes and member number boxes hold the athlete's stored values,
            ' put there by the SelectedValueChanged raised earlier in this branch, so they serve
            ' as the baseline for change detection.
            strNotesOriginalValue = txtNotes.Text
            strMemberNumberOriginalValue = txtCPANumber.Text

            Me.Text = "Edit Registration"
            btnAdd.Text = "&Update"

            ' The lock was turned on earlier in Load, so the athlete selection is rerun to rebuild
            ' the class list limited to the original group. Rebuilding clears the items, so the
            ' original class has to be selected again afterwards.
            If bLockCategoryState Then
                cbAthlete_SelectedValueChanged(Nothing, Nothing)
                cbClass.Text = strEditClassOriginalValue
            End If

            ' In pro mode, outside admin mode, an athlete whose key contains "@" cannot have the
            ' member number edited.
            If frmMain.bIFBBProMode Then

                If Not frmMain.bNPCAdminMode Then

                    If strThisEmail.Contains("@") Then
                        txtCPANumber.Enabled = False
                    End If

                End If

            End If

        ElseIf (bFromAthletes Or bEditAthleteMode) And Not Trim(strFromAthleteNumber) = "" Then

            ' From-athletes and edit-athlete prefill. Values come from the last row read for the
            ' athlete number, and the country can be changed only in edit-athlete mode.
            Dim strThisName As String = ""
            Dim strThisNotes As String = ""
            Dim strThisCPANumber As String = ""
            Dim strThisCountry As String = ""
            Dim strThisEmail As String = ""
            Dim strThisHeightVal As String = ""
            Dim bHeightLocked As Boolean = False

            myCommand.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '" & MSAccessSafe(strFromAthleteNumber, True) & "'"
            dr = myCommand.ExecuteReader
            Do While dr.Read
                strThisName = Trim(dr.Item("CPA_Athlete_Number").ToString) & ". " & Trim(dr.Item("First_Name").ToString) & " " & Trim(dr.Item("Last_Name").ToString)
                strThisCountry = Trim(dr.Item("Address_Country").ToString)
                strThisEmail = Trim(dr.Item("Email_Address").ToString)
                strThisNotes = Trim(dr.Item("Athlete_Notes").ToString)
                strThisCPANumber = Trim(dr.Item("CPA_Number").ToString)
                strThisHeightVal = Trim(dr.Item("HeightVal").ToString)
                If Trim(dr.Item("HeightLocked").ToString.ToUpper = "Y") Then bHeightLocked = True
            Loop
            dr.Close()

            cbAthlete.Text = strThisName
            cbAthlete.Enabled = False

            cbCountry.Text = StrConv(Trim(strThisCountry).ToUpper.ToLower, VbStrConv.ProperCase)
            If bEditAthleteMode Then
                cbCountry.Enabled = True
            Else
                cbCountry.Enabled = False
            End If

            If gbHeight.Visible Then
                For Each de As DictionaryEntry In cbHeight.Items
                    If de.Key = CInt(Val(strThisHeightVal)) Then
                        cbHeight.SelectedItem = de
                        Exit For
                    End If
                Next
                If bHeightLocked Then
                    cbHeight.Enabled = False
                    lblHeightNote1.Enabled = False
                    lblHeightNote2.Enabled = False
                    lblHeightNote3.Enabled = False
                Else
                    cbHeight.Enabled = True
                    lblHeightNote1.Enabled = True
                    lblHeightNote2.Enabled = True
                    lblHeightNote3.Enabled = True
                End If
            End If

            ' Here the baseline comes straight from the database row rather than from the text
            ' boxes.
            strNotesOriginalValue = strThisNotes
            strMemberNumberOriginalValue = strThisCPANumber

            If frmMain.bIFBBProMode Then

                If Not frmMain.bNPCAdminMode Then

                    ' Besides the member number, this mode also locks the age field for such
                    ' athletes.
                    If strThisEmail.Contains("@") Then
                        txtCPANumber.Enabled = False
                        txtAge.Enabled = False
                    End If

                End If

            End If

        Else

            ' Selecting the new-athlete entry clears and enables every field and lists all
            ' classes, through SelectedValueChanged.
            cbAthlete.Text = strNewAthlete

            strNotesOriginalValue = ""
            strMemberNumberOriginalValue = ""

        End If

        ' The open dialog is published through the shared frmReg reference, which FormClosing
        ' clears again.
        frmReg = Me

        myCommand.Dispose()
        myCommand = Nothing

    End Sub

    ''' <summary>
    ''' Also called directly, with Nothing arguments, from Load and btnLockCategory_Click to rebuild
    ''' the fields and class list. The athlete number is taken from the text before ". ".
    ''' </summary>
    Private Sub cbAthlete_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbAthlete.SelectedValueChanged

        strUniqueID = ""

        If Not Trim(cbAthlete.Text) = "" Then

            bNameLengthOverride = False

            Dim ario() As String = Split(Trim(cbAthlete.Text), ". ")
            Dim iAthleteNumber As Integer
            ' New athlete: all fields are cleared and enabled, the country is reset from
            ' ContestCountry, and classes of both genders are listed.
            If Trim(ario(0)).ToUpper = Trim(strNewAthlete).ToUpper Then

                txtAthleteNumber.Text = ""
                txtCPANumber.Text = ""
                txtFirstName.Text = ""
                txtLastName.Text = ""
                txtAge.Text = ""
                txtNotes.Text = ""
                cbCountry.Text = StrConv(slCountriesByCode(Trim(frmMain.slEventSettings("ContestCountry").ToString.ToUpper)).ToString.ToLower, VbStrConv.Uppercase)
                txtAthleteNumber.Enabled = True
                txtCPANumber.Enabled = True
                txtFirstName.Enabled = True
                txtLastName.Enabled = True
                txtAge.Enabled = True
                cbCountry.Enabled = True
                txtNotes.Enabled = True
                strThisProcessedValue = ""

                LoadClasses(slClasses, True, True)

            Else

                ' Existing athlete: Val of the prefix finds the packed slAthletes entry.
                ' strUniqueID takes its Email_Address key (index 3), so later UPDATEs reach all of
                ' this athlete's rows.
                iAthleteNumber = CInt(Val(Trim(ario(0))))
                ario = Split(slAthletes(iAthleteNumber), strDelim)

                If ario.Length >= 9 Then
                    txtAthleteNumber.Text = iAthleteNumber
                    txtCPANumber.Text = Trim(ario(0))
                    txtFirstName.Text = Trim(ario(1))
                    txtLastName.Text = Trim(ario(2))
                    strUniqueID = Trim(ario(3))
                    txtAge.Text = Trim(ario(5))
                    cbCountry.Text = Trim(ario(7))
                    txtNotes.Text = Trim(ario(8))
                    strThisProcessedValue = Trim(ario(9))

                    ' Load Height
                    If frmMain.bIFBBProMode Then
                        ' Height rules in pro mode: a male athlete with a stored height above 0
                        ' gets it selected, frozen if the lock flag is "Y"; a male athlete without
                        ' a height gets an empty, editable selector; any other athlete gets an
                        ' empty, disabled selector.
                        If gbHeight.Visible Then
                            If Trim(ario(6)).ToUpper = "M" Then
                                If CInt(Val(Trim(ario(10)))) > 0 Then
                                    For Each de As DictionaryEntry In cbHeight.Items
                                        If de.Key = CInt(Val(Trim(ario(10)))) Then
                                            cbHeight.SelectedItem = de
                                            Exit For
                                        End If
                                    Next
                                    If Trim(ario(11)).ToUpper = "Y" Then
                                        cbHeight.Enabled = False
                                        lblHeightNote1.Enabled = False
                                        lblHeightNote2.Enabled = False
                                        lblHeightNote3.Enabled = False
                                    Else
                                        cbHeight.Enabled = True
                                        lblHeightNote1.Enabled = True
                                        lblHeightNote2.Enabled = True
                                        lblHeightNote3.Enabled = True
                                    End If
                                Else
                                    cbHeight.SelectedItem = Nothing
                                    cbHeight.Enabled = True
                                    lblHeightNote1.Enabled = True
                                    lblHeightNote2.Enabled = True
                                    lblHeightNote3.Enabled = True
                                End If
                            Else
                                cbHeight.SelectedItem = Nothing
                                cbHeight.Enabled = False
                                lblHeightNote1.Enabled = False
                                lblHeightNote2.Enabled = False
                                lblHeightNote3.Enabled = False
                            End If
                        End If
                    End If

                    ' In the registration modes, an existing athlete's identity is fixed, and only
                    ' the member number and notes stay editable. M athletes see male classes only;
                    ' others see the female list, filtered by athlete number for the fit-model
                    ' rule.
                    If Not bEditAthleteMode Then

                        txtAthleteNumber.Enabled = False
                        txtCPANumber.Enabled = True
                        txtFirstName.Enabled = False
                        txtLastName.Enabled = False
                        txtAge.Enabled = False
                        txtNotes.Enabled = True
                        cbCountry.Enabled = False

                        If Trim(ario(6)).ToUpper = "M" Then
                            LoadClasses(slClasses, True, False)
                        Else
                            LoadClasses(slClasses, False, True, iAthleteNumber)
                        End If

                    Else
                        ' Edit-athlete mode leaves every field editable and only moves the caret
                        ' to the end of the athlete number.
                        Try
                            txtAthleteNumber.SelectionStart = txtAthleteNumber.Text.Length
                            txtAthleteNumber.SelectionLength = 0
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds cbClass from slClasses in key order, matching on the group (field 1). Male classes
    ''' are those whose group starts with "MEN". With the lock active and an original class known,
    ''' only classes whose group equals the original group are added; for example, an original of
    ''' "WOMEN'S BIKINI - Open" admits only the "Women's Bikini" classes.
    ''' </summary>
    Private Sub LoadClasses(ByRef slClasses As SortedList, _
                               Optional bMaleClasses As Boolean = True, _
                               Optional bFemaleClasses As Boolean = True, _
                               Optional iSelectedAthleteNumber As Integer = 0)

        Dim bLockLimit As Boolean = False
        Dim slThisAthleteClassNames As New SortedList

        If btnLockCategory.Visible And bLockCategoryState Then bLockLimit = True

        cbClass.Items.Clear()

        Dim ario() As String
        Dim strItemArray() As String
        Dim de As DictionaryEntry

        For Each de In slClasses

            strItemArray = Split(de.Value, strDelim)

            If bMaleClasses Then

                If Trim(strItemArray(1)).ToUpper.StartsWith("MEN") Then

                    If bLockLimit And Not Trim(strEditClassOriginalValue) = "" Then
                        ario = Split(strEditClassOriginalValue, " - ")
                        If Trim(strItemArray(1)).ToUpper = Trim(ario(0)).ToUpper Then _
                            cbClass.Items.Add(Trim(strItemArray(1)) & " - " & Trim(strItemArray(2)))
                    Else
                        cbClass.Items.Add(Trim(strItemArray(1)) & " - " & Trim(strItemArray(2)))
                    End If

                End If

            End If

            If bFemaleClasses Then

                ' Female-only list. If the athlete has more than one registration, or no
                ' registration is being edited, an athlete already in "WOMEN'S FIT MODEL" sees
                ' only that group, and any other athlete sees every "WOMEN…" group except fit
                ' model. When editing the only registration of an athlete, the else branch lists
                ' every "WOMEN…" group, fit model included.
                If Not bMaleClasses Then

                    If (iSelectedAthleteNumber > 0 And slAthleteClassCounts(iSelectedAthleteNumber) > 1) Or Trim(strEditRegistrationID) = "" Then
                        slThisAthleteClassNames = slAthleteDivisions(iSelectedAthleteNumber)
                        If slThisAthleteClassNames.ContainsKey("WOMEN'S FIT MODEL") Then
                            If Trim(strItemArray(1)).ToUpper.StartsWith("WOMEN'S FIT MODEL") Then
                                If bLockLimit And Not Trim(strEditClassOriginalValue) = "" Then
                                    ario = Split(strEditClassOriginalValue, " - ")
                                    If Trim(strItemArray(1)).ToUpper = Trim(ario(0)).ToUpper Then _
                                        cbClass.Items.Add(Trim(strItemArray(1)) & " - " & Trim(strItemArray(2)))
                                Else
                                    cbClass.Items.Add(Trim(strItemArray(1)) & " - " & Trim(strItemArray(2)))
                                End If
                            End If
                            ' Once the list is limited to fit model and the athlete combo is
                            ' fixed, the lock button is hidden, because the list cannot widen
                            ' further.
                            If btnLockCategory.Visible And Not cbAthlete.Enabled Then
                                btnLockCategory.Visible = False
                            End If
                        ElseIf Trim(strItemArray(1)).ToUpper.StartsWith("WOMEN") And Not Trim(strItemArray(1)).ToUpper.StartsWith("WOMEN'S FIT MODEL") Then
                            If bLockLimit And Not Trim(strEditClassOriginalValue) = "" Then
                                ario = Split(strEditClassOriginalValue, " - ")
                                If Trim(strItemArray(1)).ToUpper = Trim(ario(0)).ToUpper Then _
                                    cbClass.Items.Add(Trim(strItemArray(1)) & " - " & Trim(strItemArray(2)))
                            Else
                                cbClass.Items.Add(Trim(strItemArray(1)) & " - " & Trim(strItemArray(2)))
                            End If
                        End If
                    Else
                        If Trim(strItemArray(1)).ToUpper.StartsWith("WOMEN") Then
                            If bLockLimit And Not Trim(strEditClassOriginalValue) = "" Then
                                ario = Split(strEditClassOriginalValue, " - ")
                                If Trim(strItemArray(1)).ToUpper = Trim(ario(0)).ToUpper Then _
                                    cbClass.Items.Add(Trim(strItemArray(1)) & " - " & Trim(strItemArray(2)))
                            Else
                                cbClass.Items.Add(Trim(strItemArray(1)) & " - " & Trim(strItemArray(2)))
                            End If
                        End If
                    End If

                ElseIf Trim(strItemArray(1)).ToUpper.StartsWith("WOMEN") Then
                    If bLockLimit And Not Trim(strEditClassOriginalValue) = "" Then
                        ario = Split(strEditClassOriginalValue, " - ")
                        If Trim(strItemArray(1)).ToUpper = Trim(ario(0)).ToUpper Then _
                            cbClass.Items.Add(Trim(strItemArray(1)) & " - " & Trim(strItemArray(2)))
                    Else
                        cbClass.Items.Add(Trim(strItemArray(1)) & " - " & Trim(strItemArray(2)))
                    End If
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Validates the required fields and then takes one of three paths: edit athlete, new athlete,
    ''' or existing athlete (which covers both a new registration and an edit of one). Each
    ''' successful path refreshes the main grids, reselects the affected row and closes the dialog.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click

        Dim bCreateRegistration As Boolean = True
        Dim ario() As String
        Dim strError As String = ""
        If Trim(cbAthlete.Text) = "" Then strError += "[Athlete]" & vbCrLf
        If Trim(txtAthleteNumber.Text) = "" Then strError += "[Athlete Number]" & vbCrLf
        If Trim(txtFirstName.Text) = "" And (Trim(txtFirstName.Text).Length < 2 Or bNameLengthOverride) Then strError += "[First Name]" & vbCrLf
        If Trim(txtLastName.Text) = "" And (Trim(txtLastName.Text).Length < 2 Or bNameLengthOverride) Then strError += "[Last Name]" & vbCrLf
        If Trim(txtAge.Text) = "" Then strError += "[Age]" & vbCrLf
        If Trim(cbClass.Text) = "" And Not bEditAthleteMode Then strError += "[Class]"

        If Trim(strError) = "" Then

            Dim dr As OleDbDataReader
            Dim myCmd As New OleDbCommand
            OleDbCheckConnection()
            myCmd.Connection = frmMain.cnEventFile

            ' *** Handle Edit Athlete
            If bEditAthleteMode Then

                Dim bAthleteNumberOK As Boolean = True
                Dim bCPANumberOK As Boolean = True
                Dim bFirstNameOK As Boolean = True
                Dim bAgeOK As Boolean = True
                Dim bCountryOK As Boolean = True
                Dim bNotesOK As Boolean = True
                Dim bHeightOK As Boolean = True
                Dim bNameDuplicate As Boolean = False
                Dim strCreateModeMessage As String = ""
                Dim strError2 As String = ""
                Dim bNoRegistrationWarning As Boolean = True

                ' The baseline is the slAthletes entry read during Load. The height counts as
                ' changed whenever its selector is enabled, so an editable height always forces an
                ' update.
                ario = Split(slAthletes(CInt(strFromAthleteNumber)), strDelim)

                If Not CInt(Trim(txtAthleteNumber.Text)) = CInt(strFromAthleteNumber) Then bAthleteNumberOK = False

                If Not Trim(txtCPANumber.Text) = Trim(ario(0)) Then bCPANumberOK = False
                If Not Trim(txtFirstName.Text) = Trim(ario(1)) Or Not Trim(txtLastName.Text) = Trim(ario(2)) Then bFirstNameOK = False
                If Not Trim(txtAge.Text) = Trim(ario(5)) Then bAgeOK = False
                If Not Trim(cbCountry.Text) = Trim(ario(7)) Then bCountryOK = False
                If Not Trim(txtNotes.Text) = Trim(ario(8)) Then bNotesOK = False
                If frmMain.bIFBBProMode Then
                    If gbHeight.Visible Then
                        If cbHeight.Enabled Then bHeightOK = False
                    End If
                End If

                ' If nothing differs from the loaded values, the dialog closes without writing.
                If bAthleteNumberOK And bCPANumberOK And bFirstNameOK And bAgeOK And bCountryOK And bNotesOK And bHeightOK Then

                    ' no active changes

                    Me.Close()

                Else

                    If Not bAthleteNumberOK Then

                        bNoRegistrationWarning = True
                        strCreateModeMessage = ""

                        ' The new athlete number conflicts when a row with a different
                        ' Email_Address key, meaning another athlete, already uses it. The last
                        ' matching name is reported.
                        myCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '" & MSAccessSafe(txtAthleteNumber.Text, True) & "' AND NOT [Email_Address] = '" & MSAccessSafe(ario(3), True) & "'"
                        dr = myCmd.ExecuteReader
                        Do While dr.Read
                            bNoRegistrationWarning = False
                            strCreateModeMessage = Trim(Trim(dr.Item("First_Name").ToString) & " " & Trim(dr.Item("Last_Name").ToString))
                        Loop
                        dr.Close()

                        If Not bNoRegistrationWarning Then
                            strError2 += "Athlete Number #" & Trim(txtAthleteNumber.Text) & " is already taken by Athlete " & vbCrLf & "'" & strCreateModeMessage & "'" & vbCrLf & vbCrLf
                        End If

                    End If

                    If Not bCPANumberOK And Not Trim(txtCPANumber.Text) = "" Then

                        bNoRegistrationWarning = True
                        strCreateModeMessage = ""

                        ' An empty member number skips this check. In international events a clash
                        ' counts only when both countries map to the same database through
                        ' GetMemberNumberDatabase; for example, Canada ("CPA") and United States
                        ' ("NPC") sharing number 123 do not clash, while two other countries (both
                        ' "NPCW") do.
                        myCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Number] = '" & MSAccessSafe(txtCPANumber.Text, True) & "' AND NOT [Email_Address] = '" & MSAccessSafe(ario(3), True) & "'"
                        dr = myCmd.ExecuteReader
                        Do While dr.Read
                            If frmMain.slEventSettings("InternationalEvent") = "Y" Then
                                If GetMemberNumberDatabase(dr.Item("Address_Country").ToString) = GetMemberNumberDatabase(Trim(cbCountry.Text).ToUpper) Then
                                    bNoRegistrationWarning = False
                                    strCreateModeMessage = "#" & Trim(dr.Item("CPA_Athlete_Number").ToString) & ": " & Trim(Trim(dr.Item("First_Name").ToString) & " " & Trim(dr.Item("Last_Name").ToString))
                                End If
                            Else
                                bNoRegistrationWarning = False
                                strCreateModeMessage = "#" & Trim(dr.Item("CPA_Athlete_Number").ToString) & ": " & Trim(Trim(dr.Item("First_Name").ToString) & " " & Trim(dr.Item("Last_Name").ToString))
                            End If
                        Loop
                        dr.Close()

                        If Not bNoRegistrationWarning Then
                            strError2 += "Member Number '" & Trim(txtCPANumber.Text) & "' has already been Registered by Athlete" & vbCrLf & "'" & strCreateModeMessage & "'" & vbCrLf & vbCrLf
                        End If

                    End If

                    If Not bFirstNameOK Then

                        bNoRegistrationWarning = True

                        ' A matching name on another key is only a warning; the user can confirm
                        ' it further down.
                        myCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [First_Name] = '" & MSAccessSafe(Trim(txtFirstName.Text), True) & "' AND [Last_Name] = '" & MSAccessSafe(Trim(txtLastName.Text), True) & "' AND NOT [Email_Address] = '" & MSAccessSafe(ario(3), True) & "'"
                        dr = myCmd.ExecuteReader
                        Do While dr.Read
                            bNoRegistrationWarning = False
                        Loop
                        dr.Close()

                        If Not bNoRegistrationWarning Then
                            bNameDuplicate = True
                        End If

                    End If

                    ' Number conflicts block saving and are listed together. A name duplicate only
                    ' asks for a Yes/No confirmation.
                    If Trim(strError2) = "" Then

                        bCreateRegistration = True

                        If bNameDuplicate Then

                            bCreateRegistration = False

                            If MessageBox.Show(
                                "Warning: Another Athlete is already Registered with the name '" & Trim(txtFirstName.Text) & " " & Trim(txtLastName.Text) & "'." & vbCrLf & vbCrLf & _
                                "Proceeding with this change will result in separate Athletes having the same name." & vbCrLf & vbCrLf & _
                                "Continue?", _
                                "Bridelia Statistician",
                                MessageBoxButtons.YesNo,
                                MessageBoxIcon.Question) = DialogResult.Yes Then

                                bCreateRegistration = True

                            End If

                        End If

                        If bCreateRegistration Then

                            ' The height is taken only from an enabled selector with an item
                            ' selected. When it is empty, the second UPDATE form leaves HeightVal
                            ' untouched.
                            Dim strThisHtVal As String = ""
                            If frmMain.bIFBBProMode Then
                                If gbHeight.Visible Then
                                    If cbHeight.Enabled Then
                                        If Not cbHeight.SelectedItem Is Nothing Then
                                            Dim de As DictionaryEntry = cbHeight.SelectedItem
                                            strThisHtVal = Trim(de.Key)
                                        End If
                                    End If
                                End If
                            End If

                            Cursor.Current = Cursors.WaitCursor
                            Try
                                If Not Trim(strThisHtVal) = "" Then
                                    ' Rewrites every row carrying the athlete's key, so all of the
                                    ' athlete's registrations stay consistent. The age text is
                                    ' stored in the DOB column.
                                    myCmd.CommandText = "UPDATE [MW_Registrations] SET [CPA_Athlete_Number] = '" & MSAccessSafe(txtAthleteNumber.Text, True) & "', " &
                                    "[CPA_Number] = '" & MSAccessSafe(txtCPANumber.Text, True) & "', " &
                                    "[First_Name] = '" & MSAccessSafe(Trim(txtFirstName.Text), True) & "', " &
                                    "[Last_Name] = '" & MSAccessSafe(Trim(txtLastName.Text), True) & "', " &
                                    "[DOB] = '" & MSAccessSafe(txtAge.Text, True) & "', " &
                                    "[Address_Country] = '" & MSAccessSafe(cbCountry.Text, True) & "', " &
                                    "[Athlete_Notes] = '" & MSAccessSafe(txtNotes.Text, True) & "', " &
                                    "[HeightVal] = '" & MSAccessSafe(strThisHtVal, True) & "' " &
                                    "WHERE [Email_Address] = '" & MSAccessSafe(ario(3), True) & "'"
                                Else
                                    myCmd.CommandText = "UPDATE [MW_Registrations] SET [CPA_Athlete_Number] = '" & MSAccessSafe(txtAthleteNumber.Text, True) & "', " &
                                    "[CPA_Number] = '" & MSAccessSafe(txtCPANumber.Text, True) & "', " &
                                    "[First_Name] = '" & MSAccessSafe(Trim(txtFirstName.Text), True) & "', " &
                                    "[Last_Name] = '" & MSAccessSafe(Trim(txtLastName.Text), True) & "', " &
                                    "[DOB] = '" & MSAccessSafe(txtAge.Text, True) & "', " &
                                    "[Address_Country] = '" & MSAccessSafe(cbCountry.Text, True) & "', " &
                                    "[Athlete_Notes] = '" & MSAccessSafe(txtNotes.Text, True) & "'" & " " &
                                    "WHERE [Email_Address] = '" & MSAccessSafe(ario(3), True) & "'"
                                End If
                                myCmd.ExecuteNonQuery()
                                mw_DBLog("EDIT ATHLETE", myCmd.CommandText, txtAthleteNumber.Text)
                                ' After the reload, the athlete is found again by key, and the
                                ' current cell moves to its first visible cell so that the grid
                                ' scrolls to it. Errors in this block are ignored, and the dialog
                                ' then closes.
                                frmMain.LoadData(True, True, False, False, True)
                                For Each dgvRow As DataGridViewRow In frmMain.gridAthletes.Rows
                                    If Trim(dgvRow.Cells("Email_Address").Value.ToString) = ario(3) Then
                                        dgvRow.Selected = True
                                        Dim dc3 As DataGridViewCell
                                        For Each dc3 In dgvRow.Cells
                                            If dc3.Visible Then
                                                frmMain.gridAthletes.CurrentCell = dc3
                                                Exit For
                                            End If
                                        Next

                                        Exit For
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                            Me.Close()

                        End If

                    Else

                        MessageBox.Show("Please correct the Athlete information to address the following conflicts:" & vbCrLf & vbCrLf & strError2, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    End If

                End If

                ' *** Create New Registration
            ElseIf Trim(cbAthlete.Text).ToUpper = Trim(strNewAthlete).ToUpper Then

                ' A single scan over all registrations finds: a used athlete number, which blocks
                ' saving; a used member number, which blocks saving under the international rule
                ' and also counts as used if the mapping throws; and a same name ignoring case,
                ' which asks for confirmation. strThisAthlete keeps the first description found
                ' and, for a name match, the athlete number. Messages take priority in that order.
                Dim bConfirmNewAthleteNumber As Boolean = False
                Dim bConfirmNewCPANumber As Boolean = False
                Dim bSimilarNameWarning As Boolean = False
                Dim strThisAthlete As String = ""
                Dim strThisCountryDisplay As String = ""

                myCmd.CommandText = "SELECT * FROM [MW_Registrations] ORDER BY [ShowSortOrder] ASC, VAL([CPA_Athlete_Number]) ASC"
                dr = myCmd.ExecuteReader

                Do While dr.Read

                    If Trim(dr.Item("CPA_Athlete_Number").ToString) = Trim(txtAthleteNumber.Text) Then

                        bConfirmNewAthleteNumber = True

                        If Trim(strThisAthlete) = "" Then
                            strThisAthlete = Trim(Trim(dr.Item("First_Name").ToString) & " " & Trim(dr.Item("Last_Name").ToString))
                        End If

                        bCreateRegistration = False

                    End If

                    If Not Trim(txtCPANumber.Text) = "" Then

                        If Trim(dr.Item("CPA_Number").ToString) = Trim(txtCPANumber.Text) Then

                            If frmMain.slEventSettings("InternationalEvent") = "Y" Then

                                Try

                                    If GetMemberNumberDatabase(dr.Item("Address_Country").ToString) = GetMemberNumberDatabase(Trim(cbCountry.Text).ToUpper) Then

                                        bConfirmNewCPANumber = True

                                        If Trim(strThisAthlete) = "" Then
                                            strThisAthlete = Trim(Trim(dr.Item("First_Name").ToString) & " " & Trim(dr.Item("Last_Name").ToString))
                                        End If

                                        bCreateRegistration = False

                                    End If

                                Catch ex As Exception

                                    bConfirmNewCPANumber = True

                                    If Trim(strThisAthlete) = "" Then
                                        strThisAthlete = Trim(Trim(dr.Item("First_Name").ToString) & " " & Trim(dr.Item("Last_Name").ToString))
                                    End If

                                    bCreateRegistration = False

                                End Try

                            Else

                                bConfirmNewCPANumber = True

                                If Trim(strThisAthlete) = "" Then
                                    strThisAthlete = Trim(Trim(dr.Item("First_Name").ToString) & " " & Trim(dr.Item("Last_Name").ToString))
                                End If

                                bCreateRegistration = False

                            End If

                        End If

                    End If

                    If Trim(dr.Item("First_Name").ToString).ToUpper = Trim(txtFirstName.Text).ToUpper And Trim(dr.Item("Last_Name").ToString).ToUpper = Trim(txtLastName.Text).ToUpper Then
                        bSimilarNameWarning = True
                        If Trim(strThisAthlete) = "" Then
                            strThisAthlete = Trim(dr.Item("CPA_Athlete_Number").ToString)
                        End If
                    End If

                Loop

                dr.Close()

                If bConfirmNewAthleteNumber Then

                    MessageBox.Show("Athlete Number '" & txtAthleteNumber.Text & "' already assigned to '" & Trim(strThisAthlete) & "'" & vbCrLf & vbCrLf & "If adding a new Athlete, please select '" & strNewAthlete & "', and provide a new Athlete Number." & vbCrLf & vbCrLf & "If adding a new registration for an existing Athlete, please select the Athlete.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)

                ElseIf bConfirmNewCPANumber Then

                    ' The message names the database derived from this form's country, and shows
                    ' "NPCW" as "NPC Worldwide".
                    strThisCountryDisplay = ""
                    Dim strThisCountryDBValue As String = GetMemberNumberDatabase(Trim(cbCountry.Text))
                    If strThisCountryDBValue = "NPCW" Then strThisCountryDisplay = "NPC Worldwide" Else strThisCountryDisplay = GetMemberNumberDatabase(Trim(cbCountry.Text))

                    MessageBox.Show("Member Number '" & txtCPANumber.Text & "' already registered with " & strThisCountryDisplay & " Athlete '" & Trim(strThisAthlete) & "'" & vbCrLf & vbCrLf & "If adding a new Athlete, please select '" & strNewAthlete & "', and provide the Athlete's Member Number." & vbCrLf & vbCrLf & "If adding a new registration for an existing Athlete, please select the Athlete.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)

                ElseIf bSimilarNameWarning Then

                    If MessageBox.Show("Athlete '" & Trim(Trim(txtFirstName.Text) & " " & Trim(txtLastName.Text)) & "' found with Athlete Number '" & Trim(strThisAthlete) & "'." & vbCrLf & vbCrLf & "Add separate Athlete with the same name?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        bCreateRegistration = True
                    Else
                        bCreateRegistration = False
                    End If

                End If

                ' If CreateNewRegistration returns False it has already shown its error, and the
                ' dialog stays open for corrections. On success the new row is found by athlete
                ' number and class code and made current.
                If bCreateRegistration Then

                    Try

                        Cursor.Current = Cursors.WaitCursor

                        If CreateNewRegistration() Then

                            frmMain.LoadData(True, True, False, False, True)

                            ario = Split(slClassInfoLookup(Trim(cbClass.Text).ToUpper), strDelim)

                            For Each dgvRow As DataGridViewRow In frmMain.gridRegistrations.Rows
                                If Trim(dgvRow.Cells("CPA_Athlete_Number").Value.ToString) = Trim(txtAthleteNumber.Text) And _
                                   Trim(dgvRow.Cells("CPA_Class_Code").Value.ToString) = Trim(ario(0)) Then
                                    dgvRow.Selected = True
                                    Exit For
                                End If
                            Next

                            If frmMain.gridRegistrations.SelectedRows.Count > 0 Then
                                Dim dc As DataGridViewCell
                                For Each dc In frmMain.gridRegistrations.SelectedRows(0).Cells
                                    If dc.Visible Then
                                        frmMain.gridRegistrations.CurrentCell = dc
                                        Exit For
                                    End If
                                Next
                            End If

                            Me.Close()

                        End If

                    Catch ex As Exception

                    End Try

                End If
                ' *** Create New Registration for Existing Athlete
            Else

                Dim bDuplicateRegistration As Boolean = False
                Dim strClassKey As String = ""
                Dim slThisClasses As New SortedList

                ' New registration for an existing athlete, which also applies when coming from
                ' the athletes view. The duplicate test compares upper-cased class texts, which
                ' works because CreateNewRegistration stores the proper-cased combo text; for
                ' example, "WOMEN'S BIKINI - Open" and "Women's Bikini - Open" both become
                ' "WOMEN'S BIKINI - OPEN".
                If strEditRegistrationID = "" Or bFromAthletes Then

                    ' ** Check class information
                    myCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [CPA_Athlete_Number] = '" & MSAccessSafe(Trim(txtAthleteNumber.Text), True) & "' ORDER BY [ShowSortOrder] ASC"
                    dr = myCmd.ExecuteReader

                    Do While dr.Read
                        strClassKey = Trim(dr.Item("CPA_Class").ToString).ToUpper
                        If Not slThisClasses.ContainsKey(strClassKey) Then
                            slThisClasses.Add(strClassKey, strClassKey)
                        End If
                    Loop
                    dr.Close()

                    strClassKey = Trim(cbClass.Text).ToUpper

                    If slThisClasses.ContainsKey(strClassKey) Then
                        bDuplicateRegistration = True
                    End If

                    If Not bDuplicateRegistration Then
                        Try

                            Cursor.Current = Cursors.WaitCursor

                            ' The UPDATE matches every row with the athlete's key, the new one
                            ' included, so notes and member number stay uniform. It also supplies
                            ' Processed, which the INSERT does not write.
                            If CreateNewRegistration() Then

                                ' ** Add remaining Athlete Information
                                ' *** This must be done AFTER the registration has been created by the function
                                myCmd.CommandText = "UPDATE [MW_Registrations] SET " & _
                                                        "[Athlete_Notes] = '" & MSAccessSafe(txtNotes.Text, True) & "', " & _
                                                        "[Processed] = '" & MSAccessSafe(strThisProcessedValue, True) & "', " & _
                                                        "[CPA_Number] = '" & MSAccessSafe(txtCPANumber.Text, True) & "' " & _
                                                        "WHERE [Email_Address] = '" & MSAccessSafe(strUniqueID, True) & "'"
                                myCmd.ExecuteNonQuery()

                                frmMain.LoadData(True, True, False, False, True)

                                ario = Split(slClassInfoLookup(Trim(cbClass.Text).ToUpper), strDelim)

                                For Each dgvRow As DataGridViewRow In frmMain.gridRegistrations.Rows
                                    If Trim(dgvRow.Cells("CPA_Athlete_Number").Value.ToString) = Trim(txtAthleteNumber.Text) And _
                                       Trim(dgvRow.Cells("CPA_Class_Code").Value.ToString) = Trim(ario(0)) Then
                                        dgvRow.Selected = True
                                        Exit For
                                    End If
                                Next

                                ' Coming from the athletes view, the main window is switched to
                                ' Registrations before the current cell is set, so that the
                                ' selection lands in the visible grid.
                                If bFromAthletes Then
                                    frmMain.bRegFromAthletes = True
                                    frmMain.pnMenu_Registrations_MouseClick(frmMain.pnMenu_Registrations, Nothing, True, True)
                                End If

                                If frmMain.gridRegistrations.SelectedRows.Count > 0 Then

                                    Dim dc As DataGridViewCell
                                    For Each dc In frmMain.gridRegistrations.SelectedRows(0).Cells
                                        If dc.Visible Then
                                            frmMain.gridRegistrations.CurrentCell = dc
                                            Exit For
                                        End If
                                    Next

                                End If

                                Me.Close()

                            End If

                        Catch ex As Exception

                        End Try

                    Else

                        MessageBox.Show("Athlete '#" & Trim(txtAthleteNumber.Text) & ": " & Trim(Trim(txtFirstName.Text) & " " & Trim(txtLastName.Text)) & "'" & vbCrLf & vbCrLf & "is already registered for" & vbCrLf & vbCrLf & "[" & Trim(cbClass.Text) & "]", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    End If

                Else

                    ' Edit of one registration. Notes and member number are compared against their
                    ' loaded baselines, and the athlete's other rows (excluding this ID) supply
                    ' the classes a class change must not duplicate.
                    Dim bClassChanged As Boolean = True

                    Dim bNotesProperty As Boolean = True
                    Dim bHeightProperty As Boolean = True
                    Dim bCPANumberProperty As Boolean = True
                    Dim strThisHtVal As String = ""

                    ' ** Check edit is NOT category, and notes are the ONLY thing that changed
                    ' *** Handle Notes Change
                    If Not Trim(txtNotes.Text) = Trim(strNotesOriginalValue) Then
                        bNotesProperty = False
                    End If
                    ' *** Handle Member Number Change
                    If Not Trim(txtCPANumber.Text) = Trim(strMemberNumberOriginalValue) Then
                        bCPANumberProperty = False
                    End If

                    ' ** Check class information of the Athlete's other registrations
                    myCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [ID] <> " & MSAccessSafe(strEditRegistrationID, True) & " AND [CPA_Athlete_Number] = '" & MSAccessSafe(Trim(txtAthleteNumber.Text), True) & "' ORDER BY [ShowSortOrder] ASC"
                    dr = myCmd.ExecuteReader
                    Do While dr.Read
                        strClassKey = Trim(dr.Item("CPA_Class").ToString).ToUpper
                        If Not slThisClasses.ContainsKey(strClassKey) Then
                            slThisClasses.Add(strClassKey, strClassKey)
                        End If
                    Loop
                    dr.Close()

                    strClassKey = Trim(cbClass.Text).ToUpper

                    If slThisClasses.ContainsKey(strClassKey) Then
                        bDuplicateRegistration = True
                    End If

                    ' *** Handle Height
                    If frmMain.bIFBBProMode Then
                        If gbHeight.Visible Then
                            If cbHeight.Enabled Then
                                bHeightProperty = False
                                If Not cbHeight.SelectedItem Is Nothing Then
                                    Dim de As DictionaryEntry = cbHeight.SelectedItem
                                    strThisHtVal = Trim(de.Key)
                                End If
                            End If
                        End If
                    End If

                    ' *** Handle Class Change
                    If Trim(cbClass.Text).ToUpper = Trim(strEditClassOriginalValue).ToUpper Then
                        bClassChanged = False
                    End If

                    ' With the class unchanged, athlete-level fields are written only if something
                    ' changed and the athlete key is known; otherwise the dialog just closes.
                    If bClassChanged = False Then

                        ' No active changes, or ONLY notes have changed

                        If (Not bNotesProperty Or Not bCPANumberProperty Or Not bHeightProperty) And Not Trim(strUniqueID) = "" Then

                            Try

                                Cursor.Current = Cursors.WaitCursor

                                If Not Trim(strThisHtVal) = "" Then
                                    myCmd.CommandText = "UPDATE [MW_Registrations] SET [Athlete_Notes] = '" & MSAccessSafe(txtNotes.Text, True) & "', [HeightVal] = '" & MSAccessSafe(strThisHtVal, True) & "', [CPA_Number] = '" & MSAccessSafe(txtCPANumber.Text, True) & "' WHERE [Email_Address] = '" & MSAccessSafe(strUniqueID, True) & "'"
                                Else
                                    myCmd.CommandText = "UPDATE [MW_Registrations] SET [Athlete_Notes] = '" & MSAccessSafe(txtNotes.Text, True) & "', [CPA_Number] = '" & MSAccessSafe(txtCPANumber.Text, True) & "' WHERE [Email_Address] = '" & MSAccessSafe(strUniqueID, True) & "'"
                                End If

                                myCmd.ExecuteNonQuery()

                                ' *** get list of remaining athletes that still need to be registered
                                frmMain.LoadData(True, True, False, False, True)

                                ario = Split(slClassInfoLookup(Trim(cbClass.Text).ToUpper), strDelim)

                                For Each dgvRow As DataGridViewRow In frmMain.gridRegistrations.Rows
                                    If Trim(dgvRow.Cells("CPA_Athlete_Number").Value.ToString) = Trim(txtAthleteNumber.Text) And _
                                       Trim(dgvRow.Cells("CPA_Class_Code").Value.ToString) = Trim(ario(0)) Then
                                        dgvRow.Selected = True
                                        Exit For
                                    End If
                                Next

                                Me.Close()

                            Catch ex As Exception

                            End Try

                        Else

                            Me.Close()

                        End If

                    ElseIf Not bDuplicateRegistration Then

                        ' *** Handle class change mode
                        Try

                            ' A class change rewrites the class text (group and name
                            ' proper-cased), the code, ShowSortOrder from ClassOrder, and
                            ' RecordStatus, on this row only. The change is logged.
                            Cursor.Current = Cursors.WaitCursor

                            ario = Split(slClassInfoLookup(Trim(cbClass.Text).ToUpper), strDelim)
                            strClassKey = StrConv(strClassKey, VbStrConv.ProperCase)

                            myCmd.CommandText = "UPDATE [MW_Registrations] SET " & _
                                                    "[CPA_Class] = '" & MSAccessSafe(StrConv(Trim(ario(1)), VbStrConv.ProperCase) & " - " & StrConv(Trim(ario(2)), VbStrConv.ProperCase), True) & "', " & _
                                                    "[CPA_Class_Code] = '" & MSAccessSafe(ario(0), True) & "', " & _
                                                    "[ShowSortOrder] = '" & MSAccessSafe(ario(3), True) & "', " & _
                                                    "[RecordStatus] = '" & IIf(Not Trim(strRecordStatus) = "1", "2", "1") & "' " & _
                                                    "WHERE [ID] = " & MSAccessSafe(strEditRegistrationID, True)
                            myCmd.ExecuteNonQuery()
                            modCommon.mw_DBLog("EDIT REGISTRATION", myCmd.CommandText, txtAthleteNumber.Text)

                            ' ** Update unlogged Athlete Information
                            If Not bNotesProperty Or Not bCPANumberProperty Or Not bHeightProperty Then
                                ' Athlete-level fields that changed are then written to every row
                                ' carrying the athlete's key.
                                ' As with the class unchanged, a blank height keeps the stored one.
                                myCmd.CommandText = "UPDATE [MW_Registrations] SET [Athlete_Notes] = '" & MSAccessSafe(txtNotes.Text, True) & "', " & IIf(Trim(strThisHtVal) = "", "", "[HeightVal] = '" & MSAccessSafe(strThisHtVal, True) & "', ") & "[CPA_Number] = '" & MSAccessSafe(txtCPANumber.Text, True) & "' WHERE [Email_Address] = '" & MSAccessSafe(strUniqueID, True) & "'"
                                myCmd.ExecuteNonQuery()
                            End If

                            ' *** get list of remaining athletes that still need to be registered
                            frmMain.LoadData(True, True, False, False, True)

                            ario = Split(slClassInfoLookup(Trim(cbClass.Text).ToUpper), strDelim)

                            For Each dgvRow As DataGridViewRow In frmMain.gridRegistrations.Rows
                                If Trim(dgvRow.Cells("CPA_Athlete_Number").Value.ToString) = Trim(txtAthleteNumber.Text) And _
                                   Trim(dgvRow.Cells("CPA_Class_Code").Value.ToString) = Trim(ario(0)) Then
                                    dgvRow.Selected = True
                                    Exit For
                                End If
                            Next

                            Me.Close()

                        Catch ex As Exception

                        End Try

                    Else

                        ' The new class is already held by another of this athlete's
                        ' registrations.
                        MessageBox.Show("Athlete '#" & Trim(txtAthleteNumber.Text) & ": " & Trim(Trim(txtFirstName.Text) & " " & Trim(txtLastName.Text)) & "'" & vbCrLf & vbCrLf & "is already registered for" & vbCrLf & vbCrLf & "[" & Trim(cbClass.Text) & "]", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    End If

                End If

            End If

            ' DoEvents lets pending messages run before the wait cursor is reset.
            System.Windows.Forms.Application.DoEvents()
            Cursor.Current = Cursors.Default

        Else

            MessageBox.Show("Please enter the following missing information:" & vbCrLf & vbCrLf & strError, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

    End Sub

    ''' <summary>
    ''' Inserts a single registration row built from the form and returns False, after showing the
    ''' error, only when the INSERT itself fails. Exceptions raised before the INSERT's Try reach
    ''' the caller. It also sets strUniqueID so that the caller's follow-up UPDATE targets the
    ''' athlete.
    ''' </summary>
    Private Function CreateNewRegistration() As Boolean

        Dim bCopyCreate As Boolean = True

        ' Create New Registration 
        Dim myCmd As New OleDbCommand
        Dim strThisUniqueKey As String = ""

        Dim ario() As String
        Dim ario2() As String

        Dim strPhoneNumber As String = ""
        Dim strLocked As String = "", strHtVal As String = ""
        If frmMain.bIFBBProMode Then
            If gbHeight.Visible Then
                If cbHeight.Enabled Then
                    If Not cbHeight.SelectedItem Is Nothing Then
                        Dim de As DictionaryEntry = cbHeight.SelectedItem
                        strHtVal = Trim(de.Key)
                    End If
                End If
            End If
        End If

        ' Index 0 gives the class code and index 3 the ClassOrder, which is stored as
        ' ShowSortOrder.
        ario = Split(slClassInfoLookup(Trim(cbClass.Text).ToUpper), strDelim)

        ' Process Athlete Name or Create New Athlete Entry
        If Trim(cbAthlete.Text).ToUpper = strNewAthlete.ToUpper Then

            ' A new athlete's key is a fresh GUID, a dash and the time formatted as
            ' "yyyyMMddhhmmss"; "hh" is the 12-hour clock, so 14:05:09 gives "020509". An existing
            ' athlete reuses the key and phone number from its slAthletes entry.
            Dim g As Guid = Guid.NewGuid
            strThisUniqueKey = g.ToString & "-" & Format(Now, "yyyyMMddhhmmss")

        Else

            Dim ario3() As String = Split(Trim(cbAthlete.Text), ". ")
            ario2 = Split(slAthletes(CInt(ario3(0))), strDelim)
            strThisUniqueKey = ario2(3)
            strPhoneNumber = ario2(4)

        End If

        strUniqueID = strThisUniqueKey

        OleDbCheckConnection()
        myCmd.Connection = frmMain.cnEventFile
        ' If this is an IFBB Event, need to add the Lock-in status in case it was specifically un-locked here
        If frmMain.bIFBBProMode Then
            ' Reads the athlete's existing rows in ID order. The last non-null HeightLocked value
            ' is carried onto the new row, and a new athlete matches no rows and so gets "".
            myCmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [Email_Address] = '" & MSAccessSafe(strThisUniqueKey, True) & "' ORDER BY [ID] ASC"
            Dim dr2 As OleDbDataReader = myCmd.ExecuteReader
            Do While dr2.Read
                If Not IsDBNull(dr2.Item("HeightLocked")) Then strLocked = Trim(dr2.Item("HeightLocked").ToString)
            Loop
            dr2.Close()
        End If

        ' Address columns are written as empty strings and RecordStatus as '1'. The country and
        ' the class text are proper-cased; for example, "WOMEN'S BIKINI - Open" becomes "Women's
        ' Bikini - Open". The height columns appear only in pro mode, and the column and value
        ' lists must grow in step.
        myCmd.CommandText = "INSERT INTO [MW_Registrations] ([CPA_Number], [First_Name], [Last_Name], [Email_Address], [Phone_Number], [Address_Street], [Address_Street2], [Address_City], [Address_Province], [Address_PostalCode], [Address_Country], [DOB], [CPA_Class], [CPA_Class_Code], [CPA_Athlete_Number], [ShowSortOrder], [Athlete_Notes], " & _
                            IIf(frmMain.bIFBBProMode, "[HeightVal], [HeightLocked], ", "") & _
                            "[RecordStatus]) VALUES (" & _
                            "'" & MSAccessSafe(txtCPANumber.Text, True) & "', " & _
                            "'" & MSAccessSafe(Trim(txtFirstName.Text), True) & "', " & _
                            "'" & MSAccessSafe(Trim(txtLastName.Text), True) & "', " & _
                            "'" & MSAccessSafe(strThisUniqueKey, True) & "', " & _
                            "'" & MSAccessSafe(strPhoneNumber, True) & "', " & _
                            "'', '', '', '', '', " & _
                            "'" & MSAccessSafe(StrConv(Trim(cbCountry.Text).ToLower, VbStrConv.ProperCase), True) & "', " & _
                            "'" & MSAccessSafe(txtAge.Text, True) & "', " & _
                            "'" & MSAccessSafe(Trim(StrConv(cbClass.Text, VbStrConv.ProperCase)), True) & "', " & _
                            "'" & MSAccessSafe(Trim(ario(0)), True) & "', " & _
                            "'" & MSAccessSafe(txtAthleteNumber.Text, True) & "', " & _
                            "'" & MSAccessSafe(Trim(ario(3)), True) & "', " & _
                            "'" & MSAccessSafe(txtNotes.Text, True) & "', " & _
                            IIf(frmMain.bIFBBProMode, "'" & MSAccessSafe(strHtVal, True) & "', '" & MSAccessSafe(strLocked, True) & "', ", "") & _
                            "'1'" & _
                            ")"

        Try

            myCmd.ExecuteNonQuery()
            mw_DBLog("ADD REGISTRATION", myCmd.CommandText, txtAthleteNumber.Text)

        Catch ex As Exception

            bCopyCreate = False
            MessageBox.Show("Error Creating Registration:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return bCopyCreate

    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region "Input Validation"

    ''' <summary>
    ''' Only digits and control keys pass. The text that would result is predicted by inserting the
    ''' key at the caret, and a value above 2000 is rejected; for example, "300" plus "0" would give
    ''' 3000 and is refused, while "150" plus "9" gives 1509 and is allowed.
    ''' </summary>
    Private Sub txtAthleteNumber_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAthleteNumber.KeyPress

        If Not Char.IsNumber(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        Else

            Try

                Dim iAthleteNumber As Integer = CInt(Val(txtAthleteNumber.Text.Insert(txtAthleteNumber.SelectionStart, e.KeyChar)))

                If iAthleteNumber > 2000 Then e.Handled = True

            Catch ex As Exception
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Covers pasted text. Non-digits are stripped, and CInt removes leading zeros ("007" becomes
    ''' "7"). Zero or an overflow clears the box. Assigning Text raises this handler again, but the
    ''' second pass changes nothing. The caret is put back where it was, or at the end if that
    ''' fails.
    ''' </summary>
    Private Sub txtAthleteNumber_TextChanged(sender As Object, e As EventArgs) Handles txtAthleteNumber.TextChanged

        Dim iCursorPosition As Integer = txtAthleteNumber.SelectionStart

        Dim regPattern As New Regex("[^\d]")
        txtAthleteNumber.Text = regPattern.Replace(txtAthleteNumber.Text, "")

        If Not Trim(txtAthleteNumber.Text) = "" Then

            Try

                txtAthleteNumber.Text = CInt(txtAthleteNumber.Text)

                If txtAthleteNumber.Text = "0" Then
                    txtAthleteNumber.Text = ""
                End If
            Catch ex As Exception
                txtAthleteNumber.Text = ""
            End Try

        End If

        Try
            txtAthleteNumber.SelectionStart = iCursorPosition
        Catch ex As Exception
            txtAthleteNumber.SelectionStart = txtAthleteNumber.Text.Length
        End Try

    End Sub

    Private Sub txtAge_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAge.KeyPress

        If Not Char.IsNumber(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Non-digits are stripped, and a value above 100 is reduced by 100 repeatedly: 250 becomes 150
    ''' and then 50, and 300 stops at 100. Zero or empty clears the box.
    ''' </summary>
    Private Sub txtAge_TextChanged(sender As Object, e As EventArgs) Handles txtAge.TextChanged

        Dim regPattern As New Regex("[^\d]")
        txtAge.Text = regPattern.Replace(txtAge.Text, "")

        Try

            Dim iAge As Integer = CInt(Val(txtAge.Text))

            If iAge > 100 Then
                Do While iAge > 100
                    iAge -= 100
                Loop
            End If

            If iAge <= 0 Then
                txtAge.Text = ""
            Else
                txtAge.Text = iAge
            End If

        Catch ex As Exception
            txtAge.Text = ""
        End Try

    End Sub

    Private Sub txtCPANumber_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCPANumber.KeyPress

        If Not Char.IsNumber(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' An empty member number is shown in pink and disables the lookup button; any text restores
    ''' the normal colour and enables it.
    ''' </summary>
    Private Sub txtCPANumber_TextChanged(sender As Object, e As EventArgs) Handles txtCPANumber.TextChanged

        Dim regPattern As New Regex("[^\d]")
        txtCPANumber.Text = regPattern.Replace(txtCPANumber.Text, "")

        If Not Trim(txtCPANumber.Text) = "" Then
            txtCPANumber.BackColor = Color.FromKnownColor(KnownColor.Window)
            If btnMemberLookup.Visible Then
                btnMemberLookup.Enabled = True
            End If
        Else
            txtCPANumber.BackColor = ColorTranslator.FromHtml("#f59393")
            If btnMemberLookup.Visible Then
                btnMemberLookup.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Val normalises the number on leaving the field: "00123" becomes "123" and "0" becomes empty.
    ''' </summary>
    Private Sub txtCPANumber_LostFocus(sender As Object, e As EventArgs) Handles txtCPANumber.LostFocus

        If Not Trim(txtCPANumber.Text) = "" Then
            txtCPANumber.Text = CInt(Val(txtCPANumber.Text)).ToString
            If txtCPANumber.Text = "0" Then
                txtCPANumber.Text = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles pinning cbAthlete to the athlete selected in the main grid. Setting the text raises
    ''' SelectedValueChanged, which fills the fields. Turning it off, or having no single grid
    ''' selection, returns to the new-athlete entry with the caret in the athlete number.
    ''' </summary>
    Private Sub btnLoadSelected_Click(sender As Object, e As EventArgs) Handles btnLoadSelected.Click

        If Not bLoadSelectedState Then

            If frmMain.gridRegistrations.SelectedRows.Count = 1 Then

                If Not Trim(strCurrentlySelected) = "" Then
                    btnLoadSelected.BackColor = ColorTranslator.FromHtml("#ec2727")
                    bLoadSelectedState = True
                    cbAthlete.Text = strCurrentlySelected
                    cbAthlete.Enabled = False
                    cbClass.Focus()
                End If

            Else

                bLoadSelectedState = False
                cbAthlete.Enabled = True
                btnLoadSelected.BackColor = Color.FromKnownColor(KnownColor.ButtonFace)
                cbAthlete.Text = strNewAthlete
                txtAthleteNumber.Focus()

                Try
                    txtAthleteNumber.SelectionStart = txtAthleteNumber.Text.Length
                    txtAthleteNumber.SelectionLength = 0
                Catch ex As Exception
                End Try

            End If

        Else

            bLoadSelectedState = False
            cbAthlete.Enabled = True
            btnLoadSelected.BackColor = Color.FromKnownColor(KnownColor.ButtonFace)
            cbAthlete.Text = strNewAthlete
            txtAthleteNumber.Focus()

            Try
                txtAthleteNumber.SelectionStart = txtAthleteNumber.Text.Length
                txtAthleteNumber.SelectionLength = 0
            Catch ex As Exception
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Maps a country name, ignoring case and surrounding spaces, to a membership database code:
    ''' "canada " gives "CPA", "United States" gives "NPC", and anything else, including empty,
    ''' gives "NPCW".
    ''' </summary>
    Private Function GetMemberNumberDatabase(strCountryCode As String) As String

        Dim strReturn As String = ""
        Dim strTemp As String = Trim(strCountryCode).ToUpper

        If strTemp = "CANADA" Then
            strReturn = "CPA"
        ElseIf strTemp = "UNITED STATES" Then
            strReturn = "NPC"
        Else
            strReturn = "NPCW"
        End If

        Return strReturn

    End Function

    ''' <summary>
    ''' Notes are capped at 250 characters; the truncating assignment raises the event again, and
    ''' that pass stops within the limit.
    ''' </summary>
    Private Sub txtNotes_TextChanged(sender As Object, e As EventArgs) Handles txtNotes.TextChanged
        If txtNotes.Text.Length > 250 Then
            txtNotes.Text = Strings.Left(txtNotes.Text, 250)
            txtNotes.SelectionStart = txtNotes.Text.Length
            txtNotes.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Only editable names are normalised, in this order: listed symbols and digits removed,
    ''' trimmed, Cyrillic converted to Latin, diacritics removed, then proper case.
    ''' </summary>
    Private Sub txtFirstName_LostFocus(sender As Object, e As EventArgs) Handles txtFirstName.LostFocus
        If txtFirstName.Enabled Then
            txtFirstName.Text = RemoveSpecialChars(txtFirstName.Text)
            txtFirstName.Text = StrConv(RemoveDiacritics(mw_CyrillicToLatin(Trim(txtFirstName.Text))), VbStrConv.ProperCase)
        End If
    End Sub

    Private Sub txtLastName_LostFocus(sender As Object, e As EventArgs) Handles txtLastName.LostFocus
        If txtLastName.Enabled Then
            txtLastName.Text = RemoveSpecialChars(txtLastName.Text)
            txtLastName.Text = StrConv(RemoveDiacritics(mw_CyrillicToLatin(Trim(txtLastName.Text))), VbStrConv.ProperCase)
        End If
    End Sub

    ''' <summary>
    ''' Both branches rebuild the class list and reselect the original class; they differ only in
    ''' the lock state and the button's look. The state has to change before the rebuild, because
    ''' LoadClasses reads it.
    ''' </summary>
    Private Sub btnLockCategory_Click(sender As Object, e As EventArgs) Handles btnLockCategory.Click

        If bLockCategoryState Then

            bLockCategoryState = False
            btnLockCategory.BackColor = Color.FromKnownColor(KnownColor.ButtonFace)
            btnLockCategory.Image = My.Resources.unlock
            cbAthlete_SelectedValueChanged(Nothing, Nothing)
            cbClass.Text = strEditClassOriginalValue
            cbClass.Focus()

        Else

            bLockCategoryState = True
            btnLockCategory.BackColor = ColorTranslator.FromHtml("#ec2727")
            btnLockCategory.Image = My.Resources.lock
            cbAthlete_SelectedValueChanged(Nothing, Nothing)
            cbClass.Text = strEditClassOriginalValue
            cbClass.Focus()

        End If

    End Sub

#End Region

#Region "Special Functions"

    ''' <summary>
    ''' Removes digits and the listed punctuation, while apostrophes and hyphens survive, then
    ''' collapses runs of spaces and trims. For example, "Mary-Ann  O'Neil 2" becomes "Mary-Ann
    ''' O'Neil".
    ''' </summary>
    Private Function RemoveSpecialChars(strName As String) As String

        Dim strTemp As String = strName

        strTemp = strTemp.Replace("1", "")
        strTemp = strTemp.Replace("2", "")
        strTemp = strTemp.Replace("3", "")
        strTemp = strTemp.Replace("4", "")
        strTemp = strTemp.Replace("5", "")
        strTemp = strTemp.Replace("6", "")
        strTemp = strTemp.Replace("7", "")
        strTemp = strTemp.Replace("8", "")
        strTemp = strTemp.Replace("9", "")
        strTemp = strTemp.Replace("0", "")
        strTemp = strTemp.Replace("!", "")
        strTemp = strTemp.Replace("@", "")
        strTemp = strTemp.Replace("#", "")
        strTemp = strTemp.Replace("$", "")
        strTemp = strTemp.Replace("%", "")
        strTemp = strTemp.Replace("^", "")
        strTemp = strTemp.Replace("&", "")
        strTemp = strTemp.Replace("*", "")
        strTemp = strTemp.Replace("(", "")
        strTemp = strTemp.Replace(")", "")
        strTemp = strTemp.Replace("""", "")
        strTemp = strTemp.Replace(";", "")
        strTemp = strTemp.Replace(":", "")
        strTemp = strTemp.Replace("<", "")
        strTemp = strTemp.Replace(">", "")
        strTemp = strTemp.Replace("?", "")
        strTemp = strTemp.Replace("\", "")
        strTemp = strTemp.Replace("/", "")
        strTemp = strTemp.Replace("=", "")
        strTemp = strTemp.Replace("+", "")
        strTemp = strTemp.Replace("`", "")
        strTemp = strTemp.Replace("~", "")
        strTemp = strTemp.Replace("|", "")
        strTemp = strTemp.Replace("{", "")
        strTemp = strTemp.Replace("}", "")
        strTemp = strTemp.Replace(".", "")
        strTemp = strTemp.Replace(",", "")

        Do While strTemp.Contains("  ")
            strTemp = strTemp.Replace("  ", " ")
        Loop

        strTemp = Trim(strTemp)

        Return strTemp

    End Function

    Private Sub btnMemberLookup_Click(sender As Object, e As EventArgs) Handles btnMemberLookup.Click

        Dim strMemberNumber As String = "", strCountryCode As String = ""

        strMemberNumber = Trim(txtCPANumber.Text)

        strBrowserURL = ""
        strBrowserURL = frmMain.slEventSettings("MemberLookupURL")

        If Trim(cbCountry.Text).ToUpper = "CANADA" Then
            strCountryCode = "CPA"
        ElseIf Trim(cbCountry.Text).ToUpper = "UNITED STATES" Then
            strCountryCode = "NPC"
        Else
            strCountryCode = "NPCW"
        End If

        ' The database code and member number are appended with "&", so they join a query string
        ' already present in the setting.
        strBrowserURL += "&v=" & strCountryCode & "&n=" & strMemberNumber

        txtCPANumber.Focus()

        ' On first use, the main window is restored to the top-left corner at two-thirds of the
        ' working-area width and full height (a 1920-pixel width gives 1280). The dialog is then
        ' placed against it before the browser thread starts. Later clicks only navigate the
        ' existing browser, through BeginInvoke on its own thread.
        If frmBrowser Is Nothing Then

            Dim intWidth As Integer = 0, intHeight As Integer = 0

            intWidth = CInt(Screen.FromControl(frmMain).WorkingArea.Width / 3 * 2)
            intHeight = Screen.FromControl(frmMain).WorkingArea.Height

            With frmMain
                .WindowState = FormWindowState.Normal
                .Location = New Point(0, 0)
                .Width = intWidth
                .Height = intHeight
                Me.Location = New Point(CInt((frmMain.Location.X + frmMain.Width) / 2 - Me.Width / 2), _
                                     CInt(frmMain.Location.Y + frmMain.Height / 2 - Me.Height / 2))
            End With

            OpenBrowserThread()

        Else

            frmBrowser.BeginInvoke(Sub() frmBrowser.GoToURL(strBrowserURL))

        End If

    End Sub

    ''' <summary>
    ''' When nothing is selected, the entry whose key is 116 is selected before the list opens, so
    ''' the list opens at that entry.
    ''' </summary>
    Private Sub cbHeight_DropDown(sender As Object, e As EventArgs) Handles cbHeight.DropDown

        If cbHeight.SelectedItem Is Nothing Then

            For Each de As DictionaryEntry In cbHeight.Items
                If de.Key = 116 Then
                    cbHeight.SelectedItem = de
                    Exit For
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Applies lookup results held in the shared slMemberLookupData, and returns at once if there
    ''' are none. Data without MEMBER_NUM is ignored, and a different member number needs the user's
    ''' confirmation. Only visible, enabled fields are filled. The shared table is cleared at the
    ''' end, so each lookup result is applied once.
    ''' </summary>
    Sub SetMemberLookupData()

        If slMemberLookupData Is Nothing Then Exit Sub

        Dim bLoadData As Boolean = True

        If slMemberLookupData.ContainsKey("MEMBER_NUM") Then
            If Not Trim(slMemberLookupData("MEMBER_NUM")) = Trim(txtCPANumber.Text) Then
                If MessageBox.Show("Member Number from Member Lookup (" & Trim(slMemberLookupData("MEMBER_NUM")) & ") does not match Member Number from Athlete Data in Event File (" & _
                                  Trim(txtCPANumber.Text) & ")." & vbCrLf & vbCrLf & "Import all information from Member Lookup?", _
                                  "Bridelia Statistician", _
                                  MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Else
                    bLoadData = False
                End If
            End If
        Else
            bLoadData = False
        End If

        If bLoadData Then

            bNameLengthOverride = True

            If slMemberLookupData.ContainsKey("MEMBER_NUM") Then
                If txtCPANumber.Visible And txtCPANumber.Enabled Then
                    txtCPANumber.Text = Trim(slMemberLookupData("MEMBER_NUM"))
                End If
            End If

            If slMemberLookupData.ContainsKey("FIRST_NAME") Then
                If txtFirstName.Visible And txtFirstName.Enabled Then
                    txtFirstName.Text = StrConv(Trim(slMemberLookupData("FIRST_NAME")), VbStrConv.ProperCase)
                End If
            End If

            If slMemberLookupData.ContainsKey("LAST_NAME") Then
                If txtLastName.Visible And txtLastName.Enabled Then
                    txtLastName.Text = StrConv(Trim(slMemberLookupData("LAST_NAME")), VbStrConv.ProperCase)
                End If
            End If

            If slMemberLookupData.ContainsKey("AGE") Then
                If txtAge.Visible And txtAge.Enabled Then
                    txtAge.Text = Trim(slMemberLookupData("AGE"))
                End If
            End If

            If slMemberLookupData.ContainsKey("COUNTRY") Then
                If cbCountry.Visible And cbCountry.Enabled Then
                    ' The country is chosen by looking up the returned COUNTRY value in the table
                    ' from mw_GetCountries and selecting the item that entry names.
                    Dim slCountries As SortedList = mw_GetCountries()
                    cbCountry.SelectedItem = slCountries(Trim(slMemberLookupData("COUNTRY")))
                End If
            End If

        End If

        slMemberLookupData = Nothing

    End Sub

#End Region

End Class
