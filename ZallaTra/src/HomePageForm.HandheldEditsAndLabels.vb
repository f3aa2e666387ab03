' Refreshes the home page and wires its buttons, list double-clicks and menu items to modal
' dialogs. It also prints labels on a Dymo printer through late-bound COM objects. In handheld
' mode, ReloadHomePage reloads the trips and then reselects the trip, catch and fishery rows whose
' positions are saved in Globals. In tablet mode it hands the refresh to EditDataControl. The two
' label routines share one template and one set of field names, and fill them with different
' captions.
Imports System
Imports System.Web
Imports System.Linq
Imports System.Data
Imports System.Drawing
Imports OpenNETCF.IO.Serial
Imports System.Collections.Generic
Imports System.ServiceModel.Syndication
Imports System.ComponentModel.TypeDescriptor
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Mail
Imports Elogbook_Data_API
Imports System.ServiceModel

Partial Public Class HomePageForm
    Inherits System.Windows.Forms.Form

#Region "Load Trips List"

    ''' <summary>
    ''' An index of -1 means no saved selection. Any other index must be a valid row in the list as
    ''' it stands after LoadTrips runs.
    ''' </summary>
    Public Sub ReloadHomePage()
        ' The handheld test is case-sensitive, while the tablet test uppercases both sides. So
        ' "tablet" reaches the tablet branch, but "handheld" matches neither branch.
        If (Globals.DataPanel = "Handheld") Then
            LoadTrips("")

            If (Globals.HandheldTripIndex <> -1) Then
                TripListView.Items(Globals.HandheldTripIndex).Selected = True
                TripListView.Items(Globals.HandheldTripIndex).Focused = True
                ' Each block calls Select, which moves input focus to that list. The last block
                ' that runs keeps focus: fishery over catch, and catch over trip.
                TripListView.Select()
            End If
            If (Globals.HandheldCatchIndex <> -1) Then
                CatchListView.Items(Globals.HandheldCatchIndex).Selected = True
                CatchListView.Items(Globals.HandheldCatchIndex).Focused = True
                CatchListView.Select()
            End If
            If (Globals.HandheldFisheryIndex <> -1) Then
                FisheryListView.Items(Globals.HandheldFisheryIndex).Selected = True
                FisheryListView.Items(Globals.HandheldFisheryIndex).Focused = True
                FisheryListView.Select()
            End If
        ElseIf (Globals.DataPanel.ToUpper = "Tablet".ToUpper And Not (EditDataControl Is Nothing)) Then
            EditDataControl.Reload()
        End If
    End Sub

#End Region

#Region "Note: Buttons and ListView Related Codes"

    Private Sub UpdateTripToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateTripToolStripButton.Click

        ' ShowDialog(Me) makes the dialog modal and owned by this form, so the handler does not
        ' return until the dialog closes.
        Dim handheldTripForm As New HandheldTripForm("Update Trip", Trip)
        handheldTripForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Same body as the toolbar handler. A change to how trips are opened for update belongs in
    ''' both.
    ''' </summary>
    Private Sub ListView_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles TripListView.DoubleClick

        Dim handheldTripForm As New HandheldTripForm("Update Trip", Trip)
        handheldTripForm.ShowDialog(Me)
    End Sub

    Private Sub UpdateCatch_ToolStripButton_Click(sender As Object, e As EventArgs) Handles UpdateCatch_ToolStripButton.Click

        Dim handheldCatchForm As New HandheldCatchForm("Update Catch", Fish)
        handheldCatchForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Mirrors UpdateCatch_ToolStripButton_Click, passing the form's Fish member.
    ''' </summary>
    Private Sub CatchListView_DoubleClick(sender As Object, e As EventArgs) Handles CatchListView.DoubleClick

        Dim handheldCatchForm As New HandheldCatchForm("Update Catch", Fish)
        handheldCatchForm.ShowDialog(Me)
    End Sub

    Private Sub UpdateFishery_ToolStripButton_Click(sender As Object, e As EventArgs) Handles UpdateFishery_ToolStripButton.Click

        Dim handheldFisheryForm As New HandheldFisheryForm("Update Trip Fishery", TripFishery)
        handheldFisheryForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Mirrors UpdateFishery_ToolStripButton_Click, passing TripFishery.
    ''' </summary>
    Private Sub FisheryListView_DoubleClick(sender As Object, e As EventArgs) Handles FisheryListView.DoubleClick

        Dim handheldFisheryForm As New HandheldFisheryForm("Update Trip Fishery", TripFishery)
        handheldFisheryForm.ShowDialog(Me)
    End Sub

#End Region

#Region "Print Labels"

    ''' <summary>
    ''' Shared, so it can be called without a form instance. It returns True once Print has been
    ''' called. Any exception along the way is shown in Globals.MessageForm, and the function then
    ''' returns False.
    ''' </summary>
    Public Shared Function PrintLabels(ByVal lodge_value As String, ByVal name_value As String, _
            ByVal license_value As String, ByVal date_value As String, _
            ByVal species_value As String, ByVal piece_value As String, ByVal side_value As String, _
            ByVal area_value As String, ByVal labnum As Integer) As Boolean


        Try
            ' CreateObject returns late-bound COM objects, so every member call below is resolved
            ' at run time rather than checked at compile time.
            Dim label_dymo_addin = CreateObject("Dymo.Dymoaddin")
            Dim label_dymo_labels = CreateObject("Dymo.Dymolabels")

            Dim label_filepath As String = GetApplicationPath() + "label_template.lwt"
            Dim printers As String = label_dymo_addin.GetDymoPrinters()
            ' The add-in returns printer names joined by '|'. For "A|B" the split gives {"A","B"},
            ' and "A" is selected.
            Dim p() As String = printers.Split("|"c)
            If p.Length > 0 Then
                label_dymo_addin.SelectPrinter(p(0))
            End If
            ' If the .lwt template does not open, the FishLabel.label file in the same application
            ' folder is opened instead.
            If Not label_dymo_addin.Open(label_filepath) Then
                label_filepath = GetApplicationPath() + "FishLabel.label"
                label_dymo_addin.Open(label_filepath)
            End If
            ' These keys must match the object names in the template. Only the lodge text goes in
            ' without a caption prefix.
            label_dymo_labels.SetField("lodge_value", lodge_value)
            label_dymo_labels.SetField("name_value", "Name: " + name_value)
            label_dymo_labels.SetField("license_value", "License: " + license_value)
            label_dymo_labels.SetField("species_value", "Species: " + species_value)
            label_dymo_labels.SetField("date_value", "Date: " + date_value)
            label_dymo_labels.SetField("piece_value", "Piece: " + piece_value)
            label_dymo_labels.SetField("side_value", "Side: " + side_value)
            label_dymo_labels.SetField("area_value", "Area: " + area_value)

            ' labnum is passed straight through as Print's first argument.
            label_dymo_addin.Print(labnum, True)
        Catch ex As Exception
            Globals.MessageForm.SetupException(ex)
            Globals.MessageForm.ShowDialog()

            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Uses the same template fields as PrintLabels but puts room data in them: name_value shows
    ''' "Room Number: ..." and license_value shows "Occupants: ...".
    ''' </summary>
    Public Shared Function PrintRoomLabels(ByVal LodgeValue As String, ByVal RoomNumber As String, ByVal Occupants As String, _
            ByVal DateValue As String, ByVal SpeciesValue As String, ByVal PieceValue As String, ByVal SideValue As String, _
            ByVal AreaValue As String, ByVal LabNum As Integer) As Boolean

        Try

            Dim label_dymo_addin = CreateObject("Dymo.Dymoaddin")
            Dim label_dymo_labels = CreateObject("Dymo.Dymolabels")

            Dim label_filepath As String = GetApplicationPath() + "label_template.lwt"
            Dim printers As String = label_dymo_addin.GetDymoPrinters()
            Dim p() As String = printers.Split("|"c)
            If p.Length > 0 Then
                label_dymo_addin.SelectPrinter(p(0))
            End If
            If Not label_dymo_addin.Open(label_filepath) Then
                label_filepath = GetApplicationPath() + "FishLabel.label"
                label_dymo_addin.Open(label_filepath)
            End If
            label_dymo_labels.SetField("lodge_value", LodgeValue)
            label_dymo_labels.SetField("name_value", "Room Number: " + RoomNumber)
            label_dymo_labels.SetField("license_value", "Occupants: " + Occupants)
            label_dymo_labels.SetField("species_value", "Species: " + SpeciesValue)
            label_dymo_labels.SetField("date_value", "Date: " + DateValue)
            label_dymo_labels.SetField("piece_value", "Piece: " + PieceValue)
            label_dymo_labels.SetField("side_value", "Side: " + SideValue)
            label_dymo_labels.SetField("area_value", "Area: " + AreaValue)

            ' The same error path applies here: any failure is shown in Globals.MessageForm and
            ' the function returns False.
            label_dymo_addin.Print(LabNum, True)

        Catch ex As Exception
            Globals.MessageForm.SetupException(ex)
            Globals.MessageForm.ShowDialog()

            Return False
        End Try
        Return True
    End Function

#End Region

#Region "Menu"

    Private Sub SpeciesWeightPieceSetupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpeciesWeightPieceSetupToolStripMenuItem.Click
        Dim manageSpeciesForm As New ManageSpeciesForm
        manageSpeciesForm.ShowDialog(Me)
    End Sub

    Private Sub SoftwareUpdateSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SoftwareUpdateSettingsToolStripMenuItem.Click
        Dim updateSettingsForm As New UpdateSettingsForm("Update Settings")
        updateSettingsForm.ShowDialog(Me)
    End Sub

    Private Sub CheckForSoftwareUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForSoftwareUpdateToolStripMenuItem.Click
        ' The flag is set before the search starts, so it is already True while UpdateSearch runs.
        ' Each click creates a new UpdateManager and replaces the previous one.
        UpdateButtonClicked = True
        UpdateManager = New UpdateManager
        UpdateManager.UpdateSearch()
    End Sub

#End Region

End Class
