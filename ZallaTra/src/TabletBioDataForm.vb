' Edits one biological-sample record belonging to a tablet trip. The constructor only stores the
' title, trip and record. Load fills the combo boxes, copies the record's values into the controls
' and then disables Save. Any later edit re-enables Save through FormChanged. Saving validates the
' controls, turns blank text into the NullDec/NullInt sentinels and calls the broker's
' UpdateRecord. Only if that succeeds does it copy the values back onto the stored TabletBioData
' and reload the home page.
Imports System.Text.RegularExpressions
Imports CREST.Broker
Imports CREST.Data

Public Class TabletBioDataForm

    Private Title As String = ""
    ''' <summary>
    ''' The record passed to the constructor. SaveForm writes the saved values back onto it, but
    ''' only after the broker reports success.
    ''' </summary>
    Private TabletBioData As TabletBioData
    ''' <summary>
    ''' Supplies TripDate for the client lookup in Load and the TripID sent to UpdateRecord and
    ''' copied onto the record.
    ''' </summary>
    Private TabletTrip As TabletTrip

    ''' <summary>
    ''' Only stores its arguments; every control is filled later in the Load handler.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal TabletTrip As TabletTrip, ByVal TabletBioData As TabletBioData)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Me.Title = Title
        Me.TabletBioData = TabletBioData
        Me.TabletTrip = TabletTrip
    End Sub

    Private Sub TabletBioDataForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

#Region "Fill Form"
        Dim locationBroker As New LocationBroker
        Dim locationList As List(Of Location) = locationBroker.GetRecordsOrderByName 'Fills list with Locations

        Dim clientBroker As New ClientBroker
        Dim clientList As List(Of Client) = clientBroker.GetRecordsByDate(Me.TabletTrip.TripDate)  'Fills list with Clients

        Dim speciesBroker As New SpeciesBroker
        Dim speciesList As List(Of Species) = speciesBroker.GetRecords(True, "")

        ' The unit, sex and fin lists must be filled here, before the With block below selects the
        ' record's stored values in them.
        PopulateForkLengthUnitCB()
        PopulateWeightUnitCB()
        PopulateSexCB()
        PopulateAdiposeFIN()

        'fill form with data
        Me.Text = Title

        ' Species are matched by SpeciesName, so if two entries share a name the later one ends up
        ' selected. If none matches, SelectedIndex stays -1 and IsValid will flag the species box.
        For i = 0 To speciesList.Count - 1
            Me.SpeciesNameComboBox.Items.Add(speciesList(i))
            If speciesList(i).SpeciesName = Me.TabletBioData.SpeciesName Then
                SpeciesNameComboBox.SelectedIndex = i
            End If
        Next

        With Me.TabletBioData
            ' NullDec is the "no value" sentinel and is shown as an empty box; SaveForm turns an
            ' empty box back into NullDec. The same pattern is used below for the NullInt fields.
            If .ForkLength = NullDec Then
                Me.ForkLengthTextbox.Text = ""
            Else
                Me.ForkLengthTextbox.Text = .ForkLength
            End If
            ForkLengthUnitComboBox.SelectedItem = Me.TabletBioData.ForkLengthUnit

            If .Weight = NullDec Then
                Me.WeightTextbox.Text = ""
            Else
                Me.WeightTextbox.Text = .Weight
            End If
            Me.WeightUnitCombobox.SelectedItem = Me.TabletBioData.WeightUnit

            Me.SexComboBox.SelectedItem = Me.TabletBioData.Sex

            If .HeadTagNumber = NullInt Then
                Me.HeadTagNumberTextbox.Text = ""
            Else
                Me.HeadTagNumberTextbox.Text = .HeadTagNumber
            End If
            AdiposeFinCombobox.SelectedItem = Me.TabletBioData.AdiposeFin

            If .DNANumber = NullInt Then
                Me.DNANumberTextbox.Text = ""
            Else
                Me.DNANumberTextbox.Text = .DNANumber
            End If
            If .ScaleBookNumber = NullInt Then
                Me.ScaleBookNumberTextbox.Text = ""
            Else
                Me.ScaleBookNumberTextbox.Text = .ScaleBookNumber
            End If
            If .ScaleNumber = NullInt Then
                Me.ScaleNumberTextbox.Text = ""
            Else
                Me.ScaleNumberTextbox.Text = .ScaleNumber
            End If
            Me.FleshColorTextBox.Text = .FleshColor
            Me.OtolithTextBox.Text = .Otolith
        End With

#End Region
        ' Done last because the assignments above raise TextChanged and SelectedIndexChanged,
        ' whose FormChanged handler enables Save. The form therefore opens with Save off until the
        ' user changes something.
        Me.SaveToolStripButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Index 0 is a blank entry meaning "not set". IsValid treats SelectedIndex &lt; 1 on this box
    ''' as a missing unit whenever a weight is entered.
    ''' </summary>
    Private Sub PopulateWeightUnitCB()
        Dim weightUnits() As String = {"", "lbs", "kg"}
        WeightUnitCombobox.Items.Clear()
        WeightUnitCombobox.Items.AddRange(weightUnits)
        WeightUnitCombobox.SelectedIndex = 0
    End Sub 'Populate Weight Unit ComboBox
    ''' <summary>
    ''' The blank entry at index 0 lets a length stay unitless while empty. Once a length is typed,
    ''' IsValid requires index 1 or higher.
    ''' </summary>
    Private Sub PopulateForkLengthUnitCB()
        Dim forkLengthUnits() As String = {"", "in", "cm"}
        ForkLengthUnitComboBox.Items.Clear()
        ForkLengthUnitComboBox.Items.AddRange(forkLengthUnits)
        ForkLengthUnitComboBox.SelectedIndex = 0
    End Sub 'Populate Length Unit ComboBox

    ''' <summary>
    ''' The blank first entry is the default selection, so an unrecorded sex is saved as an empty
    ''' string.
    ''' </summary>
    Private Sub PopulateSexCB()
        Dim sex() As String = {"", "M", "F"}
        SexComboBox.Items.Clear()
        SexComboBox.Items.AddRange(sex)
        SexComboBox.SelectedIndex = 0
    End Sub ' Populate Sex ComboBox

    ''' <summary>
    ''' Same layout as the other lists: blank at index 0, selected by default, saved as an empty
    ''' string.
    ''' </summary>
    Private Sub PopulateAdiposeFIN()
        Dim finValue() As String = {"", "A", "P"}
        AdiposeFinCombobox.Items.Clear()
        AdiposeFinCombobox.Items.AddRange(finValue)
        AdiposeFinCombobox.SelectedIndex = 0
    End Sub 'Populate Adipose Fin ComboBox

    ''' <summary>
    ''' Every check runs without stopping early, so all bad fields turn pink at once; a field that
    ''' passes is reset, clearing an earlier highlight.
    ''' </summary>
    Private Function IsValid()
        Dim valid As Boolean = True
        ' Accepts 1 to 4 digits with an optional point and 1 or 2 decimals. For example "12" and
        ' "12.5" pass, while "12345", ".5" and "1.234" fail.
        Dim floatTester As New Regex("^\d{1,4}($|\.\d{1,2}$)")


        ' Species is the only required field; the other fields may be left blank.
        If SpeciesNameComboBox.SelectedItem Is Nothing Then
            SpeciesNameComboBox.BackColor = Color.Pink
            valid = False
        Else
            SpeciesNameComboBox.BackColor = Color.White
        End If

        ' A blank weight passes; a non-blank weight must match floatTester.
        If Not WeightTextbox.Text.Trim = "" AndAlso Not floatTester.IsMatch(WeightTextbox.Text.Trim) Then
            WeightTextbox.BackColor = Color.Pink
            valid = False
        Else
            WeightTextbox.BackColor = Color.FromKnownColor(KnownColor.Window)
        End If

        ' A weight needs a real unit: index 0 is the blank entry, and -1 means nothing is
        ' selected.
        If Not WeightTextbox.Text.Trim = "" AndAlso WeightUnitCombobox.SelectedIndex < 1 Then
            WeightUnitCombobox.BackColor = Color.Pink
            valid = False
        Else
            WeightUnitCombobox.BackColor = Nothing
        End If


        If Not ForkLengthTextbox.Text.Trim = "" AndAlso Not floatTester.IsMatch(ForkLengthTextbox.Text.Trim) Then
            ForkLengthTextbox.BackColor = Color.Pink
            valid = False
        Else
            ForkLengthTextbox.BackColor = Nothing
        End If

        ' Mirrors the weight rule: a typed length with the blank unit entry fails.
        If Not ForkLengthTextbox.Text.Trim = "" AndAlso ForkLengthUnitComboBox.SelectedIndex < 1 Then
            ForkLengthUnitComboBox.BackColor = Color.Pink
            valid = False
        Else
            ForkLengthUnitComboBox.BackColor = Nothing
        End If

        ' The integer fields are optional too; non-blank text must match IntRegex.
        If Not HeadTagNumberTextbox.Text.Trim = "" AndAlso Not IntRegex.IsMatch(HeadTagNumberTextbox.Text.Trim) Then
            HeadTagNumberTextbox.BackColor = Color.Pink
            valid = False
        Else
            HeadTagNumberTextbox.BackColor = Nothing
        End If


        If Not DNANumberTextbox.Text.Trim = "" AndAlso Not IntRegex.IsMatch(DNANumberTextbox.Text.Trim) Then
            DNANumberTextbox.BackColor = Color.Pink
            valid = False
        Else
            DNANumberTextbox.BackColor = Nothing
        End If


        If Not ScaleBookNumberTextbox.Text.Trim = "" AndAlso Not IntRegex.IsMatch(ScaleBookNumberTextbox.Text.Trim) Then
            ScaleBookNumberTextbox.BackColor = Color.Pink
            valid = False
        Else
            ScaleBookNumberTextbox.BackColor = Nothing
        End If

        If Not ScaleNumberTextbox.Text.Trim = "" AndAlso Not IntRegex.IsMatch(ScaleNumberTextbox.Text.Trim) Then
            ScaleNumberTextbox.BackColor = Color.Pink
            valid = False
        Else
            ScaleNumberTextbox.BackColor = Nothing
        End If

        Return valid
    End Function

    Private Function SaveForm()
        ' Set before either dialog below can be shown, so both the save-failure and validation
        ' messages use the error icon.
        MessageForm.Icon = SystemIcons.Error 'force icon to be error
        If IsValid() Then
            Dim tabletBioDataBroker As New TabletBioDataBroker
            Dim bioDataSaved As Boolean = False

            ' A blank box becomes NullDec; non-blank text has already passed floatTester, so CDec
            ' receives a plain decimal such as "12.5".
            Dim forkLength As Decimal = NullDec
            If Not ForkLengthTextbox.Text.Trim = "" Then
                forkLength = CDec(ForkLengthTextbox.Text.Trim)
            End If

            Dim weight As Decimal = NullDec
            If Not WeightTextbox.Text.Trim = "" Then
                weight = CDec(WeightTextbox.Text.Trim)
            End If

            ' Blank integer boxes map to the NullInt sentinel, matching how Load shows NullInt as
            ' empty.
            Dim HeadTagNumber As Integer = NullInt
            If Not HeadTagNumberTextbox.Text.Trim = "" Then
                HeadTagNumber = CInt(HeadTagNumberTextbox.Text.Trim)
            End If


            Dim DNANumber As Integer = NullInt
            If Not DNANumberTextbox.Text.Trim = "" Then
                DNANumber = CInt(DNANumberTextbox.Text.Trim)
            End If

            Dim ScaleBookNumber As Integer = NullInt
            If Not ScaleBookNumberTextbox.Text.Trim = "" Then
                ScaleBookNumber = CInt(ScaleBookNumberTextbox.Text.Trim)
            End If

            Dim ScaleNumber As Integer = NullInt
            If Not ScaleNumberTextbox.Text.Trim = "" Then
                ScaleNumber = CInt(ScaleNumberTextbox.Text.Trim)
            End If

            With Me.TabletBioData
                'save record
                bioDataSaved = tabletBioDataBroker.UpdateRecord(Me.TabletTrip.TripID, DirectCast(SpeciesNameComboBox.SelectedItem, Species).SpeciesName, forkLength, ForkLengthUnitComboBox.SelectedItem.ToString, weight, WeightUnitCombobox.SelectedItem.ToString, SexComboBox.SelectedItem.ToString, HeadTagNumber, .QuotaCatch, AdiposeFinCombobox.SelectedItem.ToString, DNANumber, ScaleBookNumber, ScaleNumber, FleshColorTextBox.Text.Trim, OtolithTextBox.Text.Trim, .BioDataID)

                'update self
                If bioDataSaved Then
                ' Runs only after a successful update, so if the broker fails the in-memory record
                ' keeps its old values.
                With Me.TabletBioData
                    .TripID = Me.TabletTrip.TripID
                    .SpeciesName = CType(SpeciesNameComboBox.SelectedItem, Species).SpeciesName
                    .ForkLength = forkLength
                    .ForkLengthUnit = ForkLengthUnitComboBox.SelectedItem.ToString
                    .Weight = weight
                    .WeightUnit = WeightUnitCombobox.SelectedItem.ToString
                    .Sex = SexComboBox.SelectedItem.ToString
                    .HeadTagNumber = HeadTagNumber
                    .AdiposeFin = AdiposeFinCombobox.SelectedItem.ToString
                    .DNANumber = DNANumber
                    .ScaleBookNumber = ScaleBookNumber
                    .ScaleNumber = ScaleNumber
                    .FleshColor = FleshColorTextBox.Text.Trim
                    .Otolith = OtolithTextBox.Text.Trim
                End With
                End If

            End With

            ' On success the home page is reloaded and True is returned, letting the click handler
            ' switch Save off.
            If bioDataSaved Then
                HomePageForm.ReloadHomePage()
                Return True
            Else
                ' Broker failure; the form stays open with the user's edits intact.
                MessageForm.Message = "There was an error saving the data"
                MessageForm.Details = ""
                MessageForm.ShowDialog(Me)
                Return False
            End If
        Else
            ' Validation failed; the pink highlights set by IsValid show which fields to correct.
            MessageForm.Message = "There is an error with the required fields"
            MessageForm.Details = ""
            MessageForm.ShowDialog(Me)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Save is disabled only when SaveForm returns True, so after a failure it stays enabled for
    ''' another attempt.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        If SaveForm() Then
            Me.SaveToolStripButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' One handler for the change events of every editable control; any edit re-enables Save.
    ''' </summary>
    Private Sub FormChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeciesNameComboBox.SelectedIndexChanged, ForkLengthUnitComboBox.SelectedIndexChanged, WeightTextbox.TextChanged, WeightUnitCombobox.SelectedIndexChanged, SexComboBox.SelectedIndexChanged, HeadTagNumberTextbox.TextChanged, AdiposeFinCombobox.SelectedIndexChanged, ForkLengthTextbox.TextChanged, DNANumberTextbox.TextChanged, ScaleBookNumberTextbox.TextChanged, ScaleNumberTextbox.TextChanged, FleshColorTextBox.TextChanged, OtolithTextBox.TextChanged
        Me.SaveToolStripButton.Enabled = True
    End Sub

End Class
