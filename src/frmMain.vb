Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Drawing.Bitmap
Imports System.Drawing.Color
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnAddContext As ToolStripMenuItem
    Friend WithEvents btnEditContext As ToolStripMenuItem
    Friend WithEvents btnDeleteContext As ToolStripMenuItem
    Friend WithEvents BrideliaOnlineToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnEnterOverallScores As ToolStripButton
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents EnterOverallScoresToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    ''' <summary>
    ''' tsTxtFilter is a ToolStripTextBox, so its text is read through its Text property just as
    ''' with an ordinary TextBox.
    ''' </summary>
    Friend WithEvents tsTxtFilter As ToolStripTextBox
    Friend WithEvents lblFilter As ToolStripLabel
    Friend WithEvents btnRemoveFilter As ToolStripButton
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents LicenseInformationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImportScoresToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents ExportManualScorecardToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents btnEnterPrejudgingScores As ToolStripButton
    Friend WithEvents EnterPrejudgingScoresToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents ExportRegistrationsDataToolstripMenuItem As ToolStripMenuItem
    Friend WithEvents CreateNPCWorldwideRegionalCertificatesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CreateNPCWorldwideRegionalCertificateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents DocumentationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents SendToBrideliaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    Friend WithEvents btnSendData As ToolStripButton
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents btnLiveSupport As ToolStripButton
    Friend WithEvents RequestLiveSupportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents ExportNPCNewsOnlineDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WhatsNewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As ToolStripSeparator
    Friend WithEvents ExportResultsDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportClassRunningOrderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportClassCountsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As ToolStripSeparator
    Friend WithEvents RecentlyOpenedEventFilesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents btnNextFilter As ToolStripButton
    Friend WithEvents btnPrevFilter As ToolStripButton
    Friend WithEvents btnEnterFinalScores As ToolStripButton
    Friend WithEvents EnterFinalScoresToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportAwardsListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CreateNPCNewsOnlineZipFoldersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportTestJudgeTop5SheetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator

#Region "User-defined variables"

    ' Strings
    Public strEventFileSpec As String = "" ' this stores the name/path of the MDB file to be used as the data source, no trailing slash

    ' ADO database connection object for current event file (independent from other database connection objects)
    Public cnEventFile As OleDbConnection = Nothing

    ' Sorted list object for storing event settings
    Public slEventSettings As SortedList = Nothing

    ' Sorted list object for storing File Info
    Public slFileInfo As SortedList = Nothing

    ' Contest poster
    Public bLargeContestPoster As Boolean = False
    ''' <summary>
    ''' An Image holds unmanaged GDI+ resources until it is disposed; this field stays Nothing until
    ''' some code assigns a poster, so readers must check for Nothing first.
    ''' </summary>
    Public imgContestPoster As Image = Nothing

    Public bEventFileExceptionOverride As Boolean = False

    ' Strings for storing license information
    Public strLicenseContestCode As String = ""
    ''' <summary>
    ''' Like the contest code above, these start as empty strings rather than Nothing, so
    ''' comparisons and concatenation on them work before any license values are stored.
    ''' </summary>
    Public strLicenseContestName As String = ""
    Public strLicenseEffective As String = ""
    Public strLicenseExpiry As String = ""

    ' Objects
    Public objSettings As New clsSettings

    ' Boolean variables
    Public bNPCAdminMode As Boolean = False
    ''' <summary>
    ''' Both mode flags start False, so the form runs in neither mode until code sets one.
    ''' </summary>
    Public bIFBBProMode As Boolean = False

    ' Datatables
    Private dtAthletes As DataTable
    ''' <summary>
    ''' Unlike the athlete and class tables, the registrations table is Public, so other forms can
    ''' reach it through the form instance; all three tables are Nothing until assigned.
    ''' </summary>
    Public dtRegistrations As DataTable
    Private dtClasses As DataTable

    ' Numbers
    Private iAthleteCount As Integer = 0
    ''' <summary>
    ''' Both counters start at zero; iColumnWidth has no initializer, so Visual Basic gives it 0 as
    ''' well.
    ''' </summary>
    Private iRegistrationsCount As Integer = 0
    Private iColumnWidth As Integer

    ' Strings
    Public strActiveMenuItemKey As String = ""

    ' Boolean values
    Private bActivated As Boolean = False
    ''' <summary>
    ''' Being Public, this flag can be set by another form before this form reads it.
    ''' </summary>
    Public bRegFromAthletes As Boolean = False

    ' Delimiter
    Private strDelim As String = Chr(25)

    ' Filter sorted list
    Public slCurrentFilter As New SortedList()
    ''' <summary>
    ''' These flags start False, and being Public they can be set by code outside this form.
    ''' </summary>
    Public bIsFiltering As Boolean = False
    Public bIsSendingData As Boolean = False
    Public bIncludeScoresOverride As Boolean = False

    ' Grid sort triggers
    Private strAthletesGridSortColumn As String = ""
    ''' <summary>
    ''' Each grid keeps its sort column and direction as a pair of strings; both start empty, so no
    ''' sort is recorded for either grid until one is stored.
    ''' </summary>
    Private strAthletesGridSortDirection As String = ""
    Private strRegistrationsGridSortColumn As String = ""
    Private strRegistrationsGridSortDirection As String = ""

    ' WebClient object

    ' Font objects
    Private objHomeFont As Font = Nothing
    ''' <summary>
    ''' A Font wraps a GDI handle; both fields stay Nothing until fonts are created and assigned.
    ''' </summary>
    Private objOpenFont As Font = Nothing
#End Region

#Region "Windows API"
    ''' <summary>
    ''' Declare Auto lets the runtime pick the ANSI or Unicode form of SendMessage. Passing
    ''' COPYDATASTRUCT ByRef sends the address of the structure as lParam, which is how WM_COPYDATA
    ''' carries its data to another window. The return value is whatever the receiving window
    ''' procedure returns.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As COPYDATASTRUCT) As Integer
    ''' <summary>
    ''' A fixed text prefix kept with the message declarations; as a Const it is compiled in and
    ''' cannot change at run time.
    ''' </summary>
    Private Const MW_MSGPFX As String = "MW_MSG:"

#End Region

    ''' <summary>
    ''' InitializeComponent must run first in the constructor, because it creates every control and
    ''' assigns the WithEvents fields; code touching a control before this call would find Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base Form disposal still runs if disposing the component
        ' container throws.
        Try
            ' When disposing is False, the call comes from finalization, so managed objects such
            ' as the container are left alone. components can be Nothing, hence the check before
            ' disposing it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' MyBase.Dispose releases the form's window handle and disposes its child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
