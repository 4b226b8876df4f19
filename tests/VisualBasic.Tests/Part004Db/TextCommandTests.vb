Imports System.Data.SqlClient
Imports System.Transactions
Imports System.Web.Caching
Imports PDF.DAL.MSSQL

Namespace Part004Db

    Public Class TextCommandTests

        Private Shared Function Id(ByVal value As Integer) As List(Of SqlParameter)
            Return New List(Of SqlParameter) From {DB.CreateParameter("@id", SqlDbType.Int, -1, ParameterDirection.Input, value)}
        End Function

        <Fact>
        Public Sub TextCommandsWithParameters()
            ' Passed by reference, so the insert leaves its open connection here for the reads
            ' that follow.
            Dim cnn As SqlConnection = Nothing
            Dim insert As List(Of SqlParameter) = Id(30)
            insert.Add(DB.CreateParameter("@name", SqlDbType.NVarChar, 50, ParameterDirection.Input, "Pad"))
            ' Fixed-width types get -1 as their size, while NVarChar gets 50.
            insert.Add(DB.CreateParameter("@price", SqlDbType.Float, -1, ParameterDirection.Input, 2.5))
            insert.Add(DB.CreateParameter("@added", SqlDbType.DateTime, -1, ParameterDirection.Input, New DateTime(2022, 3, 4, 5, 6, 7)))
            insert.Add(DB.CreateParameter("@active", SqlDbType.Bit, -1, ParameterDirection.Input, False))
            DB.CUD_Text("INSERT INTO pdf_item (id, name, price, added, active) VALUES (@id, @name, @price, @added, @active)",
                        insert, cnn, StandIn.ConnectionString, Nothing, False, False, False)
            Try
                ' The connection left open by the insert serves the reads.
                Dim row As DataRow = DB.ReadDT_Text("SELECT name, price, added, active FROM pdf_item WHERE id = @id", Id(30), cnn, Nothing, Nothing, False, False, False).Rows(0)
                ' The arrays are compared item by item, so the column order in the SELECT must
                ' match: name, price (a Double from Float), added, active.
                Assert.Equal({"Pad", 2.5, New DateTime(2022, 3, 4, 5, 6, 7), False}, row.ItemArray)
                ' Both statements in the batch use the same @id and come back as two tables in
                ' order.
                Dim sets As DataSet = DB.ReadDS_Text("SELECT name FROM pdf_item WHERE id = @id; SELECT price FROM pdf_item WHERE id = @id", Id(30), cnn, Nothing, Nothing, False, False, False)
                Assert.Equal("Pad", sets.Tables(0).Rows(0)(0))
                Assert.Equal(2.5, sets.Tables(1).Rows(0)(0))
                Assert.Equal("Pad", DB.ReadValue_Text("SELECT name FROM pdf_item WHERE id = @id", Id(30), cnn, Nothing, Nothing, False, False, True))
            Finally
                cnn = Nothing
                ' The connection is cleared first so the delete opens its own from the connection
                ' string, which keeps the cleanup independent of what the reads left behind.
                DB.CUD_Text("DELETE FROM pdf_item WHERE id = @id", Id(30), cnn, StandIn.ConnectionString, Nothing, False, False, True)
            End Try

            ' A commit that fails when the scope is disposed fails the call, and the row is not saved.
            Dim trs As TransactionScope = DB.StartTransaction()
            ' The enlistment joins the ambient transaction that StartTransaction opened, so it
            ' takes part in the commit when the scope ends.
            Transaction.Current.EnlistVolatile(New RefusingCommit(), EnlistmentOptions.None)
            cnn = Nothing
            ' The insert copies row 1's columns under id 31 inside the scope passed as trs.
            Assert.Throws(Of DBException)(Sub() DB.CUD_Text("INSERT INTO pdf_item SELECT @id, name, price, added, active FROM pdf_item WHERE id = 1",
                                                            Id(31), cnn, StandIn.ConnectionString, trs, True, True, True))
            cnn = Nothing
            ' Returns Nothing because the failed commit left no row with id 31.
            Assert.Null(DB.ReadValue_Text("SELECT name FROM pdf_item WHERE id = @id", Id(31), cnn, StandIn.ConnectionString, Nothing, False, False, True))
        End Sub

        <Fact>
        Public Sub ReadsComeBackWithTheirDependency()
            Dim cnn As SqlConnection = Nothing
            Dim dependency As SqlCacheDependency = Nothing
            ' The dependency is filled through its reference argument alongside the table.
            Dim items As DataTable = DB.ReadDT_Text_WithDependency("SELECT name FROM pdf_item WHERE id = @id", Id(1), cnn, StandIn.ConnectionString, Nothing, False, False, True, dependency)
            Assert.Equal("Pen", items.Rows(0)(0))
            Assert.NotNull(dependency)
            cnn = Nothing
            Dim second As SqlCacheDependency = Nothing
            ' A separate variable shows that each call hands back its own dependency.
            Assert.Equal("Ink", DB.ReadValue_Text_WithDependency("SELECT name FROM pdf_item WHERE id = @id", Id(2), cnn, StandIn.ConnectionString, Nothing, False, False, True, second))
            Assert.NotNull(second)
        End Sub

    End Class

End Namespace
