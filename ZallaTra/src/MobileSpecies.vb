Imports System.Text

''' <summary>
''' Produces the script for SpeciesBroker, which lists every species with a flag marking those
''' chosen in setup_species_other.
''' </summary>
Public Class MobileSpecies
    Implements MobileBrokerInterface

    ''' <summary>
    ''' Builds the SpeciesBroker constructor as script text: GetSpecies maps one row, and the text
    ''' from GetRecords is spliced in as a second property of the same constructor.
    ''' </summary>
    Public Function GetJS() As String Implements MobileBrokerInterface.GetJS
        Dim SB As New StringBuilder("")

        With SB
            .AppendLine("function SpeciesBroker() {")
            .AppendLine("   this.GetSpecies = function(row) {")
            .AppendLine("                       var Species = new Object();")
            .AppendLine("                       Species.SpeciesName = row.species_name;")
            .AppendLine("                       Species.SpeciesCode = row.species_code;")
            .AppendLine("                       Species.SpeciesGroup = row.species_group;")
            ' Checked is true only for 1. The query supplies 0 for species that were not
            ' chosen.
            .AppendLine("                       Species.Checked = (row.checked == 1);")
            .AppendLine("                       return Species;")
            .AppendLine("                      };")
            ' GetRecords returns a function expression ending in a line break, so the semicolon
            ' appended here closes the assignment in the generated script.
            .AppendLine("   this.GetRecords = " & GetRecords() & ";")
            .AppendLine("}")
        End With

        Return SB.ToString()
    End Function

    Public Shared Function GetRecords() As String
        Dim SB As New StringBuilder("")

        With SB
            ' The generated function has no return statement, so it yields undefined at once, and
            ' the list reaches the caller only through ResultFunction after the query finishes.
            .AppendLine("function(ResultFunction) {")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' The LEFT JOIN keeps every species row, and COALESCE turns a missing match into
            ' 0. A name listed twice in setup_species_other returns that species twice.
            .AppendLine("               'SELECT species.*, COALESCE(tmp.checked, 0) AS checked ' + ")
            .AppendLine("               'FROM species LEFT JOIN (SELECT species_name, 1 AS checked FROM setup_species_other) tmp ' + ")
            ' With no ORDER BY, rows come back in whatever order the database gives.
            .AppendLine("                                   'ON tmp.species_name = species.species_name', ")
            .AppendLine("               [], ")
            ' A new SpeciesBroker is created for each result set so that its GetSpecies can map
            ' rows. An empty species table still calls ResultFunction, with an empty array.
            .AppendLine("               function(transaction, results) {")
            .AppendLine("                   var speciesBroker = new SpeciesBroker();")
            .AppendLine("                   var speciesList = new Array();")
            .AppendLine("                   for(var i = 0; i < results.rows.length; i++) {")
            .AppendLine("                       var row = results.rows.item(i);")
            .AppendLine("                       speciesList[i] = speciesBroker.GetSpecies(row);")
            .AppendLine("                   }")
            .AppendLine("                   ResultFunction(speciesList);")
            .AppendLine("               }, ")
            ' errorHandler is a free name resolved from the surrounding script. When the query
            ' fails, ResultFunction is never called.
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With

        Return SB.ToString()
    End Function

    ''' <summary>
    ''' Fixed lowercase name reported through MobileBrokerInterface. It does not depend on GetJS.
    ''' </summary>
    Public Function GetName() As String Implements MobileBrokerInterface.GetName
        Return "mobilespecies"
    End Function
End Class
