' Declares the state and events of a Windows Forms form that holds several parallel record views:
' main records, search results, call-center rows, fax rows and cartable rows. Most views get their
' own group of fields, such as a DataTable or DataSet, a DataRow array, a filter string and a sort
' string, so each can be filtered and sorted on its own. Public events let the form's owner react
' to user requests such as play, delete, zoom or export. A second set of events with a CC suffix
' parallels the first for call-center rows.
Imports System.Drawing.Drawing2D
Imports ImportWindowsUsers.ImportUsers
Imports System.Data.OleDb
Imports Norvivex4SCallCenterInfo.cls4SCCInfo
Imports Norvivex3CompanyPerson.Persons
Imports System.Globalization
Imports System.Threading
Imports System.Net.Sockets
Imports ElneNo.cls4SClientArchive
Imports System.Threading.Timer
Imports System.Data.Odbc
Imports BRIREVEL.clstcp
Imports NorvivexMediaPlayer.TFUCWMP
Imports TFLicenceGeneralTools



<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRecords
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The DataSet and the DataRow array below it are separate fields, so the rows shown can be a
    ''' subset of the set.
    ''' </summary>
    Public m_ds As DataSet

    Public m_ar() As DataRow

    Public m_sAllWhere As String

    ''' <summary>
    ''' Each view keeps its own sort string, so changing the order in one view leaves the others as
    ''' they were.
    ''' </summary>
    Private sSorted As String
    Private sSearchSorted As String
    Private sCartableSorted As String
    Private sFaxSorted As String

    Private m_sCartableFilter As String


    Public m_dtbSearch As DataTable
    ''' <summary>
    ''' Declared with Dim at class level, this field is Private like the explicit ones.
    ''' </summary>
    Dim m_objSearch As Object
    Public m_arSearch() As DataRow
    Public Event Selectionchanged As SelectionchangedEventHandler
    Public Event OnWantPlay As OnWantPlayEventHandler
    Public Event OnWantByeInfo As OnWantByeInfoEventHandler
    Public Event OnWantPlayInfo As OnWantPlayInfoEventHandler
    Public Event OnWantProperties As OnWantPropertiesEventHandler
    Public Event OnWantSendTo As OnWantSendToEventHandler

    Public Event OnWantContactInfo As OnWantContactInfoEventHandler


    Public Event OnCountChanged As OnCountChangedEventHandler
    Public Event OnFaxCountChanged As OnFaxCountChangedEventHandler
    Public Event OnCountCCChanged As OnCountCCChangedEventHandler
    Public Event OnWantDelete As OnWantDeleteEventHandler
    Public Event OnSetToStereo As OnSetToStereoEventHandler
    Public Event OnWantSearch As OnWantSearchEventHandler
    Public Event OnWantZoom As OnWantZoomEventHandler
    Public Event OnWantAddToCartable As OnWantAddToCartableEventHandler
    Public Event OnWantLock As OnWantLockEventHandler
    Public Event OnWantViewFax As OnWantViewFaxEventHandler
    Public Event OnWantMorgue As OnWantMorgueEventHandler
    Public Event OnWantArchive As OnWantArchiveEventHandler
    Public Event OnWantPrinPriView As OnWantPrinPriViewEventHandler
    Public Event onWantFindTarget As onWantFindTargetEventHandler
    Public Event OnWantExportToExcel As OnWantExportToExcelEventHandler
    Public Event OnWantQuery As OnWantQueryEventHandler
    Public Event OnShowComment As OnShowCommentEventHandler

    Private m_rec As clsRecord
    Private m_srec As clsRecord

    Private m_obj As Object
    ''' <summary>
    ''' Because this field is Shared, its value is seen by every instance of this form, not just the
    ''' one that set it.
    ''' </summary>
    Private Shared m_UpdatedId As String
    Public m_count As Long
    Public m_bTop30 As Boolean
    Private m_dStartRefresh As DateTime
    ''' <summary>
    ''' Each virtual cache field (s_Vch, m_vcCC, m_vcFax, m_vcCartabls) is typed separately, one per
    ''' view.
    ''' </summary>
    Public s_Vch As clsVirtualCache
    Private m_online As clsOnlineReport
    Private m_onlinecc As clsOnlineReportCC
    Private m_onlineFax As clsOnlineReportFax
    Public _dlgOnlineReport As dlgOnlineReport
    Public m_vcCC As clsCallCenterVirtualCache

    Dim sSortedCC As String
    Public m_vcFax As clsFaxVirtualCache
    Public m_arFax() As DataRow
    Public m_sFaxWhere As String
    Public m_dtbFax As DataTable
    Public m_vcCartabls As clsCartablsVirtualCache
    Public m_arCartabls() As DataRow
    Public m_sCartablesWhere As String
    Public m_dtbCartabls As DataTable
    Public m_Cartablcount As Long
    Private m_tbAllCartables As DataTable
    ''' <summary>
    ''' Held as a plain string array, so its length is whatever was last assigned.
    ''' </summary>
    Public m_sActiveCartables() As String
    Private m_ftplogin As frmFTPLogin
    Public m_dsCC As DataSet

    Public m_arCC() As DataRow
    Private m_bTop30CC As Boolean
    Public m_dtbSearchCC As DataTable
    Dim m_objSearchCC As Object
    Public m_arSearchCC() As DataRow

    Public Event SelectionchangedCC As SelectionchangedCCEventHandler
    Public Event OnWantPlayCC As OnWantPlayCCEventHandler
    Public Event OnWantPropertiesCC As OnWantPropertiesCCEventHandler
    Public Event OnWantSendToCC As OnWantSendToCCEventHandler
    Public Event OnCountChangedCC As OnCountChangedCCEventHandler
    Public Event OnWantDeleteCC As OnWantDeleteCCEventHandler

    Dim m_objCC As Object
    ''' <summary>
    ''' Shared like m_UpdatedId, so it is common to all open instances.
    ''' </summary>
    Private Shared m_UpdatedIdCC As String

    Dim m_iTemp As Integer
    ''' <summary>
    ''' A PersianCalendar instance from System.Globalization, which can split a DateTime into
    ''' Persian year, month and day.
    ''' </summary>
    Private m_PCal As PersianCalendar

    Dim m_dTmp As Date
    Private m_iInDuration As Integer
    Private m_fileInfo As RenmeTro.clsRenmeTro


End Class
