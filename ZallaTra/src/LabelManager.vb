''' <summary>
''' Prints a cooler label for a client's catch on the first DYMO printer found. Both methods load
''' the same CoolerLabel.label template from the application folder. Each takes the lodge name from
''' the first record LodgeBroker returns, fills in client details, and spreads the fish list across
''' the catch_1, catch_2 and catch_3 fields in turn. PrintCoolerLabel works entirely through
''' late-bound COM objects. PrintCoolerRoomLabel uses the COM add-in only to list printers and does
''' the label work through DYMO.Label.Framework. Any exception is written with LogException and
''' turned into a False return.
''' </summary>
Public Class LabelManager

    ''' <summary>
    ''' Fills and prints one label for the given client id. It returns the result of the add-in's
    ''' Print call, or False if any step throws.
    ''' </summary>
    Public Function PrintCoolerLabel(ByVal ClientID As Integer, ByVal TabletFishList As List(Of TabletFish)) As Boolean
        Try
            ' Late-bound CreateObject calls need the DYMO COM components to be registered. If one
            ' is missing, the exception lands in the Catch block and the method returns False.
            Dim Dymo As Object = CreateObject("Dymo.Dymoaddin")
            Dim Label As Object = CreateObject("Dymo.Dymolabels")

            ' GetApplicationPath is concatenated directly with the file name, so it must already
            ' end with a separator.
            Dim LabelPath As String = GetApplicationPath() & "CoolerLabel.label"

            Dymo.Open(LabelPath)

            Dim PrinterNames As String = Dymo.GetDymoPrinters
            ' GetDymoPrinters returns one pipe-delimited string; the first name after splitting is
            ' the printer selected.
            Dim PrinterNameArray() As String = PrinterNames.Split("|")


            If PrinterNameArray.Length > 0 Then
                Dymo.SelectPrinter(PrinterNameArray(0))

            End If

            Dim LodgeBroker As New LodgeBroker
            Dim ThisLodgeObject As Lodge = LodgeBroker.GetRecords()(0)

            Dim ClientBroker As New ClientBroker
            Dim ThisClient As Client = ClientBroker.GetRecord(ClientID)

            Label.SetField("first_name", ThisClient.FirstName)
            Label.SetField("last_name", ThisClient.LastName)
            Label.SetField("trip_start_date", ThisClient.StartDate.ToLongDateString)
            Label.SetField("licence_number", ThisClient.LicenseNumber)
            Label.SetField("lodge_name", ThisLodgeObject.LodgeName)

            Dim CatchOne As String = ""
            Dim CatchTwo As String = ""
            Dim CatchThree As String = ""

            Dim count As Integer = 0

            ' Fish are dealt out round-robin because count cycles 0, 1, 2 through Mod 3. With five
            ' fish, fish 1 and 4 go to catch_1, fish 2 and 5 to catch_2, and fish 3 to catch_3.
            ' Each entry ends with a newline, so a field holds one "species - weight" line per
            ' fish.
            For Each ThisFish In TabletFishList
                If count = 0 Then
                    CatchOne = CatchOne & ThisFish.SpeciesName & " - " & ThisFish.Weight & vbNewLine
                ElseIf count = 1 Then
                    CatchTwo = CatchTwo & ThisFish.SpeciesName & " - " & ThisFish.Weight & vbNewLine
                Else
                    CatchThree = CatchThree & ThisFish.SpeciesName & " - " & ThisFish.Weight & vbNewLine
                End If
                count = (count + 1) Mod 3
            Next

            Label.SetField("catch_1", CatchOne)
            Label.SetField("catch_2", CatchTwo)
            Label.SetField("catch_3", CatchThree)

            ' Whatever the add-in's Print call returns is converted to the Boolean result.
            Return Dymo.Print(1, True)

        Catch ex As Exception
            LogException(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Room variant: finds the client from the room number and the first fish's id, then prints
    ''' occupant-style text to the first listed printer.
    ''' </summary>
    Public Function PrintCoolerRoomLabel(ByVal RoomNumber As String, ByVal TabletFishList As List(Of TabletFish)) As Boolean
        Try


            ' An empty list returns True without printing. The check must come first because the
            ' client lookup below reads TabletFishList(0).
            If TabletFishList.Count = 0 Then
                Return True
            End If

            Dim DymoAddin As Object = CreateObject("Dymo.Dymoaddin")

            Dim LabelPath As String = GetApplicationPath() & "CoolerLabel.label"

            ' The template is opened through the DYMO framework. From here on the COM add-in is
            ' used only to list and select printers.
            Dim ThisLabel As DYMO.Label.Framework.ILabel = DYMO.Label.Framework.Label.Open(LabelPath)


            Dim PrinterNames As String = DymoAddin.GetDymoPrinters
            Dim PrinterNameArray() As String = PrinterNames.Split("|")


            If PrinterNameArray.Length > 0 Then
                DymoAddin.SelectPrinter(PrinterNameArray(0))

            End If

            Dim LodgeBroker As New LodgeBroker
            Dim ThisLodgeObject As Lodge = LodgeBroker.GetRecords()(0)

            Dim ClientBroker As New ClientBroker
            Dim ThisClient As Client = ClientBroker.GetRecordByRoomFishID(RoomNumber, TabletFishList(0).FishID)

            ' These calls overwrite the template's static captions so that the label reads as an
            ' occupants and room label.
            ThisLabel.SetObjectText("TEXT", "Occupants: ")
            ThisLabel.SetObjectText("TEXT_1", "")
            ThisLabel.SetObjectText("TEXT__1", "Room #:")

            ' ObjectBounds is only reachable through IDieCutLabel. first_name keeps its X, Y and
            ' height, and its width grows 2.5 times, so a width of 100 becomes 250.
            Dim ThisDieCutLabel As DYMO.Label.Framework.IDieCutLabel = ThisLabel
            Dim firstNameRect As DYMO.Label.Framework.IRect = ThisDieCutLabel.ObjectBounds("first_name")
            ThisDieCutLabel.ObjectBounds("first_name") = New DYMO.Label.Framework.Rect(firstNameRect.X, _
                firstNameRect.Y, firstNameRect.Width * 2.5, firstNameRect.Height)

            ThisLabel.SetObjectText("first_name", ThisClient.FirstName)
            ' last_name is blanked, so only the first name appears in the widened field.
            ThisLabel.SetObjectText("last_name", "")
            ThisLabel.SetObjectText("trip_start_date", ThisClient.StartDate.ToLongDateString)
            ' The licence_number field receives the client's TagNumber here, not LicenseNumber as
            ' in PrintCoolerLabel.
            ThisLabel.SetObjectText("licence_number", ThisClient.TagNumber)
            ThisLabel.SetObjectText("lodge_name", ThisLodgeObject.LodgeName)

            Dim CatchOne As String = ""
            Dim CatchTwo As String = ""
            Dim CatchThree As String = ""

            Dim count As Integer = 0

            For Each ThisFish In TabletFishList
                If count = 0 Then
                    CatchOne = CatchOne & ThisFish.SpeciesName & " - " & ThisFish.Weight & vbNewLine
                ElseIf count = 1 Then
                    CatchTwo = CatchTwo & ThisFish.SpeciesName & " - " & ThisFish.Weight & vbNewLine
                Else
                    CatchThree = CatchThree & ThisFish.SpeciesName & " - " & ThisFish.Weight & vbNewLine
                End If
                count = (count + 1) Mod 3
            Next

            ThisLabel.SetObjectText("catch_1", CatchOne)
            ThisLabel.SetObjectText("catch_2", CatchTwo)
            ThisLabel.SetObjectText("catch_3", CatchThree)

            ' Prints by name to the first entry from GetDymoPrinters. The method reports True once
            ' Print returns without throwing.
            ThisLabel.Print(PrinterNameArray(0))

            Return True

        Catch ex As Exception
            LogException(ex.Message)
            Return False
        End Try
    End Function

End Class
