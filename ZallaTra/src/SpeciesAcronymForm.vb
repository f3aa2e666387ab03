' Lets the user view, edit and save a short acronym for each tablet species, and reset them to a
' fixed set of defaults. The constructor calls PopulateSpecies to build one panel per species,
' each holding a label and a text box. Load then calls LoadForm to fill the boxes from
' SpeciesAcronymBroker.GetRecords. Save and Defaults both pass a list of SpeciesAcronym to
' ManageSpeciesAcronym. Panels are found by species name and text boxes by species name plus
' "Textbox", so every method relies on the names PopulateSpecies assigns.
Option Explicit On

Imports ZallaTra.DataProviders
Public Class SpeciesAcronymForm

    ''' <summary>
    ''' Alternating species-name and acronym entries, 16 in all, read in pairs by
    ''' DefaultsToolStripButton_Click; the count must stay even or the i + 1 lookup runs past the
    ''' end.
    ''' </summary>
    Dim DefaultList() As String = "Chinook;S;Coho;Co;Chum;Ch;Pink;P;Sockeye;SOK;Halibut;H;Lingcod;LC;Yelloweye;YE".Split(";"c)

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Controls are built here, before Load runs, so LoadForm can find the panels by name.
        PopulateSpecies()
    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Dim missingInfo As Boolean = False
        Dim tempPanel As Panel = Nothing
        Dim acronymTextbox As TextBox = Nothing
        With New SpeciesAcronymBroker
            Dim speciesAcronyms As New List(Of SpeciesAcronym)
            Dim newSpeciesAcronym As SpeciesAcronym = Nothing
            ' Every group box child is assumed to be a Panel tagged with a Species, which only
            ' PopulateSpecies adds.
            For ctrl As Integer = 0 To SpeciesAcroynmGroupBox.Controls.Count - 1
                tempPanel = SpeciesAcroynmGroupBox.Controls.Item(ctrl)
                acronymTextbox = tempPanel.Controls.Item((CType(tempPanel.Tag, Species)).SpeciesName & "Textbox")
                ' Blank or whitespace-only boxes are left out of the list, so only species with an
                ' acronym are sent to the broker.
                If acronymTextbox.Text.Trim <> "" Then
                    newSpeciesAcronym = New SpeciesAcronym
                    newSpeciesAcronym.SpeciesName = (CType(tempPanel.Tag, Species)).SpeciesName
                    newSpeciesAcronym.Acronym = acronymTextbox.Text.Trim
                    speciesAcronyms.Add(newSpeciesAcronym)
                End If
            Next
            If Not missingInfo Then
                Dim success As Boolean = False
                success = .ManageSpeciesAcronym(speciesAcronyms)
                If Not success Then
                    MessageForm.Message = "There was an error saving the information."
                    MessageForm.Details = ""
                    MessageForm.Icon = SystemIcons.Error
                    MessageForm.ShowDialog(Me)
                Else
                    ' Save stays disabled until a text box changes again through FormChanged.
                    SaveToolStripButton.Enabled = False
                End If
            Else
                MessageForm.Message = "There is an error with the required fields."
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            End If
        End With
    End Sub

    Private Sub SpeciesAcronymForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadForm()
        ' LoadForm sets text box values, which fires FormChanged and enables Save, so it is
        ' disabled again afterwards.
        SaveToolStripButton.Enabled = False
    End Sub

    Private Sub PopulateSpecies()
        With New SpeciesBroker
            Dim speciesList As List(Of Species) = .GetTabletSpecies
            Dim cols As Integer = 1
            If speciesList.Count > 1 Then
                ' Lays species out in a near-square grid, for example 10 species give
                ' Ceiling(Sqrt(10)) = 4 columns.
                cols = Math.Ceiling(Math.Sqrt(speciesList.Count))
            End If
            Dim tempSpeciesPanel As Panel = Nothing
            Dim tempSpeciesLabel As Label = Nothing
            Dim tempSpeciesTextBox As TextBox = Nothing
            Dim top As Integer = 20
            Dim left As Integer = 8
            Dim maxLabelLength As Integer = 0
            Dim maxPanelWidth As Integer = 0
            Dim graphic As Graphics = Nothing
            Dim width As Integer = 0
            ' Clearing first keeps group box child indexes equal to speciesList indexes, which the
            ' alignment passes below rely on.
            SpeciesAcroynmGroupBox.Controls.Clear()

            For j As Integer = 0 To cols - 1
                ' Each column starts 25 pixels past the widest panel of the previous one; the
                ' first starts at 8 + 0 + 25 = 33.
                left += maxPanelWidth + 25
                top = 20
                maxLabelLength = 0
                maxPanelWidth = 0
                ' Column j takes indexes Ceiling(n / cols * j) through Ceiling(n / cols * (j + 1))
                ' - 1; with 10 species in 4 columns that gives 0-2, 3-4, 5-7 and 8-9.
                For k As Integer = Math.Ceiling((speciesList.Count / cols * (j))) To Math.Ceiling((speciesList.Count / cols * (j + 1))) - 1
                    tempSpeciesPanel = New Panel
                    tempSpeciesPanel.Tag = speciesList.Item(k)
                    tempSpeciesPanel.Location = New Point(left, top)
                    tempSpeciesPanel.Height = 27
                    ' The panel name is the key LoadForm uses to find this species.
                    tempSpeciesPanel.Name = speciesList.Item(k).SpeciesName
                    tempSpeciesLabel = New Label
                    tempSpeciesLabel.AutoSize = True
                    tempSpeciesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    tempSpeciesLabel.Location = New Point(0, 0)
                    tempSpeciesLabel.Name = speciesList.Item(k).SpeciesName & "Label"
                    tempSpeciesLabel.Size = New System.Drawing.Size(71, 16)
                    tempSpeciesLabel.TabIndex = 130
                    tempSpeciesLabel.Text = speciesList.Item(k).SpeciesName
                    graphic = tempSpeciesLabel.CreateGraphics()
                    ' Tracks the widest label text in this column so the labels can be
                    ' right-aligned in the next pass.
                    If graphic.MeasureString(tempSpeciesLabel.Text, tempSpeciesLabel.Font).Width > maxLabelLength Then
                        maxLabelLength = CInt(graphic.MeasureString(tempSpeciesLabel.Text, tempSpeciesLabel.Font).Width)
                    End If
                    graphic.Dispose()

                    tempSpeciesTextBox = New TextBox
                    tempSpeciesTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    tempSpeciesTextBox.Location = New Point(tempSpeciesLabel.Location.X + tempSpeciesLabel.Width - 5, tempSpeciesLabel.Location.Y)
                    tempSpeciesTextBox.Name = speciesList.Item(k).SpeciesName & "Textbox"
                    tempSpeciesTextBox.Size = New System.Drawing.Size(50, 22)
                    tempSpeciesTextBox.TabIndex = 8
                    ' Any edit to an acronym enables the Save button.
                    AddHandler tempSpeciesTextBox.TextChanged, AddressOf FormChanged
                    tempSpeciesPanel.Controls.Add(tempSpeciesLabel)
                    tempSpeciesPanel.Controls.Add(tempSpeciesTextBox)
                    tempSpeciesPanel.Width = tempSpeciesTextBox.Location.X + tempSpeciesTextBox.Width
                    tempSpeciesPanel.Height = tempSpeciesTextBox.Location.Y + tempSpeciesTextBox.Height
                    If tempSpeciesPanel.Width > maxPanelWidth Then
                        maxPanelWidth = tempSpeciesPanel.Width
                    End If
                    SpeciesAcroynmGroupBox.Controls.Add(tempSpeciesPanel)
                    ' Rows are stacked with a 12-pixel gap, and the group box grows to fit the
                    ' tallest column but never shrinks.
                    top += tempSpeciesPanel.Height + 12
                    If SpeciesAcroynmGroupBox.Height < top Then
                        SpeciesAcroynmGroupBox.Height = top
                    End If
                Next
                'align all the text boxes
                For k As Integer = Math.Ceiling((speciesList.Count / cols * (j))) To Math.Ceiling((speciesList.Count / cols * (j + 1))) - 1
                    If k < SpeciesAcroynmGroupBox.Controls.Count Then
                        tempSpeciesPanel = SpeciesAcroynmGroupBox.Controls.Item(k)
                        tempSpeciesLabel = tempSpeciesPanel.Controls.Item(0)
                        graphic = tempSpeciesLabel.CreateGraphics()
                        width = CInt(graphic.MeasureString(tempSpeciesLabel.Text, tempSpeciesLabel.Font).Width)
                        graphic.Dispose()
                        ' Right-aligns each label against the widest label in the column, so all
                        ' text boxes in the column start at the same X.
                        tempSpeciesLabel.Location = New Point(maxLabelLength - width, tempSpeciesLabel.Location.Y)
                        tempSpeciesTextBox = tempSpeciesPanel.Controls.Item(1)
                        tempSpeciesTextBox.Location = New Point(tempSpeciesLabel.Location.X + tempSpeciesLabel.Width)
                        ' The last child is the text box, so this widens maxPanelWidth if the
                        ' realigned text box now extends further.
                        If (tempSpeciesPanel.Controls.Item(tempSpeciesPanel.Controls.Count - 1).Location.X + tempSpeciesPanel.Controls.Item(tempSpeciesPanel.Controls.Count - 1).Width) > maxPanelWidth Then
                            maxPanelWidth = tempSpeciesPanel.Controls.Item((tempSpeciesPanel.Controls.Count - 1)).Location.X + tempSpeciesPanel.Controls.Item((tempSpeciesPanel.Controls.Count - 1)).Width
                        End If
                    End If
                Next
                'align all the panels
                For k As Integer = Math.Ceiling((speciesList.Count / cols * (j))) To Math.Ceiling((speciesList.Count / cols * (j + 1))) - 1
                    If k < SpeciesAcroynmGroupBox.Controls.Count Then
                        tempSpeciesPanel = SpeciesAcroynmGroupBox.Controls.Item(k)
                        ' All panels in a column get the same width so the column edges line up.
                        tempSpeciesPanel.Width = maxPanelWidth
                    End If
                Next
                If Not tempSpeciesPanel Is Nothing Then
                    ' Uses the last panel handled, so after the final column the group box spans
                    ' every column plus a 7-pixel margin.
                    SpeciesAcroynmGroupBox.Width = tempSpeciesPanel.Location.X + tempSpeciesPanel.Width + 7
                End If
            Next
            ' The form only grows to fit the group box, 43 pixels below and 21 to the right, and
            ' is never made smaller.
            If SpeciesAcroynmGroupBox.Height + SpeciesAcroynmGroupBox.Location.Y + 43 > Me.Height Then
                Me.Height = SpeciesAcroynmGroupBox.Height + SpeciesAcroynmGroupBox.Location.Y + 43
            End If
            If (SpeciesAcroynmGroupBox.Width + SpeciesAcroynmGroupBox.Location.X + 21) > Me.Width Then
                Me.Width = SpeciesAcroynmGroupBox.Width + SpeciesAcroynmGroupBox.Location.X + 21
            End If
        End With
    End Sub

    Private Sub DefaultsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultsToolStripButton.Click
        With New SpeciesAcronymBroker
            Dim speciesAcronyms As New List(Of SpeciesAcronym)
            Dim newSpeciesAcronym As SpeciesAcronym = Nothing
            Dim success As Boolean = False

            ' Steps by two so each pass pairs a species name with the acronym that follows it.
            For i As Integer = 0 To DefaultList.Length - 1 Step 2
                newSpeciesAcronym = New SpeciesAcronym
                newSpeciesAcronym.SpeciesName = DefaultList(i)
                newSpeciesAcronym.Acronym = DefaultList(i + 1)
                speciesAcronyms.Add(newSpeciesAcronym)
            Next

            ' The defaults are written even for species that have no panel on this form.
            success = .ManageSpeciesAcronym(speciesAcronyms)

            If Not success Then
                MessageForm.Message = "There was an error saving the information."
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            Else
                SaveToolStripButton.Enabled = False
                ' Clearing before reloading leaves blank the boxes of species with no stored
                ' record, instead of keeping their old text.
                ClearForm()
                LoadForm()
            End If
        End With
    End Sub

    Private Sub LoadForm()
        With New SpeciesAcronymBroker
            ' GetRecords is called outside the Try, so an exception from it is not caught here.
            Dim speciesAcronyms As List(Of SpeciesAcronym) = .GetRecords
            Dim acronymData As TextBox = Nothing
            Dim speciesPanel As Panel = Nothing
            Try
                For i As Integer = 0 To speciesAcronyms.Count - 1
                    With speciesAcronyms.Item(i)
                        ' Lookup by name returns Nothing when no panel has this name, so records
                        ' for species not on the tablet list are skipped.
                        speciesPanel = Me.SpeciesAcroynmGroupBox.Controls.Item(.SpeciesName)
                        If Not speciesPanel Is Nothing Then
                            acronymData = speciesPanel.Controls.Item(.SpeciesName & "Textbox")
                            If Not acronymData Is Nothing Then
                                acronymData.Text = .Acronym
                            End If
                        End If
                    End With
                Next
            Catch ex As Exception
                ' Errors are only logged; the form stays open with whatever boxes were already
                ' filled.
                LogManager.LogException(ex.Message)
            End Try
        End With
        ' Undoes the enabling caused by the TextChanged events that setting the text boxes fired
        ' above.
        SaveToolStripButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Shared TextChanged handler for every generated acronym text box.
    ''' </summary>
    Private Sub FormChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub ClearForm()
        Dim tempPanel As Panel = Nothing
        Dim tempTextBox As TextBox = Nothing
        For i As Integer = 0 To SpeciesAcroynmGroupBox.Controls.Count - 1
            tempPanel = CType(SpeciesAcroynmGroupBox.Controls.Item(i), Panel)
            ' The text box is found by the name built in PopulateSpecies from the panel's tagged
            ' Species.
            tempTextBox = CType(tempPanel.Controls.Item((CType(tempPanel.Tag, Species)).SpeciesName & "Textbox"), TextBox)
            ' Clearing the text fires FormChanged, so callers disable Save again afterwards, as
            ' LoadForm does.
            tempTextBox.Text = ""
        Next
    End Sub
End Class
