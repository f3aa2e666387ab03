' Generates the script for a SpeciesOtherBroker constructor, which reads, counts and replaces rows
' of setup_species_other through the global Web SQL db object. GetJS writes the row mapper and
' splices in the three function expressions built below. GetRecordsBySpeciesType builds a new
' broker in its callback to reuse that mapper. Reads filter by species_type, but UpdateRecords
' clears the whole table before inserting, so a save must include the rows of every type that
' should remain.
Imports System.Text

Public Class MobileSpeciesOther
    Implements MobileBrokerInterface

    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim SB As New StringBuilder("")

        With SB
            .AppendLine("function SpeciesOtherBroker() {")
            ' Maps species_name, species_code and species_type; unlike the shellfish brokers, it
            ' adds no GetType label.
            .AppendLine("   this.GetSpeciesOther = function(row) {")
            .AppendLine("                               var speciesOther = new Object();")
            .AppendLine("                               speciesOther.SpeciesName = row.species_name;")
            .AppendLine("                               speciesOther.SpeciesCode = row.species_code;")
            .AppendLine("                               speciesOther.SpeciesType = row.species_type;")
            .AppendLine("                               return speciesOther;")
            .AppendLine("                           };")
            .AppendLine("   this.GetRecordCountByType = " & GetRecordCountByType() & ";")
            .AppendLine("   this.GetRecordsBySpeciesType = " & GetRecordsBySpeciesType() & ";")
            .AppendLine("   this.UpdateRecords = " & UpdateRecords() & ";")
            .AppendLine("}")
        End With

        Return SB.ToString()
    End Function

    Private Shared Function GetRecordCountByType() As String
        Dim SB As New StringBuilder("")

        With SB
            .AppendLine("function GetRecordCountByType(SpeciesType, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction){")
            .AppendLine("           transaction.executeSql(")
            ' COUNT(species_name) counts only rows whose name is not null. As an aggregate it
            ' always returns exactly one row, so item(0) always exists and holds 0 when no row has
            ' that type.
            .AppendLine("               'SELECT COUNT(species_name) AS count FROM setup_species_other ' + ")
            .AppendLine("               'WHERE species_type = ?;', ")
            .AppendLine("               [SpeciesType], ")
            .AppendLine("               function(transaction, result){")
            .AppendLine("                   ResultFunction(result.rows.item(0).count);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return SB.ToString()
    End Function

    Private Shared Function GetRecordsBySpeciesType() As String
        Dim SB As New StringBuilder("")

        With SB
            .AppendLine("function GetRecordsBySpeciesType(SpeciesType, ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'SELECT * FROM setup_species_other ' + ")
            .AppendLine("               'WHERE species_type = ?;', ")
            .AppendLine("               [SpeciesType], ")
            ' Calls ResultFunction with one mapped object per matching row, or an empty array when
            ' none match. SQL errors go to errorHandler, and ResultFunction is not called.
            .AppendLine("               function(transaction, result) {")
            .AppendLine("                   var speciesOtherBroker = new SpeciesOtherBroker();")
            .AppendLine("                   var SpeciesOtherList = new Array();")
            .AppendLine("                   for(var i = 0; i < result.rows.length; i++) {")
            .AppendLine("                       var row = result.rows.item(i);")
            .AppendLine("                       SpeciesOtherList[i] = speciesOtherBroker.GetSpeciesOther(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(SpeciesOtherList);")
            .AppendLine("               }, ")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return SB.ToString()
    End Function

    Private Shared Function UpdateRecords() As String
        Dim SB As New StringBuilder("")

        With SB
            ' Replaces the table contents in one transaction, where statements run in the order
            ' they are queued. GoodSave is attached only to the last statement, so it fires once,
            ' after everything before it has succeeded. With three items, the delete and inserts 0
            ' and 1 get null, and insert 2 gets GoodSave. With an empty list, the delete carries
            ' GoodSave and the table is left empty. BadSave is attached to every statement.
            .AppendLine("function(SpeciesOtherList, GoodSave, BadSave) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           if (SpeciesOtherList.length > 0) {")
            .AppendLine("               transaction.executeSql('DELETE FROM setup_species_other;', [], null, BadSave);")
            .AppendLine("           } else {")
            .AppendLine("               transaction.executeSql('DELETE FROM setup_species_other;', [], GoodSave, BadSave);")
            .AppendLine("           }")
            .AppendLine("           for(var i = 0; i < SpeciesOtherList.length; i++) {")
            ' The last index decides which insert carries GoodSave; otherwise the two branches
            ' bind the same three values in column order.
            .AppendLine("               if(i == SpeciesOtherList.length - 1) {")
            .AppendLine("                   transaction.executeSql('INSERT INTO setup_species_other(species_name, species_code, ' +")
            .AppendLine("                                                                          'species_type) ' + ")
            .AppendLine("                                          'VALUES(?, ?, ?);', ")
            .AppendLine("                                          [SpeciesOtherList[i].SpeciesName, SpeciesOtherList[i].SpeciesCode, SpeciesOtherList[i].SpeciesType], ")
            .AppendLine("                                          GoodSave, ")
            .AppendLine("                                          BadSave);")
            .AppendLine("               } else {")
            .AppendLine("                   transaction.executeSql('INSERT INTO setup_species_other(species_name, species_code, ' +")
            .AppendLine("                                                                          'species_type) ' + ")
            .AppendLine("                                          'VALUES(?, ?, ?);', ")
            .AppendLine("                                          [SpeciesOtherList[i].SpeciesName, SpeciesOtherList[i].SpeciesCode, SpeciesOtherList[i].SpeciesType], ")
            .AppendLine("                                          null, ")
            .AppendLine("                                          BadSave);")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return SB.ToString()
    End Function

    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobilespeciesother"
    End Function
End Class
