' A Windows form for editing a single catch record, the Fish passed to the constructor. On load,
' Fish values are copied into the controls, and null sentinels (and zeros for most counts and
' sizes) are shown as blank. Choosing a species switches the editable fields between shellfish
' fields (traps, soak, pieces) and fin-fish fields (weight, released, marked, length, girth,
' predator). Any edit enables Save. Save validates the fields, turns blanks back into sentinels,
' and sends the values to FishBroker.UpdateRecord together with the Fish fields this form does not
' edit.
Imports System.Text.RegularExpressions

Public Class HandheldCatchForm
    Private Title As String = ""
    Private Fish As Fish
    ''' <summary>
    ''' Holds the species text from the last selection change, so the handler can tell whether the
    ''' choice crossed between shellfish and non-shellfish. Starting as "" makes the first selection
    ''' count as coming from a non-shellfish species.
    ''' </summary>
    Private PreviousSpeciesName As String = ""

    ''' <summary>
    ''' The Fish supplies the initial control values and, at save time, the identifying and sampling
    ''' fields that are passed through unchanged.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal Fish As Fish)
        InitializeComponent()
        Me.Text = Title
        Me.Fish = Fish
    End Sub

    Private Sub HandheldCatchForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'ReleasedComboBox
        ReleasedComboBox.Items.Clear()
        ReleasedComboBox.Items.Add("True")
        ReleasedComboBox.Items.Add("False")

        If Me.Fish.Released Then
            ' Index 0 is "True" and index 1 is "False", matching the order the items were added
            ' above.
            ReleasedComboBox.SelectedIndex = 0
        Else
            ReleasedComboBox.SelectedIndex = 1
        End If

        'WeightTextbox
        If CType(Me.Fish.Weight, Double) = NullDbl Then
            ' Only the NullDbl sentinel blanks the weight. Unlike length and girth, a stored
            ' weight of 0 is shown as "0".
            WeightTextbox.Text = ""
        Else
            WeightTextbox.Text = Me.Fish.Weight
        End If

        'LengthTextbox
        If CType(Me.Fish.Length, Double) = NullDbl Or Me.Fish.Length = 0 Then
            ' Zero is treated like the sentinel, so a stored length of 0 appears blank and is
            ' saved back as NullDec.
            LengthTextbox.Text = ""
        Else
            LengthTextbox.Text = Me.Fish.Length
        End If
        'GirthTextbox
        If CType(Me.Fish.Girth, Double) = NullDbl Or Me.Fish.Girth = 0 Then
            GirthTextbox.Text = ""
        Else
            GirthTextbox.Text = Me.Fish.Girth
        End If

        'PredatorComboBox
        PredatorComboBox.Items.Clear()
        PredatorComboBox.Items.Add("Seal")
        PredatorComboBox.Items.Add("Sea Lion")
        PredatorComboBox.Items.Add("Shark")
        PredatorComboBox.Items.Add("Other")
        ' Text is assigned instead of an index, so the stored predator is matched by its text.
        PredatorComboBox.Text = Me.Fish.Preditor

        'PiecesTextbox
        If Me.Fish.Pieces = 0 Then
            ' Pieces, traps and soak all show blank for both 0 and NullInt. On save a blank
            ' becomes NullInt, so a stored 0 comes back as NullInt.
            PiecesTextbox.Text = ""
        ElseIf Me.Fish.Pieces = NullInt Then
            PiecesTextbox.Text = ""
        Else
            PiecesTextbox.Text = Me.Fish.Pieces
        End If
        'TrapsTextbox
        If Me.Fish.Traps = 0 Then
            TrapsTextbox.Text = ""
        ElseIf Me.Fish.Traps = NullInt Then
            TrapsTextbox.Text = ""
        Else
            TrapsTextbox.Text = Me.Fish.Traps
        End If

        'SoakTextbox
        If Me.Fish.Soak = 0 Then
            SoakTextbox.Text = ""
        ElseIf Me.Fish.Soak = NullInt Then
            SoakTextbox.Text = ""
        Else
            SoakTextbox.Text = Me.Fish.Soak
        End If

        'SpeciesNameComboBox
        Dim SB As New SpeciesBroker
        Dim SpeciesList As List(Of Species) = SB.GetRecords(True, "")
        ' The four shellfish names tested by IsShellfish are added after the broker's records so
        ' they can always be chosen. All four share one species code.
        SpeciesList.Add(New Species("Dungeness", "XKG"))
        SpeciesList.Add(New Species("Rock", "XKG"))
        SpeciesList.Add(New Species("Shrimp", "XKG"))
        SpeciesList.Add(New Species("Prawn", "XKG"))

        'Add the species to the combobox
        SpeciesNameComboBox.Items.Clear()

        For index As Integer = 0 To SpeciesList.Count - 1
            SpeciesNameComboBox.Items.Add(SpeciesList(index))
            If SpeciesList(index).SpeciesName = Me.Fish.SpeciesName Then
                ' Setting SelectedIndex fires SpeciesNameComboBox_SelectedIndexChanged, and the
                ' last matching name wins. Example: loading a Dungeness record sets the weight
                ' first, then this selection sees PreviousSpeciesName "" (not shellfish) and
                ' blanks weight, length, girth and predator. If no name matches, nothing is
                ' selected and the enabled state stays as designed.
                SpeciesNameComboBox.SelectedIndex = index
            End If
        Next

        'MarkedComboBox
        MarkedComboBox.Items.Clear()
        MarkedComboBox.Items.Add("")
        MarkedComboBox.Items.Add("Unknown")
        MarkedComboBox.Items.Add("Marked")
        MarkedComboBox.Items.Add("Unmarked")
        ' This runs after the species selection, so the marked value is not cleared by the
        ' shellfish switch.
        MarkedComboBox.Text = Me.Fish.Marked

        ' The control assignments above raise change events that enable Save, so it is turned off
        ' last to show no unsaved edits.
        SaveToolStripButton.Enabled = False
    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' Save stays enabled after a failed attempt, so the user can correct the fields and retry.
        If SaveForm() Then
            SaveToolStripButton.Enabled = False
        End If
    End Sub

    Private Sub SpeciesNameComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpeciesNameComboBox.SelectedIndexChanged
        If SpeciesNameComboBox.SelectedItem IsNot Nothing Then
            If IsShellfish(SpeciesNameComboBox.Text) = True Then
                'Set status of other dropdown boxes
                TrapsTextbox.Enabled = True
                SoakTextbox.Enabled = True
                PiecesTextbox.Enabled = True

                WeightTextbox.Enabled = False
                ReleasedComboBox.Enabled = False
                MarkedComboBox.Enabled = False
                LengthTextbox.Enabled = False
                GirthTextbox.Enabled = False
                PredatorComboBox.Enabled = False

                ' Values are cleared only when crossing from non-shellfish to shellfish. Going
                ' from Dungeness to Prawn keeps what was entered.
                If IsShellfish(PreviousSpeciesName) = False Then
                    WeightTextbox.Text = ""
                    ' "False" is the only Released value IsValid accepts for shellfish.
                    ReleasedComboBox.Text = "False"
                    MarkedComboBox.SelectedItem = Nothing
                    LengthTextbox.Text = ""
                    GirthTextbox.Text = ""
                    PredatorComboBox.SelectedItem = Nothing
                End If
            Else
                'Set status of other dropdown boxes
                TrapsTextbox.Enabled = False
                SoakTextbox.Enabled = False
                PiecesTextbox.Enabled = False

                WeightTextbox.Enabled = True
                ReleasedComboBox.Enabled = True
                MarkedComboBox.Enabled = True
                LengthTextbox.Enabled = True
                GirthTextbox.Enabled = True
                PredatorComboBox.Enabled = True

                ' Shellfish counts are cleared only when leaving a shellfish species, so fin-fish
                ' edits between fin-fish species are kept.
                If IsShellfish(PreviousSpeciesName) = True Then
                    TrapsTextbox.Text = ""
                    SoakTextbox.Text = ""
                    PiecesTextbox.Text = ""
                End If
            End If

            'Set the previous species name
            PreviousSpeciesName = SpeciesNameComboBox.Text
        Else
            ' With nothing selected, the next selection is treated as coming from a non-shellfish
            ' species.
            PreviousSpeciesName = ""
        End If
        ' This also runs for selections made during load, which is why Load disables Save
        ' afterwards.
        SaveToolStripButton.Enabled = True
    End Sub

    Private Function IsShellfish(ByVal SpeciesName As String) As Boolean
        ' Matches the exact, case-sensitive names added in Load. Any other text, including "",
        ' counts as non-shellfish.
        If SpeciesName = "Dungeness" Or SpeciesName = "Rock" Or SpeciesName = "Prawn" Or SpeciesName = "Shrimp" Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function IsValid() As Boolean
        Dim Valid As Boolean = True
        ' Accepts 1 to 6 integer digits with an optional 1 to 2 decimal places. "123.45" and "7"
        ' pass. "1234567", ".5", "1." and "1.234" fail.
        Dim ValidDecimal As New Regex("^\d{1,6}($|\.\d{1,2}$)")
        ' Matches digits only, and it also matches the empty string, so a blank count passes.
        Dim ValidNumber As New Regex("^\d*$")

        'SpeciesNameComboBox - not null
        If SpeciesNameComboBox.SelectedItem Is Nothing OrElse SpeciesNameComboBox.Text = "" Then
            SpeciesNameComboBox.BackColor = Color.Pink
            Valid = False
        Else
            SpeciesNameComboBox.BackColor = Color.White
        End If

        'WeightTextbox - 6,2 decimal format
        If IsShellfish(SpeciesNameComboBox.Text) = False AndAlso Not ValidDecimal.IsMatch(WeightTextbox.Text.Trim()) AndAlso WeightTextbox.Text.Trim() <> "" Then
            WeightTextbox.BackColor = Color.Pink
            Valid = False
        Else
            WeightTextbox.BackColor = Color.White
        End If

        'ReleasedComboBox - 
        If IsShellfish(SpeciesNameComboBox.Text) AndAlso ReleasedComboBox.Text <> "False" Then
            ReleasedComboBox.BackColor = Color.Pink
            Valid = False
        Else
            ReleasedComboBox.BackColor = Color.White
        End If

        'LengthTextbox - decimal format
        If LengthTextbox.Text.Trim() <> "" And Not ValidDecimal.IsMatch(LengthTextbox.Text.Trim()) Then
            LengthTextbox.BackColor = Color.Pink
            Valid = False
        Else
            LengthTextbox.BackColor = Color.White
        End If

        'GirthTextbox - decimal format
        If GirthTextbox.Text.Trim() <> "" And Not ValidDecimal.IsMatch(GirthTextbox.Text.Trim()) Then
            GirthTextbox.BackColor = Color.Pink
            Valid = False
        Else
            GirthTextbox.BackColor = Color.White
        End If

        'PiecesTextbox - number
        If Not ValidNumber.IsMatch(PiecesTextbox.Text.Trim()) Then
            PiecesTextbox.BackColor = Color.Pink
            Valid = False
        Else
            PiecesTextbox.BackColor = Color.White
        End If

        'SoakTextbox - number
        If Not ValidNumber.IsMatch(SoakTextbox.Text.Trim()) Then
            SoakTextbox.BackColor = Color.Pink
            Valid = False
        Else
            SoakTextbox.BackColor = Color.White
        End If

        'TrapsTextbox
        If Not ValidNumber.IsMatch(TrapsTextbox.Text.Trim()) Then
            TrapsTextbox.BackColor = Color.Pink
            Valid = False
        Else
            TrapsTextbox.BackColor = Color.White
        End If

        ' Every check runs without returning early, so all invalid fields are coloured pink at
        ' once.
        Return Valid
    End Function

    ''' <summary>
    ''' Returns True only when validation passes and UpdateRecord reports success. In every other
    ''' case the user sees a message and the result is False.
    ''' </summary>
    Private Function SaveForm() As Boolean
        'Set the error icon for the message form
        MessageForm.Icon = System.Drawing.SystemIcons.Error

        'validate form
        If IsValid() Then
            'Save changes to data store/file
            Dim FB As New FishBroker
            Dim Success = False
            Dim Piece, Soak As Integer
            Dim Traps As Integer
            Dim Weight, Length, Girth As Decimal

            If WeightTextbox.Text.Trim <> "" Then
                ' The string is converted to Decimal implicitly. This relies on IsValid having
                ' accepted the text, and a blank becomes the NullDec sentinel.
                Weight = WeightTextbox.Text.Trim
            Else
                Weight = NullDec
            End If

            'Length
            If LengthTextbox.Text.Trim <> "" Then
                Length = LengthTextbox.Text.Trim
            Else
                Length = NullDec
            End If

            'Girth
            If GirthTextbox.Text.Trim <> "" Then
                Girth = GirthTextbox.Text.Trim
            Else
                Girth = NullDec
            End If

            'Pieces
            Piece = NullInt
            ' Piece starts as NullInt, so a blank box saves as the sentinel. Otherwise the
            ' digit-only text is converted to Integer.
            If PiecesTextbox.Text.Trim <> "" Then
                Piece = PiecesTextbox.Text.Trim
            End If

            'Traps
            Traps = NullInt
            If TrapsTextbox.Text.Trim <> "" Then
                Traps = TrapsTextbox.Text.Trim
            End If

            'Soak
            Soak = NullInt
            If SoakTextbox.Text.Trim <> "" Then
                Soak = SoakTextbox.Text.Trim
            End If

            ' Name and code come from the selected Species object. CBool works because Released
            ' holds "True" or "False", and the remaining arguments are the Fish's fields as
            ' loaded.
            Success = FB.UpdateRecord(CType(SpeciesNameComboBox.SelectedItem, Species).SpeciesName, CType(SpeciesNameComboBox.SelectedItem, Species).SpeciesCode, Weight, PredatorComboBox.Text, CBool(ReleasedComboBox.Text), MarkedComboBox.Text, Length, Girth, Piece, Soak, Traps, Me.Fish.GPSReadTime, Me.Fish.HorizontalAccuracy, Me.Fish.VerticalAccuracy, Me.Fish.StatArea, Me.Fish.SubArea, Me.Fish.Sex, Me.Fish.HeadTagNumber, Me.Fish.DNANumber, Me.Fish.ScaleBookNumber, Me.Fish.ScaleNumber, Me.Fish.FleshColor, Me.Fish.Otolith, Me.Fish.TripID, Me.Fish.FishID)
            ' On failure the message is shown, but the home page is still reloaded below before
            ' False is returned.
            If Not Success Then
                MessageForm.Message = "There was an error saving the information."
                MessageForm.Details = ""
                MessageForm.ShowDialog(Me)
            End If

            'Reload the home page
            HomePageForm.ReloadHomePage()

            Return Success
        Else
            ' No broker call is made. The pink fields show the user which inputs to correct.
            MessageForm.Message = "There is an error with the required fields."
            MessageForm.Details = ""
            MessageForm.ShowDialog(Me)
        End If
        Return False
    End Function

    Private Sub LodgeNameTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub TripStartTimePicker_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub DeviceTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveToolStripButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Each edit handler re-enables Save so the toolbar shows there are unsaved changes.
    ''' </summary>
    Private Sub WeightTextbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WeightTextbox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub ReleasedComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReleasedComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub MarkedComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkedComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub LengthTextbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LengthTextbox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub GirthTextbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GirthTextbox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub PiecesTextbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiecesTextbox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub PredatorComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PredatorComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub SoakTextbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoakTextbox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub TrapsTextbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrapsTextbox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub
End Class
