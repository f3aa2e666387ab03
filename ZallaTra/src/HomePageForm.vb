Imports ThinkGeo.MapSuite.DesktopEdition
Imports System
Imports System.Threading
Imports System.Data.SqlClient
Imports System.IO
Imports SMTP
Imports Microsoft.Office.Interop.Excel
Imports System.Net
Imports System.Net.Sockets
Imports System.Net.NetworkInformation
Imports System.ComponentModel
Imports System.Data.SqlServerCe
Imports Microsoft.Office.Interop.Outlook
Imports System.Configuration.Install
Imports System.Drawing.Printing
Imports Appointment = Microsoft.Office.Interop.Outlook.AppointmentItem
Imports CREST.API
Imports System.Web
Imports System.ServiceModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class HomePageForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GuideNameLabel As System.Windows.Forms.Label
    Friend WithEvents MurphysGuideNameCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents HalibutLogbookPanel As System.Windows.Forms.Panel
    Friend WithEvents RecHalibutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExportDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LicencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LicencePanel As System.Windows.Forms.Panel
    Friend WithEvents ByLodgeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ByRoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RecHalibutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SynchMobileHandheldToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ApplyDatabaseScriptUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MobileConfigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SyncMobilePanel As System.Windows.Forms.Panel
    Friend WithEvents LogbookToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents LogbookPanel As System.Windows.Forms.Panel
    Friend WithEvents PaperLogbookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MammalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MammalReportToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteHandheldTripFisheryButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteHandheldCatchButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteHandheldTripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExportToCRESTToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImportDataFromCRESTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SupportSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private UpdateManager As UpdateManager ' Declare variable for software upload
    Private UpdateButtonClicked As Boolean 'Boolean to determine if update button was clicked
    ''' <summary>
    ''' The field is named Thread, so inside this class the bare name Thread can refer to this field
    ''' instead of the imported type. Writing System.Threading.Thread in full keeps the type
    ''' reference unambiguous. Code on this thread must not touch form controls directly. Windows
    ''' Forms controls may only be used from the UI thread or through Invoke or BeginInvoke.
    ''' </summary>
    Private Thread As System.Threading.Thread 'Declare thread for software updates

    'Declare all control variables
    Public ClientControl As ClientControl
    ''' <summary>
    ''' Staff are held in a second ClientControl instance rather than a type of their own. Any
    ''' change to the ClientControl type therefore also changes the staff panel. The two fields are
    ''' separate instances, so state held in one is not seen by the other.
    ''' </summary>
    Public StaffControl As ClientControl
    Public GuideControl As GuideControl
    Public LodgeControl As LodgeControl
    Public ExportControl As ExportControl
    Public LocationControl As LocationControl
    Public HalibutControl As HalibutModuleControl
    Public HalibutExportDataControl As HalibutExportDataControl
    Public LogbookControl As LogbookControl
    Public LicenceControl As LicenceControl
    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the explicit Private declarations
    ''' around it.
    ''' </summary>
    Dim EditDataControl As EditDataControl
    Private SyncMobileControl As SyncMobileControl
    ''' <summary>
    ''' These broker fields are Private, each created with the form.
    ''' </summary>
    Dim TripBroker As New TripBroker
    Dim TabletTripBroker As New TabletTripBroker
    Dim FishBroker As New FishBroker
    Dim TripFisheryBroker As New TripFisheryBroker 'Instance for the broker

    ''' <summary>
    ''' This value is 0 until it is assigned, so any sizing done before then works from zero.
    ''' </summary>
    Dim ExportControlWithPanelSize As Integer 'integer to size panel in export control

#Region "Declare Variables"
    ''' <summary>
    ''' This is the RAPI client from the OpenNETCF desktop communication library. It is written with
    ''' its full namespace because that namespace is not imported in this file.
    ''' </summary>
    Private m_rapi As OpenNETCF.Desktop.Communication.RAPI 'Instance of RAPI client
    Private MapManager As MapManager
    ''' <summary>
    ''' Being Const, the port is fixed at compile time and cannot be read from settings. Changing it
    ''' needs a rebuild, and both ends of the connection must use the same number.
    ''' </summary>
    Private Const portNumber As Integer = 8000 'Global variable for portnumber connection
    Private localAddr As IPAddress 'Declare IP address
    Private tcpListener As TcpListener 'Declare TCP listener
    ''' <summary>
    ''' This single field holds one connection at a time. Assigning a second client replaces the
    ''' reference, and the first one is then no longer reachable through this form, so it has to be
    ''' closed before the field is reused.
    ''' </summary>
    Private tcpClient As TcpClient 'Declare TCP client
    ''' <summary>
    ''' This field keeps the handle from the last Begin call so that the matching End call can
    ''' complete it. Only one outstanding asynchronous operation can be tracked here at a time.
    ''' </summary>
    Private ar As IAsyncResult 'Declar IAsyncResult
    ''' <summary>
    ''' This thread also runs off the UI thread, so anything it does to controls has to go through
    ''' Invoke or BeginInvoke. The type is spelled out in full because of the field named Thread.
    ''' </summary>
    Private TabletSyncThread As System.Threading.Thread 'Declare thead

#End Region

#Region "Load Form:"

    ''' <summary>
    ''' This value is 0 when the form is created.
    ''' </summary>
    Private BioSamplePageNumber As Integer
    Private IsPiecesReport As Boolean

#End Region
#Region "Navigation"

#Region "Progress Bar Management"

#End Region
#Region "Control Management"

#End Region
#Region "DockSide Management:"

#End Region
#Region "Form Management:"

#End Region
#End Region
#Region "Report Management"
#Region "view Status Stuff"

#End Region
#Region "Fishe and Chips Stuff"

#Region "Filter Combobox menu strip"

#End Region
#End Region

    ''' <summary>
    ''' This starts empty, because the trip name handler calls Contains on it before any report
    ''' has set it.
    ''' </summary>
    Private LastFilter As String = ""
#End Region
#Region "File Menu Strip:"

#End Region


    ''' <summary>
    ''' These fields start as Nothing until assigned, so instance members used before assignment
    ''' throw a NullReferenceException.
    ''' </summary>
    Dim Trip As Trip
    Dim Fish As Fish
    Dim TripFishery As TripFishery
#Region "Maps Management:"
    ''' <summary>
    ''' The logbook controls attach handlers to this event. RaiseEvent with no handler attached
    ''' does nothing and does not throw.
    ''' </summary>
    Public Event BringControlToFrontEvent As BringControlToFrontEventEventHandler

#End Region


End Class
