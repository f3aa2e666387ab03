''' <summary>
''' Lets the user choose which of fifteen species are set up for weighing, and stores that choice
''' through SetupWeighBroker. On load, the stored SetupWeigh records are read, and each record whose
''' SpeciesName equals a fixed string ticks the matching check box. Any later tick change runs the
''' shared CheckedChanged handler, which enables Save. Saving turns each ticked box into one
''' SetupWeigh that carries the box's Text as SpeciesName, then hands the whole list to
''' ManageSetupWeigh in one call. Load and a successful save both disable Save, so it becomes
''' enabled again only after a box is toggled.
''' </summary>
Public Class SpeciesWeighSetupForm
    ''' <summary>
    ''' Builds the full set of ticked species in a fixed box order and passes it to the broker in a
    ''' single call. Unticked boxes add nothing to the list, so the list says only which species are
    ''' chosen, not which were removed.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' Save records based on what is checked
        Dim mySetupWeighBroker As New SetupWeighBroker
        Dim SetupWeighRow As SetupWeigh
        ' If no box is ticked, this list stays empty and is still passed to ManageSetupWeigh.
        Dim SetupWeighList As New List(Of SetupWeigh)
        Dim inserted As Boolean = False
        'Save rows for each check box with the value true.
        If Me.Chinook_CheckBox.Checked = True Then
            ' A new SetupWeigh is created for every ticked box, so each list entry is a separate
            ' object even though the variable is reused. For example, ticking Coho and Halibut
            ' gives a list of two rows, in that order.
            SetupWeighRow = New SetupWeigh
            ' The box's Text becomes the stored name. It must equal the literal that the Load
            ' handler compares against, or the species will not come back ticked the next time the
            ' form opens.
            SetupWeighRow.SpeciesName = Me.Chinook_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)

        End If
        If Me.Coho_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Coho_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)

        End If
        If Me.Chum_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Chum_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)

        End If
        If Me.Pink_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Pink_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)

        End If
        If Me.Sockeye_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Sockeye_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)

        End If
        If Me.Halibut_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Halibut_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)

        End If
        If Me.Lingcod_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Lingcod_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)

        End If
        If Me.Quillback_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Quillback_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)
        End If
        If Me.Black_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Black_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)
        End If
        If Me.Yelloweye_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Yelloweye_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)
        End If
        If Me.Copper_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Copper_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)
        End If
        If Me.China_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.China_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)
        End If
        If Me.Steelhead_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Steelhead_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)
        End If
        If Me.Sturgeon_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Sturgeon_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)
        End If
        If Me.Tiger_CheckBox.Checked = True Then
            SetupWeighRow = New SetupWeigh
            SetupWeighRow.SpeciesName = Me.Tiger_CheckBox.Text
            SetupWeighList.Add(SetupWeighRow)
        End If

        ' The broker's Boolean result is the only success signal this form checks. Nothing from
        ' the list is read back afterwards.
        inserted = mySetupWeighBroker.ManageSetupWeigh(SetupWeighList)
        If inserted = False Then

            ' MessageForm is used through its default instance, so its properties are set before
            ' ShowDialog. Passing Me makes the message modal to this form.
            MessageForm.Message = "There was an error saving the information."

            ' Details is reset so that text left on the shared MessageForm instance by an earlier
            ' use is not shown with this error.
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)

        Else
            ' Save stays enabled after a failure so the user can retry. It is disabled only when
            ' the broker reports success.
            Me.SaveToolStripButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Restores the ticks from the stored records. Boxes are only ever set to True here, so a
    ''' record whose SpeciesName matches none of the literals is ignored, and duplicate records just
    ''' tick the same box again.
    ''' </summary>
    Private Sub SpeciesWeighSetupForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mySetupWeighBroker As New SetupWeighBroker
        Dim mySetupWeighList As List(Of SetupWeigh) = mySetupWeighBroker.GetRecords
        Dim mySetupWeigh As SetupWeigh
        ' Check boxes if necessary
        For i As Integer = 0 To mySetupWeighList.Count - 1
            mySetupWeigh = mySetupWeighList(i)
            ' Names are compared with case-sensitive string equality against fixed literals, so
            ' for example "chinook" would not tick the Chinook box.
            If mySetupWeigh.SpeciesName = "Chinook" Then
                Me.Chinook_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Coho" Then
                Me.Coho_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Chum" Then
                Me.Chum_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Pink" Then
                Me.Pink_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Sockeye" Then
                Me.Sockeye_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Halibut" Then
                Me.Halibut_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Lingcod" Then
                Me.Lingcod_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Quillback" Then
                Me.Quillback_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Black" Then
                Me.Black_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Yellow Eye" Then
                Me.Yelloweye_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Copper" Then
                Me.Copper_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "China" Then
                Me.China_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Steelhead" Then
                Me.Steelhead_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Sturgeon" Then
                Me.Sturgeon_CheckBox.Checked = True
            End If
            If mySetupWeigh.SpeciesName = "Tiger" Then
                Me.Tiger_CheckBox.Checked = True
            End If

        Next
        ' Each tick above raises CheckedChanged, which enables Save. Disabling it after the loop
        ' keeps a freshly loaded form from looking unsaved.
        Me.SaveToolStripButton.Enabled = False
    End Sub


    ''' <summary>
    ''' One handler serves all fifteen boxes. Any tick or untick marks the form as changed, even if
    ''' the user toggles a box back to its loaded state.
    ''' </summary>
    Private Sub FormChanged_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Black_CheckBox.CheckedChanged, Chinook_CheckBox.CheckedChanged, Chum_CheckBox.CheckedChanged, Copper_CheckBox.CheckedChanged, Halibut_CheckBox.CheckedChanged, Tiger_CheckBox.CheckedChanged, Steelhead_CheckBox.CheckedChanged, Sturgeon_CheckBox.CheckedChanged, Quillback_CheckBox.CheckedChanged, China_CheckBox.CheckedChanged, Yelloweye_CheckBox.CheckedChanged, Coho_CheckBox.CheckedChanged, Lingcod_CheckBox.CheckedChanged, Sockeye_CheckBox.CheckedChanged, Pink_CheckBox.CheckedChanged
        Me.SaveToolStripButton.Enabled = True
    End Sub

End Class
