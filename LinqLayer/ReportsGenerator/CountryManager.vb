Imports System.Data.SqlClient

''' <summary>Country names by ID (valTblCountries).</summary>
Public NotInheritable Class CountryManager
    Private Sub New()
    End Sub

    Public Shared Function GetCountryName(countryID As Integer) As String
        Dim row = ScalarConnection.DRow("SELECT fldCountry FROM valTblCountries WHERE fldCountryID = @id", New SqlParameter("@id", countryID))
        Return If(row Is Nothing, String.Empty, CStr(Utility.nz(row(0), String.Empty)))
    End Function
End Class
