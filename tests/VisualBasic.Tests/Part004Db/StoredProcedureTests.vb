Imports System.Data.SqlClient
Imports System.Transactions
Imports PDF.DAL.MSSQL

Namespace Part004Db

    Public Class StoredProcedureTests

        ''' <summary>
        ''' Builds the two inputs the insert procedure takes; the name parameter is an NVarChar of
        ''' size 50.
        ''' </summary>
        Private Shared Function Item(ByVal id As Integer, ByVal name As String) As List(Of SqlParameter)
            Return New List(Of SqlParameter) From {
                DB.CreateParameter("@ItemID", SqlDbType.Int, -1, ParameterDirection.Input, id),
                DB.CreateParameter("@ItemName", SqlDbType.NVarChar, 50, ParameterDirection.Input, name)}
        End Function

        <Fact>
        Public Sub ReadsInsertsAndTransactions()
            ' cnn and trs go into the calls as variables. cnn is set back to Nothing before each
            ' later call, so no call reuses a value an earlier call may have left in it.
            Dim cnn As SqlConnection = Nothing
            Dim trs As TransactionScope = Nothing
            Dim items As DataTable = DB.ReadDT_SP("pdf_read_items", Nothing, cnn, StandIn.ConnectionString, trs, False, False, True)
            ' The array items are compared as boxed objects, so the columns must come back as
            ' exactly String, Boolean, Double and DateTime.
            Assert.Equal({"Pen", True, 1.5, New DateTime(2020, 1, 2, 3, 4, 5)}, {items.Rows(0)("name"), items.Rows(0)("active"), items.Rows(0)("price"), items.Rows(0)("added")})
            Assert.Equal("Ink", items.Rows(1)("name"))
            cnn = Nothing
            ' The same procedure, read as a data set, yields both of its result sets.
            Assert.Equal(2, DB.ReadDS_SP("pdf_read_items", Nothing, cnn, StandIn.ConnectionString, trs, False, False, True).Tables.Count)
            cnn = Nothing
            ' A single value read from the same procedure; the test expects 1.
            Assert.Equal(1, DB.ReadValue_SP("pdf_read_items", Nothing, cnn, StandIn.ConnectionString, trs, False, False, True))

            ' An insert committed by its own scope, then refused by the procedure's key rule.
            cnn = Nothing
            ' trs is Nothing on entry, and the third flag from the end is True.
            DB.CUD_SP("pdf_insert_item", Item(20, "Nib"), cnn, StandIn.ConnectionString, trs, True, True, True)
            Try
                Assert.Equal("Nib", ItemName(20))
                cnn = Nothing
                ' A second insert of id 20 is refused. The procedure's error number becomes
                ' InsertKeyExistException, carrying the procedure's message.
                Dim exists As InsertKeyExistException = Assert.Throws(Of InsertKeyExistException)(
                    Sub() DB.CUD_SP("pdf_insert_item", Item(20, "Nib"), cnn, StandIn.ConnectionString, trs, True, True, True))
                Assert.Equal("Item 20 exists.", exists.Message)
            Finally
                cnn = Nothing
                ' Cleanup passes Nothing for the scope, so the delete does not join any earlier
                ' transaction.
                DB.CUD_Text("DELETE FROM pdf_item WHERE id = 20", Nothing, cnn, StandIn.ConnectionString, Nothing, False, False, True)
            End Try

            ' Left open by the caller, the scope rolls the insert back when it is disposed.
            cnn = Nothing
            trs = Nothing
            DB.CUD_SP("pdf_insert_item", Item(21, "Cap"), cnn, StandIn.ConnectionString, trs, True, False, True)
            ' The scope was never completed, so disposing it rolls the insert back.
            DB.DisposeTransaction(trs)
            ' No row is found, and the read yields Nothing.
            Assert.Null(ItemName(21))

            ' A commit that fails when the scope is disposed fails the call, and the insert is not saved.
            cnn = Nothing
            ' StartTransaction's scope makes its transaction the ambient Transaction.Current. The
            ' next line enlists into it.
            trs = DB.StartTransaction()
            ' RefusingCommit votes against the commit during Prepare. Completing and disposing the
            ' scope then throws, and that failure arrives as a DBException.
            Transaction.Current.EnlistVolatile(New RefusingCommit(), EnlistmentOptions.None)
            Assert.Throws(Of DBException)(Sub() DB.CUD_SP("pdf_insert_item", Item(22, "Lid"), cnn, StandIn.ConnectionString, trs, True, True, True))
            Assert.Null(ItemName(22))
        End Sub

        <Fact>
        Public Sub ErrorNumbersBecomeTypedExceptions()
            Dim expected As Type() = {GetType(LoadKeyDoesNotExistException), GetType(InsertKeyExistException),
                GetType(UpdateEntityModifiedException), GetType(UpdateEntityDoesNotExistException),
                GetType(DeleteEntityModifiedException), GetType(DeleteEntityDoesNotExistException), GetType(DBException)}
            ' Codes 1 to 6 each map to a typed exception. Code 7 has no typed class and gives a
            ' plain DBException.
            For code As Integer = 1 To 7
                Dim cnn As SqlConnection = Nothing
                Dim trs As TransactionScope = Nothing
                Dim parameters As New List(Of SqlParameter) From {DB.CreateParameter("@Code", SqlDbType.Int, -1, ParameterDirection.Input, code)}
                ' ThrowsAny accepts subclasses; the exact type is checked on the next line.
                Dim ex As DBException = Assert.ThrowsAny(Of DBException)(
                    Sub() DB.CUD_SP("pdf_fail", parameters, cnn, StandIn.ConnectionString, trs, False, False, True))
                Assert.Equal(expected(code - 1), ex.GetType())
                ' Number and Message are the procedure's own values, not 32000 or a generic text.
                Assert.Equal(code, ex.Number)
                Assert.Equal("Failure " & code, ex.Message)
            Next
        End Sub

        Private Shared Function ItemName(ByVal id As Integer) As Object
            Dim cnn As SqlConnection = Nothing
            Dim parameters As New List(Of SqlParameter) From {DB.CreateParameter("@id", SqlDbType.Int, -1, ParameterDirection.Input, id)}
            ' Returns Nothing when no row has the id, which the rollback checks rely on.
            Return DB.ReadValue_Text("SELECT name FROM pdf_item WHERE id = @id", parameters, cnn, StandIn.ConnectionString, Nothing, False, False, True)
        End Function

    End Class

    ' A participant of the transaction that votes against its commit, as a failing resource would.
    Friend Class RefusingCommit
        Implements IEnlistmentNotification

        Public Sub Prepare(ByVal preparing As PreparingEnlistment) Implements IEnlistmentNotification.Prepare
            ' Forcing a rollback in phase one makes the whole transaction abort. The other
            ' callbacks only call Done, so the transaction manager is not left waiting.
            preparing.ForceRollback()
        End Sub

        Public Sub Commit(ByVal enlistment As Enlistment) Implements IEnlistmentNotification.Commit
            enlistment.Done()
        End Sub

        Public Sub Rollback(ByVal enlistment As Enlistment) Implements IEnlistmentNotification.Rollback
            enlistment.Done()
        End Sub

        Public Sub InDoubt(ByVal enlistment As Enlistment) Implements IEnlistmentNotification.InDoubt
            enlistment.Done()
        End Sub

    End Class

End Namespace
