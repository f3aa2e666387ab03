' Designer-side half of a Windows Forms user control for a halibut logbook: it releases the
' designer's component container on disposal and declares two grid columns and the fields for the
' host form, module control, trip logs, species labels, measure unit and flesh colours.
Option Strict On

Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports ZallaTra.DB
Imports MapSuiteCore

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class HalibutLogbookControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base class release its own resources even if disposing the
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose call, not from the finalizer,
            ' and is skipped when it is Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents FleshColorColumn As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents OtolithColumn As System.Windows.Forms.DataGridViewTextBoxColumn

    Private m_HomePage As HomePageForm
    Private m_Mainform As HalibutModuleControl
    Private m_TripVesselLogs As List(Of HalibutTripInfo)
    Private Const HALIBUT_QUOTA_STRING As String = "Halibut (Quota)"
    Private Const HALIBUT_REC_STRING As String = "Halibut (Rec)"
    Private Const SUBLEGAL_LINGCOD_STRING As String = "Sub-Legal Lingcod"
    Private m_HalibutTripInfo As HalibutTripInfo
    Private HalibutMeasureUnit As String
    Private m_FleshColorList As List(Of FleshColor)

End Class
