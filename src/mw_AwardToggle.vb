''' <summary>
''' Builds a scrolling list of award rows inside pnMain from colClasses, so colClasses, colPosing
''' and bIFBBProMode must be set before InitializeAwards is called, and the two getters only see
''' rows it created.
''' </summary>
Public Class mw_AwardToggle

    ''' <summary>
    ''' Each new category header is added whenever an item's category differs from the one before
    ''' it, so items must arrive grouped by category or a category gets a second header.
    ''' </summary>
    Public colClasses As Collection = Nothing
    ''' <summary>
    ''' Only read when bIFBBProMode is True, and then it is iterated for every class row, so it must
    ''' be set in that mode.
    ''' </summary>
    Public colPosing As Collection = Nothing
    ''' <summary>
    ''' Gets the Category|Class name of each class row in creation order; both getters walk it to
    ''' find rows again by control name.
    ''' </summary>
    Public colControlNames As Collection = New Collection
    ''' <summary>
    ''' Copied into each element as it is created, so changing it after InitializeAwards does not
    ''' alter existing rows.
    ''' </summary>
    Public bIFBBProMode As Boolean = False

    Public Sub InitializeAwards()
        'initalize the TITLE bar at the top of the element collection
        With mwATTitle
            .mwElementType = mw_AwardToggle_Element.mw_AwardToggle_ElementType.AwardTitle
            .objParent = Me
            .InitializeElement()
        End With

        Dim strClass() As String
        Dim arrPosing() As String
        Dim strClassList As String = ""
        Dim strControlName As String = ""
        ' t is the running top offset of the next row in pnMain; i counts class rows within the
        ' current category for alternate shading.
        Dim i, t As Integer
        Dim sl As SortedList
        t = 0
        i = 0
        Dim bAdded As Boolean = False

        Dim mw As mw_AwardToggle_Element
        'create an element for each class in the delivered class collection
        sl = modCommon.GetClassCounts()

        ' With no class collection only the title bar is initialized and the list stays empty.
        If Not colClasses Is Nothing Then
            For Each itm As Object In colClasses
                bAdded = False
                'split the current item to retrieve the category, class and award version information.
                '    Category|Class|AwardVersion
                strClass = Split(Trim(itm), "|")

                ' strClassList holds the last upper-cased category, so the test ignores case and
                ' spaces; for A|X, A|Y, B|Z it yields header A, rows X and Y, spacer, header B,
                ' row Z.
                If Trim(strClassList).ToUpper <> Trim(strClass(0)).ToUpper Then

                    'add a spacer class before starting the next category
                    If t <> 0 Then
                        mw = New mw_AwardToggle_Element
                        Me.Controls.Add(mw)
                        With mw
                            ' Setting Parent moves the element from this control into pnMain,
                            ' which is where the getters look it up.
                            .Parent = pnMain
                            .objParent = Me
                            .Location = New System.Drawing.Point(0, t)
                            .Width = pnMain.Width
                            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                            .mwElementType = mw_AwardToggle_Element.mw_AwardToggle_ElementType.AwardSpacer
                            .bIFBBProMode = bIFBBProMode
                            .strCategory = Trim(strClass(0)).ToUpper

                            .InitializeElement()
                            t = t + .Height
                        End With
                    End If

                    'add the actual group name(category) element to the collection
                    mw = New mw_AwardToggle_Element
                    Me.Controls.Add(mw)
                    With mw
                        .Parent = pnMain
                        .objParent = Me
                        .Location = New System.Drawing.Point(0, t)
                        .Width = pnMain.Width
                        .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                        .mwElementType = mw_AwardToggle_Element.mw_AwardToggle_ElementType.AwardGroup
                        .bIFBBProMode = bIFBBProMode
                        .strCategory = Trim(strClass(0)).ToUpper

                        .InitializeElement()
                        t = t + .Height
                    End With

                    strClassList = Trim(strClass(0)).ToUpper
                    ' Restarting at 1 makes the first class of every category an odd row.
                    i = 1
                    bAdded = True

                Else
                    'the class group is equal to the current item, don't add the group, just add the element to the group
                    bAdded = True
                End If

                If bAdded Then
                    'add the actual class element to the collection
                    mw = New mw_AwardToggle_Element
                    ' The row name keeps the category's original case while strCategory is
                    ' upper-cased; the getters return this name as the key.
                    strControlName = Trim(strClass(0)) + "|" + Trim(strClass(1))
                    colControlNames.Add(strControlName)

                    mw.Name = Trim(strControlName)
                    Me.Controls.Add(mw)
                    With mw
                        .Parent = pnMain
                        .objParent = Me
                        .Location = New System.Drawing.Point(0, t)
                        .Width = pnMain.Width
                        .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                        .mwElementType = mw_AwardToggle_Element.mw_AwardToggle_ElementType.AwardToggle
                        .bIFBBProMode = bIFBBProMode
                        .strCategory = Trim(strClass(0)).ToUpper
                        .strClass = Trim(strClass(1))
                        ' The count lookup key is the upper-cased category and class joined by " -
                        ' ", for example "MEN - OPEN".
                        .strClassCount = sl.Item(Trim(strClass(0)).ToUpper & " - " & Trim(strClass(1)).ToUpper)

                        If i Mod 2 <> 0 Then
                            .bOddRow = True
                        Else
                            .bOddRow = False
                        End If

                        'check the 3rd element of the class - this holds the award version
                        If strClass.Length >= 3 Then
                            If Trim(strClass(2)) = "3" Then .rb3.Checked = True
                            If Trim(strClass(2)) = "5" Then .rb5.Checked = True
                            If Trim(strClass(2)) = "6" Then .rb6.Checked = True
                        Else
                            .rb5.Checked = True
                        End If

                        If bIFBBProMode Then
                            For Each j As String In colPosing
                                'split the current item to retrieve the category, class and poser information.
                                '    Name|Class|Poser
                                arrPosing = Split(j, "|")

                                ' Matching ignores case and surrounding spaces; if several posing
                                ' entries match, the last one sets the text.
                                If Trim(arrPosing(0)).ToUpper = Trim(strClass(0)).ToUpper And Trim(arrPosing(1)).ToUpper = Trim(strClass(1)).ToUpper Then
                                    .cbPosing.Text = Trim(arrPosing(2))
                                End If
                            Next
                        End If

                        ' Initialized only after all properties and selections are set, then t
                        ' advances by its height so the next row stacks directly below.
                        .InitializeElement()
                        t = t + .Height
                    End With
                    i = i + 1
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns row name mapped to "3", "5" or "6" for every class row whose bChanged flag is set.
    ''' </summary>
    Public Function GetChangedAwardData() As SortedList
        Dim ha As mw_AwardToggle_Element
        Dim sl As New SortedList
        Dim strValue As String = ""

        If Not colControlNames Is Nothing Then
            For Each i As String In colControlNames
                Try
                    ' The row is found by its Name in pnMain.Controls, matching the names recorded
                    ' in colControlNames.
                    ha = pnMain.Controls.Item(i)
                    If ha.mwElementType = mw_AwardToggle_Element.mw_AwardToggle_ElementType.AwardToggle Then
                        If ha.bChanged = True Then
                            If ha.rb3.Checked Then strValue = "3"
                            If ha.rb5.Checked Then strValue = "5"
                            If ha.rb6.Checked Then strValue = "6"

                            ' When two rows share a name, only the first changed one is kept.
                            If Not sl.ContainsKey(ha.Name) Then
                                sl.Add(ha.Name, strValue)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    sl = New SortedList
                End Try
            Next
        End If
        GetChangedAwardData = sl
    End Function
    ''' <summary>
    ''' Returns row name mapped to the posing combo text for every class row whose bPosingChanged
    ''' flag is set, walking the same names as GetChangedAwardData.
    ''' </summary>
    Public Function GetChangedPosingData() As SortedList
        Dim ha As mw_AwardToggle_Element
        Dim sl As New SortedList
        Dim strValue As String = ""

        If Not colControlNames Is Nothing Then
            For Each i As String In colControlNames
                Try
                    ha = pnMain.Controls.Item(i)
                    If ha.mwElementType = mw_AwardToggle_Element.mw_AwardToggle_ElementType.AwardToggle Then
                        If ha.bPosingChanged = True Then
                            strValue = ha.cbPosing.Text

                            ' As with awards, the first changed row with a given name wins.
                            If Not sl.ContainsKey(ha.Name) Then
                                sl.Add(ha.Name, strValue)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    sl = New SortedList
                End Try
            Next
        End If
        GetChangedPosingData = sl
    End Function
End Class
