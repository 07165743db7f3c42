Imports System.Data.SqlClient
Imports C1.Win.C1TrueDBGrid

Namespace Utils
''' <summary>
''' Gives a grid's columns the titles stored in the column-title table (Globals.Spaltendaten).
''' </summary>
Public Class Tabellenspalte

    ''' <summary>
    ''' Sets the caption of each column of daten to the title stored for (sTabelle, column name);
    ''' with bAusblenden the columns without a title are hidden, though they stay in the data.
    ''' </summary>
    Public Sub Spaltentitel_aktualisieren(ByVal grid As C1TrueDBGrid, ByVal sTabelle As String, ByVal daten As DataTable, ByVal bAusblenden As Boolean)
        If Spaltendaten.Rows.Count = 0 Then
            Spaltendaten_laden()
        End If
        For Each col As DataColumn In daten.Columns
            Dim titel As Object = Nothing
            For Each r As DataRow In Spaltendaten.Rows
                If r("Tabelle").ToString = sTabelle And r("Spalte").ToString = col.ColumnName Then
                    titel = r("Titel")
                End If
            Next
            If titel IsNot Nothing Then
                grid.Columns(col.ColumnName).Caption = titel.ToString
            ElseIf bAusblenden Then
                grid.Splits(0).DisplayColumns(col.ColumnName).Visible = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads sp_get_Spaltendaten through its own connection; errors leave the table empty.
    ''' </summary>
    Private Sub Spaltendaten_laden()
        Dim dbconn As New SqlConnection
        Dim dbAdapter As New SqlDataAdapter("", dbconn)
        Dim dbCommand As New SqlCommand
        dbCommand.CommandText = "sp_get_Spaltendaten"
        dbCommand.CommandType = CommandType.StoredProcedure
        dbCommand.Connection = dbconn
        Try
            dbconn.ConnectionString = sConnectionString
            dbconn.Open()
            dbAdapter.SelectCommand = dbCommand
            dbAdapter.Fill(Spaltendaten)
        Catch x As Exception
        Finally
            dbconn.Close()
            dbAdapter.Dispose()
            dbCommand.Dispose()
        End Try
    End Sub

End Class
End Namespace
