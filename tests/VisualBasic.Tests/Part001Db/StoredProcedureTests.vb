Imports System.Data.SqlClient
Imports QuadaNor.DB

Namespace Part001Db

    Public Class StoredProcedureTests

        <Fact>
        Public Sub ProceduresReturnRowsOutputsAndFailures()
            ' Using closes the connection even when an assertion fails.
            Using cnn As New SqlConnection(StandIn.ConnectionString)
                cnn.Open()
                Dim minId As SqlParameter() = {New SqlParameter("@MinID", SqlDbType.Int) With {.Value = 2}}
                ' With @MinID 2, the first row of the first result set is Beta. The data set holds
                ' those two rows plus a second table with the total of 3.
                Assert.Equal("Beta", DB.GetDataTable_SP(cnn, "qn_get_items", minId).Rows(0)("name"))
                Dim sets As DataSet = DB.GetDataSet_SP(cnn, "qn_get_items", minId)
                Assert.Equal(2, sets.Tables(0).Rows.Count)
                Assert.Equal(3, sets.Tables(1).Rows(0)("total"))

                ' Non-zero return: committed in its own transaction, the output copied back.
                Dim add As SqlParameter() = {New SqlParameter("@ItemID", SqlDbType.Int) With {.Value = 10},
                    New SqlParameter("@ItemName", SqlDbType.VarChar, 50) With {.Value = "Delta"},
                    New SqlParameter("@ItemCount", SqlDbType.Int) With {.Direction = ParameterDirection.Output}}
                DB.ExecuteNonSelectSP(cnn, "qn_add_item", add, Nothing, True)
                Try
                    ' The output parameter is read back from the same array after the call: four
                    ' items once Delta is added.
                    Assert.Equal(4, add(2).Value)
                    Assert.Equal("Delta", DB.GetDataTable_Text(cnn, "SELECT name FROM qn_item WHERE id = 10").Rows(0)(0))

                    ' Zero return: the procedure's @ErrorMessage is the message.
                    Dim rename As SqlParameter() = {New SqlParameter("@ItemID", SqlDbType.Int) With {.Value = 9},
                        New SqlParameter("@ItemName", SqlDbType.VarChar, 50) With {.Value = "Omega"}}
                    ' Item 9 does not exist, so the thrown message is the procedure's own text.
                    Assert.Equal("Item 9 does not exist.", Assert.Throws(Of Exception)(
                        Sub() DB.ExecuteNonSelectSP(cnn, "qn_rename_item", rename)).Message)
                Finally
                    ' Removing id 10 lets the next run start again from three items.
                    DB.ExecuteNonSelectText(cnn, "DELETE FROM qn_item WHERE id = 10")
                End Try
            End Using
        End Sub

    End Class

End Namespace
