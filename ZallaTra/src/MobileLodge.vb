''' <summary>
''' Emits JavaScript for the lodge record in the local lodge table and for obtaining its party code.
''' GetLodge maps a row to an object, GetRecord reads it and UpdateToSurvey renames it. The
''' party-code methods form a chain: UpdatePartyCode checks the stored code and, when it is missing,
''' GetPartyCodeFromCrest posts a CreateParty request to the server, after which
''' UpdatePartyCodeRecord writes the returned code back. Each branch of that chain ends in
''' GoodUpdate or BadUpdate. The chain also reads PartyType, PartyRole, ContactInfo, GuidesToSync
''' and LodgeName from localStorage.
''' </summary>
Public Class MobileLodge : Implements MobileBrokerInterface

    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            ' Global that GetRecord overwrites; the var inside GetLodge is a separate local and
            ' does not touch it.
            .AppendLine("var NewLodge;")
            .AppendLine("function GetLodge(row)")
            .AppendLine("{")
            .AppendLine("   var NewLodge = new Object();")
            .AppendLine("   NewLodge.LodgeName = row.lodge_name;")
            .AppendLine("   NewLodge.ContactName = row.contact_name;")
            .AppendLine("   NewLodge.ContactPhone = row.contact_phone;")
            .AppendLine("   NewLodge.Comments = row.comments;")
            .AppendLine("   NewLodge.UniqueKey = row.unique_key;")
            .AppendLine("   NewLodge.PartyCode = row.party_code;")
            .AppendLine("   return NewLodge;")
            .AppendLine("}")
            .AppendLine("function LodgeBroker() {")
            ' Refers to the global GetRecord function declaration appended after the constructor;
            ' function declarations are hoisted within the script, so the reference resolves when
            ' LodgeBroker runs.
            .AppendLine("   this.GetRecord = GetRecord;")
            .AppendLine("   this.UpdateToSurvey = " & _
                        UpdateToSurvey() & ";")
            .AppendLine("   this.UpdatePartyCode = " & _
                                GetUpdatePartyCode() & ";")
            .AppendLine("   this.GetPartyCodeFromCrest = " & _
                                GetPartyCodeFromCrest() & ";")
            .AppendLine("   this.UpdatePartyCodeRecord = " & _
                                GetUpdatePartyCodeRecord() & ";")
            .AppendLine("}")
            .AppendLine(GetRecord())
        End With
        Return ReturnString.ToString
    End Function

    ''' <summary>
    ''' Gets the javascript function to get a lodge record
    ''' </summary>
    ''' <returns>A script to get the record of the function.</returns>
    ''' <remarks></remarks>
    Private Shared Function GetRecord() As String
        ' Assigns each row to the global NewLodge, so the callback gets the last row. With an
        ' empty table it gets whatever NewLodge held from an earlier call, or undefined on the
        ' first call.
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function GetRecord(ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM lodge;', ")
            .AppendLine("               [],")
            .AppendLine("               function (transaction, result) {")
            .AppendLine("                   for (var i=0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       NewLodge = GetLodge(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(NewLodge);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler ")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ReturnString.ToString
    End Function

    ''' <summary>
    ''' Gets the update to survey javascript method.  Most importantly sets the lodge name.
    ''' </summary>
    ''' <returns>The method as a string.</returns>
    ''' <remarks></remarks>
    Private Shared Function UpdateToSurvey() As String
        ' Renames the lodge rows whose lodge_name equals LodgeNameOld. If none match, the
        ' statement still succeeds with no rows changed and GoodUpdate runs. GoodUpdate and
        ' BadUpdate receive executeSql's callback arguments.
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function (LodgeName, LodgeNameOld, GoodUpdate, BadUpdate){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'UPDATE lodge SET lodge_name = ? WHERE lodge_name = ?;',")
            .AppendLine("               [LodgeName, LodgeNameOld],")
            .AppendLine("               GoodUpdate, ")
            .AppendLine("               BadUpdate")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return ReturnString.ToString
    End Function

    ''' <summary>
    ''' Writes PartyCode to the row named LodgeName; this is the last step of the party-code chain
    ''' and is reached from GetPartyCodeFromCrest.
    ''' </summary>
    Private Shared Function GetUpdatePartyCodeRecord() As String
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function(PartyCode, LodgeName, GoodUpdate, BadUpdate) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' Errors from this update are shown in an alert, then BadUpdate runs.
            .AppendLine("               'UPDATE lodge SET party_code = ? WHERE lodge_name = ?;', ")
            .AppendLine("               [PartyCode, LodgeName], ")
            .AppendLine("               GoodUpdate, ")
            .AppendLine("               function(transaction, error){alert(error.message); BadUpdate();}")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return ReturnString.ToString
    End Function


    ''' <summary>
    ''' Decides from the last row of lodge whether a party code must be fetched. Example: a
    ''' party_code of '57' calls GoodUpdate at once; an empty code with any PartyType other than
    ''' 'Individual' and no lodge name calls BadUpdate; an empty code with PartyType 'Individual'
    ''' looks up by localStorage.GuidesToSync; any other type with a lodge name looks up by that
    ''' name.
    ''' </summary>
    Private Shared Function GetUpdatePartyCode() As String
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function (GoodUpdate, BadUpdate) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT party_code, lodge_name FROM lodge;', ")
            .AppendLine("               [], ")
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var PartyCode = null;")
            .AppendLine("                   var LodgeName = null;")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       PartyCode = row.party_code;")
            .AppendLine("                       LodgeName = row.lodge_name;")
            .AppendLine("                   }")
            ' A code that is null or empty counts as missing; localStorage values are strings, so
            ' PartyType is compared as text.
            .AppendLine("                   if (PartyCode != null && PartyCode != '') {")
            .AppendLine("                       GoodUpdate();")
            .AppendLine("                   } else if(localStorage.PartyType != 'Individual' && (LodgeName == null || LodgeName == '')) {")
            .AppendLine("                       BadUpdate();")
            .AppendLine("                   } else {")
            .AppendLine("                       var lodgeBroker = new LodgeBroker();")
            .AppendLine("                       if(localStorage.PartyType == 'Individual') {")
            .AppendLine("                           lodgeBroker.GetPartyCodeFromCrest(localStorage.GuidesToSync, GoodUpdate, " &
                                                                                    "BadUpdate);")
            .AppendLine("                       } else {")
            .AppendLine("                           lodgeBroker.GetPartyCodeFromCrest(LodgeName, GoodUpdate, BadUpdate);")
            .AppendLine("                       }")
            .AppendLine("                   }")
            .AppendLine("               },")
            .AppendLine("               function(transaction, error){alert('Get error:' + error.message); BadUpdate();}")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return ReturnString.ToString
    End Function

    ''' <summary>
    ''' POSTs a CreateParty request, carrying the lookup code and party details from localStorage,
    ''' through jQuery's $.ajax, and handles the outcome with the done and fail handlers on the
    ''' returned request object.
    ''' </summary>
    Private Shared Function GetPartyCodeFromCrest() As String
        Dim ReturnString As New System.Text.StringBuilder("")
        With ReturnString
            .AppendLine("function (LodgeName, GoodUpdate, BadUpdate) {")
            .AppendLine("   var Request = $.ajax({url: 'Crest.php', ")
            .AppendLine("                         type: 'POST', ")
            .AppendLine("                         data: {action: 'CreateParty', ")
            .AppendLine("                                LookupCode: LodgeName, ")
            .AppendLine("                                PartyType: localStorage.PartyType, ")
            .AppendLine("                                PartyRole: localStorage.PartyRole, ")
            .AppendLine("                                ContactInfo: localStorage.ContactInfo}")
            .AppendLine("                         });")
            ' The response counts as a party code only if it is non-empty and parseInt of it
            ' loosely equals the text: '123' passes because 123 == '123', while '12a' fails
            ' because '12a' converts to NaN. Any other response is shown in an alert as the
            ' server's message. The code is stored against localStorage.LodgeName rather than the
            ' LodgeName argument, which for individuals holds GuidesToSync.
            .AppendLine("   Request.done(function(PartyCode) {var lodgeBroker = new LodgeBroker(); if(PartyCode != '' && " &
                                            "parseInt(PartyCode) == " &
                                            "PartyCode) {  lodgeBroker.UpdatePartyCodeRecord(PartyCode, localStorage.LodgeName, GoodUpdate, " &
                                            "BadUpdate);} else {alert(PartyCode); BadUpdate();}});")
            ' A network or HTTP failure shows a fixed alert and ends the chain with BadUpdate.
            .AppendLine("   Request.fail(function(jqXHR, textStatus) {alert('Crest error'); BadUpdate();});")
            .AppendLine("}")
        End With

        Return ReturnString.ToString
    End Function

#Region "Sync Methods"

    ' Not needed.  Use LodgeGuide when up and online.
#End Region
    ''' <summary>
    ''' Fixed key this broker reports through MobileBrokerInterface.
    ''' </summary>
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobilelodge"
    End Function
End Class
