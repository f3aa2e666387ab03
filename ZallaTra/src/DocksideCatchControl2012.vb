' Designer-side part of a Windows Forms user control: it frees the designer's component container
' on disposal and declares the grid columns, buttons, label and panel the control uses, plus
' private fields for the current trip, lodge, fish, release and biological-data records.
Imports ZallaTra.DREBrokers
Imports System.Data.SqlServerCe
Imports ZallaTra.DBHelper

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DocksideCatchControl2012
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base class still disposes even if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on explicit disposal, not during finalization, and
            ' only if the designer created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SalmonKeptAdiposeAbsent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SalmonRelAdiposePresent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SalmonRelAdiposeAbsent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SalmonRelUnk As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BioDataButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Despite its name, this column is declared as a combo box column, not a text box column.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PeriodButton As System.Windows.Forms.Button
    Friend WithEvents AnglerLicenceNumberLabel As System.Windows.Forms.Label
    Friend WithEvents AnglerLicencePanel As System.Windows.Forms.Panel

#Region "Member Declarations"

    Private m_Mainform As DocksideMainform

    Private m_TabletTrip As TabletTrip
    Private Lodge As Lodge
    Private m_TabletFish As TabletFish
    Private m_TabletRelease As TabletRelease
    ''' <summary>
    ''' Declared without New, so this list is Nothing until code assigns it.
    ''' </summary>
    Private m_TabletBioDataList As List(Of TabletBioData)

    Private HalibutMeasureUnit As String

    Private OldSelectedClient As Client

    Private Const ANGLER_TEXTBOX_NAME As String = "AnglerLicenceTextBox"
    Private Const ANGLER_LABEL_NAME As String = "AnglerLicenceLabel"

#End Region

End Class
