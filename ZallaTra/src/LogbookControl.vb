' The designer half of a WinForms user control that records logbook catches, mainly salmon and
' halibut. It disposes the component container and declares the columns of the catch grids. Its
' fields hold the hosting forms, the halibut trip records, species names and codes, filter and
' order dictionaries, an error message and a list of flesh colors.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports ZallaTra.LookupSupport

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class LogbookControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            ' When disposing is False, the call comes from finalization, so the managed components
            ' are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The salmon columns split kept fish by adipose state and released fish into adipose present,
    ''' absent and unknown.
    ''' </summary>
    Friend WithEvents SalmonName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SalmonKeptAdipose As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SalmonKeptAdiposeAbsent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SalmonRelAdiposePresent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SalmonRelAdiposeAbsent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SalmonRelUnk As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' The declared type, not the generic name, decides each cell's kind: column 4 is a combo box,
    ''' while 6, 8 and 9 are buttons.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents FishingLocationColumn As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ReleasedColumn As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents AdiposeFIN As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents HeadTagNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DNANumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ScaleBookNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ScaleNumberColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FleshColorColumn As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents OtolithColumn As System.Windows.Forms.DataGridViewTextBoxColumn

    Private m_HomePage As HomePageForm
    Private m_Mainform As HalibutModuleControl
    Private m_TripVesselLogs As List(Of HalibutTripInfo)

    Private Const HALIBUT_QUOTA_STRING As String = "Halibut (Quota)"
    Private Const HALIBUT_REC_STRING As String = "Halibut (Rec)"
    Private Const SUBLEGAL_LINGCOD_STRING As String = "Sub-Legal Lingcod"
    ''' <summary>
    ''' The code "614" also appears in OtherSpeciesCodes, and "124" is the first entry of
    ''' SalmonCodes.
    ''' </summary>
    Private Const HALIBUT_SPECIES_CODE As String = "614"
    Private Const CHINOOK_SPECIES_CODE As String = "124"
    Private m_HalibutTripInfo As HalibutTripInfo
    ''' <summary>
    ''' This array is parallel to SalmonCodes, so equal indexes pair a name with its code, for
    ''' example index 1 gives "Coho" and "115". Both arrays must stay the same length and order.
    ''' </summary>
    Private SalmonSpecies() As String = {"Chinook", "Coho", "Pink", "Chum", "Sockeye"}

    Private SalmonCodes() As String = {"124", "115", "108", "112", "118"}
    Private OtherSpeciesCodes() As String = {"467", "614", "449", "424", "442", "426", "407", "402", "XKG", "SDF"}
    ''' <summary>
    ''' This array is declared without a size and stays Nothing until it is assigned.
    ''' </summary>
    Private OtherSpecies() As String

    ''' <summary>
    ''' At class level Dim declares Private fields, so both dictionaries are private like the fields
    ''' around them. Both start empty.
    ''' </summary>
    Dim FilterByDict As New Dictionary(Of String, String), OrderByDict As New Dictionary(Of String, String)
    Private m_ErrorMessage As String

    Private m_FleshColorList As List(Of FleshColor)
End Class
