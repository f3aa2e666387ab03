' Turns one reader row of species_name, module_name and display_order into a ModuleSpecies,
' leaving the caller to position the reader.
Imports System.Data.SQLite

Public Class ModuleSpeciesBroker
    Inherits RelationalBroker

    Private Function GetModuleSpecies(ByVal reader As SQLiteDataReader) As ModuleSpecies
        Dim modsp As New ModuleSpecies
        With modsp
            .SpeciesName = reader("species_name").ToString()
            .ModuleName = reader("module_name").ToString()
            ' A null display_order is stored as NullInt instead of being assigned as DBNull to the
            ' order.
            If reader("display_order") Is DBNull.Value Then
                .DisplayOrder = NullInt
            Else
                .DisplayOrder = reader("display_order")
            End If
        End With
        Return modsp
    End Function
End Class
