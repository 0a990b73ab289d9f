Imports System.Text

Partial Module modReports
    ''' <summary>
    ''' Icon markup sized at 1em and aligned to the text top, so each icon scales with the
    ''' surrounding text in report HTML.
    ''' </summary>
    Private Const strMusicNote As String = "<img src=""musicnote.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
    Private Const strTrophy As String = "<img src=""trophy.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
    Private Const strPresent As String = "<img src=""asterisk.svg"" style=""height:1em;width:1em;vertical-align:text-top;"" border=""0"" />"
    ''' <summary>
    ''' Separator for joined field strings; a field value containing this character would split
    ''' wrongly.
    ''' </summary>
    Private strDelim As String = Chr(25)

    ''' <summary>
    ''' These SortedLists are declared without New, so they stay Nothing until assigned and must be
    ''' created before any lookup.
    ''' </summary>
    Private slPosingRoutineCategories As SortedList
    Private slSeenAthletesMCSheet As SortedList
    Private slSeenAthletesExpeditorFinalsSheet As SortedList
    Private slSeenAthletesList As SortedList
    Private slSeenAthletesExpeditorSheet As SortedList
    Private slPerformedPosingRoutine As SortedList
    Private slPerformedPosingRoutineExpeditorSheet As SortedList

    Private strPreviousOverallClass As String = ""
    ''' <summary>
    ''' Each sheet keeps its own class index, starting at zero, so advancing one sheet leaves the
    ''' others in place.
    ''' </summary>
    Private iCompetitorListClassIndex As Integer = 0
    Private iExpeditorClassIndex As Integer = 0
    Private iHeadJudgeClassIndex As Integer = 0
    Private iMCSheetClassIndex As Integer = 0
    Private iExpeditorFinalsSheetClassIndex As Integer = 0
    Private colOverallsData As Collection
    Private colExpeditorOverallsData As Collection

    Private strExpeditorPreviousOverallClass As String = ""
    Private iScorecardIndex As Integer = 0
    ''' <summary>
    ''' Defaults to 30 scorecard entries.
    ''' </summary>
    Private iMaxScorecardEntries As Integer = 30

    Private slCrossoversGroups As SortedList
    ''' <summary>
    ''' Created once at module load and shared, so table text accumulates across calls unless
    ''' cleared.
    ''' </summary>
    Private sbProDesktopTable As New System.Text.StringBuilder
    Private sbProMobileTable As New System.Text.StringBuilder
End Module
