' Stand-in for Microsoft Access (Jet), which does not run here. The pages' AccessDataSource opens the
' SQLite file made from App_Data/ComputerReporter.sql through Mono's SqlDataSource and the
' Mono.Data.Sqlite provider, and hands the Jet SQL that the pages write on in SQLite's dialect.
' Compiled into both parts, it takes the place of System.Web's AccessDataSource.
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace System.Web.UI.WebControls
    Public Class AccessDataSource
        Inherits SqlDataSource

        Public Sub New()
            ProviderName = "Mono.Data.Sqlite"
            AddHandler Selecting, AddressOf ToSqlite
            AddHandler Inserting, AddressOf ToSqlite
            AddHandler Updating, AddressOf ToSqlite
            AddHandler Deleting, AddressOf ToSqlite
        End Sub

        ' Server.MapPath keeps the backslash of "App_Data\ComputerReporter.mdb".
        Public WriteOnly Property DataFile As String
            Set(ByVal value As String)
                ConnectionString = "Data Source=" & value.Replace("\", "/")
            End Set
        End Property

        Private Sub ToSqlite(ByVal sender As Object, ByVal e As SqlDataSourceCommandEventArgs)
            Dim sql As String = e.Command.CommandText
            ' #12/1/2026 00:00:00# -> '2026-12-01 00:00:00', the form [Date] is stored in
            sql = Regex.Replace(sql, "#(\d[\d/: -]*)#", Function(m) "'" & Date.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture).ToString("yyyy-MM-dd HH:mm:ss") & "'")
            sql = Regex.Replace(sql, "^\s*delete \* from", "delete from", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "=\s*yes\b", "= 1", RegexOptions.IgnoreCase)
            ' Jet lets the outer query of a derived table with no alias name [Hardware].[column].
            If Regex.IsMatch(sql, "from \(select ", RegexOptions.IgnoreCase) Then
                sql = Regex.Replace(sql, "\)\s*group by ", ") as [Hardware] group by ", RegexOptions.IgnoreCase)
            End If
            e.Command.CommandText = sql
        End Sub
    End Class
End Namespace
