''' <summary>
''' Gathers the fixed text for validation, save, export, import, delete, printing and activation
''' outcomes as public string constants, plus one function that builds the import version-mismatch
''' text from two labels at run time. A VB Module's members are shared and visible without naming
''' the module, so any code in the project can refer to these names directly.
''' </summary>
Module RecMessages
#Region "Error Messages"
    ''' <summary>
    ''' Constants whose names end in Decision are phrased as yes/no questions, while the rest report
    ''' an outcome or a missing input.
    ''' </summary>
    Public Const Msg_NotValid As String = "There is an error with the required fields."
    Public Const Msg_SuccessfulSave As String = "The information was saved successully."
    Public Const Msg_UnsuccessfulSave As String = "There was an error saving the information."
    Public Const Msg_SuccessfulExport As String = "The data was exported successfully."
    Public Const Msg_UnsuccessfulExport As String = "The data could not be exported"
    Public Const Msg_NoDataExport As String = "There is no data to export."
    Public Const Msg_NoLodge As String = "You have not entered a lodge."
    Public Const Msg_NoLicence As String = "Please enter an Experimental Recreational Licence.  Click Details for more information."
    Public Const Msg_DatabaseExportError As String = "There was an error exporting the database."
    Public Const Msg_NotValidDatabase As String = "The file is not a valid BRAVETRA Recreational ELog database."
    Public Const Msg_DifferentAmountHalibutQuota As String = "Same number of sample data for halibut quota kept must be entered."
    Public Const Msg_DatabaseImportError As String = "There was an error importing the database."
    Public Const Msg_InformationChangedDecision As String = "The information on the page has changed, do you want to save?"
    Public Const Msg_HalibutLicenceRequired As String = "You need a halibut licence to enter Halibut Quota information."
    Public Const Msg_NoLicenceDetails As String = "To enter Recreational Halibut Data at least one licence needs to be entered.  To enter licences go to Tools -> Manage -> Licences."
    Public Const Msg_ErrorPrintingLabels As String = "There was an error printing the Fish Pieces' Labels."
    Public Const Msg_DeleteTripDecision As String = "Are you sure you want to delete the selected trip?"
    Public Const Msg_DeleteTripFisheryDecision As String = "Are you sure you want to delete the selected trip fishery?"
    Public Const Msg_DeleteCatchDecision As String = "Are you sure you want to delete the selected catch?"
    Public Const Msg_DeleteReleaseDecision As String = "Are you sure you want to delete the selected release?"
    Public Const Msg_DeleteBioDataDecision As String = "Are you sure you want to delete the selected Bio Data?"
    ''' <summary>
    ''' vbNewLine is itself a constant, so this concatenation is still fixed at compile time, and
    ''' the message shows as two lines: the failure, then the rule that catches must be deleted
    ''' first.
    ''' </summary>
    Public Const Msg_ErrorDeletingTrip As String = "There was an error deleting the trip." & vbNewLine & "You must delete all the catches for the trip before deleting the trip."
    Public Const Msg_ErrorDeleting As String = "There was an error deleting the information from the database."
    Public Const Msg_ReportCouldNotBeCreated As String = "The report could not be created"
    Public Const Msg_ErrorRestoringDefault As String = "There was an error restoring the default values."
    Public Const Msg_TripDeletedSuccessfully As String = "The trip was deleted successfully"
    Public Const Msg_ErrorDeletingTripAndCatches As String = "There was an error deleting the trip"
    ''' <summary>
    ''' The two conflict rules differ: for most species the Biological Data counts may be lower than
    ''' the catch table's kept/released values, but for halibut they must match exactly, and halibut
    ''' rows also need a round weight.
    ''' </summary>
    Public Const Msg_ConflictBioDataAndCatch As String = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Ground fish/Shellfish/Other Species table for corresponding species."
    Public Const Msg_ConflictBioDataAndHalibut As String = "Number of species kept/released in Biological Data table must be equal to the kept/released value for Halibut in Ground fish/Shellfish/Other Species table."
    Public Const Msg_InvalidBioDataforHalibut As String = "Round weight is required for halibut."
    Public Const Msg_ConflictBioDataAndSalmon As String = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
    Public Const Msg_UnsuccessfulActivation As String = "Unable to activate the BRAVETRA Rec ELog 1.0.  View Details for further information."

    ''' <summary>
    ''' This is a function rather than a Const because it embeds run-time labels. For example,
    ''' labels "1.0" and "1.1" give the fixed first line, a line break, then "The current version of
    ''' the program is 1.0 and the database to be imported is version 1.1." The &amp; operator joins
    ''' a Nothing label as empty text.
    ''' </summary>
    Public Function Msg_VersionsNotEqual(ByVal LocalVersionLabel As String, ByVal ImportVersionLabel As String) As String
        Return "The database cannot be imported." & vbNewLine & _
                "The current version of the program is " & LocalVersionLabel & " and the database to be imported is version " & _
                ImportVersionLabel & "."
    End Function

#End Region

End Module
