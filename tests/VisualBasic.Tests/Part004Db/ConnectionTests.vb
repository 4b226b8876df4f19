Imports System.Data.SqlClient
Imports PDF.DAL.MSSQL

Namespace Part004Db

    Public Class ConnectionTests

        ' BuildQueryString is the one instance member, reached through a class of the caller's own.
        Private Class ItemAccess
            Inherits DB
        End Class

        <Fact>
        Public Sub ConnectionsFromBuiltStrings()
            ' The setting is parsed so its server and catalog can be passed to BuildQueryString.
            Dim setting As New SqlConnectionStringBuilder(StandIn.ConnectionString)
            Dim access As New ItemAccess()
            ' The arguments are the server, the catalog, the integrated-security flag, the user,
            ' the password and a connect timeout of 5.
            Dim cnn As SqlConnection = DB.OpenConnection(access.BuildQueryString(setting.DataSource, setting.InitialCatalog, False, "test", "test", 5))
            Assert.Equal(ConnectionState.Open, cnn.State)
            ' The Int parameter takes a size of -1, so no size is set on it.
            Assert.Equal("Pen", DB.ReadValue_Text("SELECT name FROM pdf_item WHERE id = @id",
                New List(Of SqlParameter) From {DB.CreateParameter("@id", SqlDbType.Int, -1, ParameterDirection.Input, 1)},
                cnn, Nothing, Nothing, False, False, False))
            DB.CloseConnection(cnn)
            ' CloseConnection closes the same object but does not clear the variable.
            Assert.Equal(ConnectionState.Closed, cnn.State)

            Dim integrated As New SqlConnectionStringBuilder(access.BuildQueryString("db.example", "pdf", True, "u", "p"))
            Assert.True(integrated.IntegratedSecurity)
            ' With integrated security, the given user is dropped, and the timeout defaults to 30
            ' when it is omitted.
            Assert.Equal({"", 30}, {integrated.UserID, integrated.ConnectTimeout})

            Dim refused As DBException = Assert.Throws(Of DBException)(
                Sub() DB.OpenConnection(access.BuildQueryString(setting.DataSource, "missing", False, "test", "test")))
            ' A catalog that does not exist makes the open fail. The failure arrives as a
            ' DBException numbered 32000.
            Assert.Equal(32000, refused.Number)
        End Sub

        <Fact>
        Public Sub ParameterSizeAndValueOnlyWhenGiven()
            Dim unsized As SqlParameter = DB.CreateParameter("@ErrorMessage", SqlDbType.NVarChar, -1, ParameterDirection.Output)
            ' A size of -1 leaves Size at 0. With no value given, Value stays Nothing.
            Assert.Equal({0, Nothing}, {unsized.Size, unsized.Value})
            Dim sized As SqlParameter = DB.CreateParameter("@Name", SqlDbType.NVarChar, 50, ParameterDirection.InputOutput, DBNull.Value)
            ' A given size, direction and DBNull value are kept as passed.
            Assert.Equal({50, DBNull.Value, ParameterDirection.InputOutput}, {sized.Size, sized.Value, sized.Direction})
        End Sub

    End Class

End Namespace
