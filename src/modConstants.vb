Imports System.Collections.Generic
Imports System.Collections

Public Module modConstants

#Region "Vars: Colors"
    'Hex color values for standard statistician UI colors
    Public colSidebarBackground As Color = System.Drawing.ColorTranslator.FromHtml("#222222")
    ''' <summary>
    ''' Each colour is parsed once from an "#rrggbb" string by ColorTranslator.FromHtml when the
    ''' module is first used; these are Public fields rather than constants, so an assignment
    ''' anywhere changes the colour for every later reader.
    ''' </summary>
    Public colMainPanelBackground As Color = System.Drawing.ColorTranslator.FromHtml("#ffffff")
    Public colMenuBackgroundInactive As Color = System.Drawing.ColorTranslator.FromHtml("#555555")
    Public colMenuBackgroundActive As Color = System.Drawing.ColorTranslator.FromHtml("#ec2727")
    Public colMenuTextInactive As Color = System.Drawing.ColorTranslator.FromHtml("#a8a8a8")
    Public colMenuTextInactive_Hover As Color = System.Drawing.ColorTranslator.FromHtml("#ffffff")
    Public colMenuTextActive As Color = System.Drawing.ColorTranslator.FromHtml("#ffffff")
    Public colMenuTextActive_Hover As Color = System.Drawing.ColorTranslator.FromHtml("#ffffff")
    Public colTableAlternatingRow As Color = System.Drawing.ColorTranslator.FromHtml("#f1f1f1")
    Public colTableHeaderFont As Color = System.Drawing.ColorTranslator.FromHtml("#3e3e3e")
    Public colTableBackground As Color = System.Drawing.ColorTranslator.FromHtml("#a8a8a8")
    Public colTableRowSelect As Color = System.Drawing.ColorTranslator.FromHtml("#99e2ff")
    Public colTableRowModified As Color = System.Drawing.ColorTranslator.FromHtml("#fee8ff")
    Public colGridBackground As Color = System.Drawing.ColorTranslator.FromHtml("#313131")
#End Region

#Region "Vars: Misc"
    Public strRevSuffix As String = ""
    ''' <summary>
    ''' These display texts are shared fields, not constants, so they can be reassigned at run time
    ''' and every later reader sees the new text.
    ''' </summary>
    Public strInsertFirst As String = "<Insert First>"
    Public strNewAthlete As String = "<New Athlete>"
    Public strStatisticianAdded As String = "(Statistician Added)"
    Public strStatisticianModified As String = "(Statistician Modified)"
    ''' <summary>
    ''' The hex text is parsed as a base-16 number, turned into its character by
    ''' Char.ConvertFromUtf32 and prefixed with a space, so the result can be appended straight
    ''' after other text with a gap.
    ''' </summary>
    Public strIcon_ASC As String = " " & Char.ConvertFromUtf32(Convert.ToInt32("25BE", 16))
    Public strIcon_DESC As String = " " & Char.ConvertFromUtf32(Convert.ToInt32("25B4", 16))
    Public ScorecardNumber As Integer = 0
    ' silent error handling
    Public bSilentError As Boolean = False
    Public strSilentError As String = ""
#End Region

#Region "Vars: Collections"
    ''' <summary>
    ''' These SortedLists are created once and shared by every caller for the whole run; SortedList
    ''' keeps entries ordered by key and its Add throws on a duplicate key, so code filling them
    ''' must check first or use the indexer.
    ''' </summary>
    Public slCustomFields As SortedList = New SortedList()
    Public slCustomFieldsComboValues As SortedList = New SortedList()
    Public slCustomFieldsIncluded As SortedList = New SortedList()
#End Region

End Module
