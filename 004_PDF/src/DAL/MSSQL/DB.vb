' Wraps ADO.NET access to SQL Server in shared helpers that run a stored procedure or SQL text as
' a write, or read it into a DataTable, a DataSet or a single value, optionally inside a
' TransactionScope. Every execute method takes the connection and the scope ByRef: when either is
' Nothing it creates one and hands it back, so a caller can chain several calls on one connection
' and one scope, passing False for the commit and close flags until the last call. Any failure
' disposes the scope, which rolls it back, closes the connection and rethrows as a DBException.
' The stored-procedure variants also append @ErrorNumber, @ErrorMessage and a return value
' parameter, and turn a return value of zero or less into a typed exception chosen by the error
' number. Two text readers can also attach a SqlCacheDependency, and the class ends with helpers
' that build and read connection strings.
Imports System.Transactions
Imports System.Data.SqlClient
Imports System.Web.Caching
Imports System.Configuration

Namespace DAL.MSSQL
    ''' <summary>
    ''' Declared MustInherit and holding only shared members apart from BuildQueryString, which is
    ''' an instance function and so is reachable only through an instance of a derived class.
    ''' </summary>
    <Serializable()> Public MustInherit Class DB

#Region " Public static Methods - Common "

        ''' <summary>
        ''' Returns a connection that is already open; the caller owns it and must release it, for
        ''' example with CloseConnection. A failure in Open surfaces as a DBException with
        ''' GenericError and the original message.
        ''' </summary>
        Public Shared Function OpenConnection(ByVal aConnectionString As String) As _
        SqlConnection
            Dim l_Cnn As SqlConnection
            ' The constructor sits outside the Try, so a malformed connection string throws its
            ' own ArgumentException rather than a DBException.
            l_Cnn = New SqlConnection(aConnectionString)
            Try
                l_Cnn.Open()
            Catch ex As Exception
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            End Try
            Return l_Cnn
        End Function

        ''' <summary>
        ''' Disposes the connection, which also closes it and returns it to the pool when pooling is
        ''' on; a Nothing argument is ignored. Errors are swallowed by default, so the error paths
        ''' of the execute methods can call it while they are already handling another exception.
        ''' The ByRef variable is not cleared and still refers to the disposed object afterwards.
        ''' </summary>
        Public Shared Sub CloseConnection(ByRef aCnn As SqlConnection, Optional ByVal aSuppressException As Boolean = True)
            If aCnn Is Nothing Then Exit Sub
            Try
                aCnn.Dispose()
            Catch ex As Exception
                If Not aSuppressException Then
                    Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Returns a scope with the default options (Required, serializable isolation), which
        ''' becomes the ambient transaction on the calling thread until it is disposed; connections
        ''' opened afterwards enlist in it by default. The caller must call Complete before
        ''' disposing it, or the work is rolled back.
        ''' </summary>
        Public Shared Function StartTransaction() As TransactionScope
            Try
                Return New TransactionScope
            Catch ex As Exception
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            End Try
        End Function

        ''' <summary>
        ''' Disposing a scope commits if Complete was called first and rolls back otherwise. With
        ''' aSuppressException False, a failed commit during Dispose, such as an aborted
        ''' transaction, is rethrown as DBException; the execute methods pass False only on their
        ''' commit path so that such a failure reaches their own handler.
        ''' </summary>
        Public Shared Sub DisposeTransaction(ByRef aTrs As TransactionScope, Optional ByVal aSuppressException As Boolean = True)
            If aTrs Is Nothing Then Exit Sub
            Try
                aTrs.Dispose()
            Catch ex As Exception
                If Not aSuppressException Then
                    Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
                End If
            End Try
        End Sub


#End Region

#Region " Public static Methods - Command "

        Public Shared Function CreateParameter(ByVal aName As String, _
        ByVal aType As SqlDbType, ByVal aSize As Integer, ByVal aDirection As System.Data.ParameterDirection, _
        Optional ByVal aValue As Object = Nothing) As SqlParameter
            Dim l_Param As SqlParameter
            l_Param = New SqlParameter(aName, aType)
            With l_Param
                If aSize > -1 Then .Size = aSize
                .Direction = aDirection
                If Not aValue Is Nothing Then .Value = aValue
            End With
            Return l_Param
        End Function

        Public Shared Sub CUD_SP(ByVal aSPName As String, ByRef aParams As List(Of SqlParameter), _
        ByRef aCnn As SqlConnection, ByVal aConnectionString As String, ByRef aTrs As TransactionScope, ByVal aUseTransaction As Boolean, _
        ByVal aCommitTransactionWhenTerminates As Boolean, ByVal aCloseConnectionWhenTerminates As Boolean)

            Dim l_IsOwnerCnn As Boolean
            Dim l_Cmd As SqlCommand
            Dim l_Param As New SqlParameter
            Dim l_RetVal As Integer
            Dim i As Integer
            Dim l_ErrorNumber As Integer
            Dim l_ErrorMessage As String

            ' Ownership is decided only by whether a connection came in: Nothing means this call
            ' opens one and returns it through aCnn. Closing is driven by
            ' aCloseConnectionWhenTerminates rather than by ownership, and every error path closes
            ' the connection whatever its origin.
            l_IsOwnerCnn = aCnn Is Nothing
            Try
                ' The scope is created before the connection is opened so that a connection opened
                ' here enlists in it. A connection the caller opened before any scope existed does
                ' not enlist on its own. With aUseTransaction False no scope is created, though a
                ' scope passed in is still disposed on failure.
                If aUseTransaction Then
                    If aTrs Is Nothing Then
                        aTrs = New TransactionScope
                    End If
                End If
                If l_IsOwnerCnn Then
                    aCnn = New SqlConnection(aConnectionString)
                    aCnn.Open()
                End If
                ' The command runs on aCnn, which is either the caller's connection, possibly
                ' enlisted in an earlier call's scope, or the one just opened.
                l_Cmd = New SqlCommand(aSPName, aCnn)
                l_Cmd.CommandType = CommandType.StoredProcedure
                ' A Nothing or empty list simply adds no caller parameters.
                If Not aParams Is Nothing AndAlso aParams.Count > 0 Then
                    For i = 0 To aParams.Count - 1
                        l_Cmd.Parameters.Add(aParams(i))
                    Next
                End If
                ' These outputs are what the procedure fills when it rejects the call; the message
                ' is capped at 500 characters.
                l_Param = New SqlParameter("@ErrorNumber", SqlDbType.Int)
                l_Param.Direction = ParameterDirection.Output
                l_Cmd.Parameters.Add(l_Param)
                l_Param = New SqlParameter("@ErrorMessage", SqlDbType.NVarChar, 500)
                l_Param.Direction = ParameterDirection.Output
                l_Cmd.Parameters.Add(l_Param)
                ' Receives the procedure's RETURN value; return values are not matched by name, so
                ' the name matters only for the lookups on this side.
                l_Param = New SqlParameter("@RetVal", SqlDbType.Int)
                l_Param.Direction = ParameterDirection.ReturnValue
                l_Cmd.Parameters.Add(l_Param)
                ' Output and return values are filled once ExecuteNonQuery completes, so @RetVal
                ' can be read straight afterwards.
                l_Cmd.ExecuteNonQuery()
                l_RetVal = l_Cmd.Parameters("@RetVal").Value
            Catch ex As Exception
                ' Execution failures, including errors raised inside the procedure, roll back the
                ' scope, close the connection and become GenericError; the error outputs are not
                ' consulted on this path.
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            End Try
            ' A procedure ending with RETURN 1 passes; RETURN 0, a negative value, or no RETURN at
            ' all, which SQL Server reports as 0, lands here.
            If l_RetVal <= 0 Then 'Business Logic Error Handlings

                ' Cleanup runs before the outputs are read; their values stay in the parameter
                ' objects after the connection closes, and the scope rolls back because Complete
                ' was never called.
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)

                ' The outputs go straight into typed locals, so the procedure has to set both
                ' whenever it returns 0 or less.
                l_ErrorNumber = l_Cmd.Parameters("@ErrorNumber").Value
                l_ErrorMessage = l_Cmd.Parameters("@ErrorMessage").Value

                ' Known error numbers map to dedicated exception types carrying the procedure's
                ' message; any other number becomes a DBException with that number as its code.
                If l_ErrorNumber = DBExceptionsEnum.LoadKeyDoesNotExist Then
                    Throw New LoadKeyDoesNotExistException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.InsertKeyExists Then
                    Throw New InsertKeyExistException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.UpdateEntityModified Then
                    Throw New UpdateEntityModifiedException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.UpdateEntityDoesNotExist Then
                    Throw New UpdateEntityDoesNotExistException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.DeleteEntityModified Then
                    Throw New DeleteEntityModifiedException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.DeleteEntityDoesNotExist Then
                    Throw New DeleteEntityDoesNotExistException(l_ErrorMessage, False)
                Else
                    Throw New DBException(l_ErrorNumber, l_ErrorMessage, False)
                End If
            End If
            ' Example: to insert a header and two lines atomically, call with aCnn and aTrs
            ' Nothing, aUseTransaction True and both flags False, pass the returned aCnn and aTrs
            ' to the second call with the same flags, and set both flags True on the third; a
            ' failure in any call rolls back all three and closes the connection.
            Try
                If aUseTransaction Then
                    If aCommitTransactionWhenTerminates Then
                        ' Complete assumes a scope exists, which holds whenever aUseTransaction is
                        ' True because one was created above. Complete followed by Dispose
                        ' commits, and the Dispose runs with exceptions enabled so that a failed
                        ' commit reaches the handler below.
                        aTrs.Complete()
                        DisposeTransaction(aTrs, False)
                    End If
                End If
                ' With False the connection stays open in aCnn for the caller's next call, and the
                ' caller must close it later.
                If aCloseConnectionWhenTerminates Then CloseConnection(aCnn)
            Catch ex As Exception
                ' A failed commit or close is wrapped as GenericError after a second, suppressed
                ' dispose of the scope and a close of the connection.
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            End Try
        End Sub

        Public Shared Sub CUD_Text(ByVal aSQLCommand As String, ByRef aParams As List(Of SqlParameter), _
        ByRef aCnn As SqlConnection, ByVal aConnectionString As String, ByRef aTrs As TransactionScope, ByVal aUseTransaction As Boolean, _
        ByVal aCommitTransactionWhenTerminates As Boolean, ByVal aCloseConnectionWhenTerminates As Boolean)

            Dim l_IsOwnerCnn As Boolean
            Dim l_Cmd As SqlCommand
            Dim l_Param As New SqlParameter
            Dim i As Integer

            l_IsOwnerCnn = aCnn Is Nothing
            Try
                If aUseTransaction Then
                    If aTrs Is Nothing Then
                        aTrs = New TransactionScope
                    End If
                End If
                If l_IsOwnerCnn Then
                    aCnn = New SqlConnection(aConnectionString)
                    aCnn.Open()
                End If
                l_Cmd = New SqlCommand(aSQLCommand, aCnn)
                l_Cmd.CommandType = CommandType.Text
                If Not aParams Is Nothing AndAlso aParams.Count > 0 Then
                    For i = 0 To aParams.Count - 1
                        l_Cmd.Parameters.Add(aParams(i))
                    Next
                End If
                ' Commit and close sit inside the same Try as the execution, so a failure in
                ' either is handled by the single catch below.
                l_Cmd.ExecuteNonQuery()
                If aUseTransaction Then
                    If aCommitTransactionWhenTerminates Then
                        aTrs.Complete()
                        DisposeTransaction(aTrs, False)
                    End If
                End If
                If aCloseConnectionWhenTerminates Then CloseConnection(aCnn)
            Catch ex As Exception
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            End Try
        End Sub

#End Region

#Region " Public static Methods - Read "

        'Read datatable - Use stored procedure
        Public Shared Function ReadDT_SP(ByVal aSPName As String, ByRef aParams As List(Of SqlParameter), _
        ByRef aCnn As SqlConnection, ByVal aConnectionString As String, ByRef aTrs As TransactionScope, ByVal aUseTransaction As Boolean, _
        ByVal aCommitTransactionWhenTerminates As Boolean, ByVal aCloseConnectionWhenTerminates As Boolean) As DataTable
            ' Loads the first result set of a stored procedure into a DataTable, with the same
            ' appended outputs, return value rule and error mapping as CUD_SP; the table is
            ' returned only when the return value is above zero.
            Dim l_IsOwnerCnn As Boolean
            Dim l_Cmd As SqlCommand
            Dim l_Param As New SqlParameter
            Dim l_Adp As New SqlDataAdapter
            Dim l_Dt As New DataTable
            Dim l_RetVal, i As Integer
            Dim l_ErrorNumber As Integer
            Dim l_ErrorMessage As String

            l_IsOwnerCnn = aCnn Is Nothing
            Try
                If aUseTransaction Then
                    If aTrs Is Nothing Then
                        aTrs = New TransactionScope
                    End If
                End If
                If l_IsOwnerCnn Then
                    aCnn = New SqlConnection(aConnectionString)
                    aCnn.Open()
                End If
                l_Cmd = New SqlCommand(aSPName, aCnn)
                l_Cmd.CommandType = CommandType.StoredProcedure
                If Not aParams Is Nothing AndAlso aParams.Count > 0 Then
                    For i = 0 To aParams.Count - 1
                        l_Cmd.Parameters.Add(aParams(i))
                    Next
                End If
                l_Param = New SqlParameter("@ErrorNumber", SqlDbType.Int)
                l_Param.Direction = ParameterDirection.Output
                l_Cmd.Parameters.Add(l_Param)
                l_Param = New SqlParameter("@ErrorMessage", SqlDbType.NVarChar, 500)
                l_Param.Direction = ParameterDirection.Output
                l_Cmd.Parameters.Add(l_Param)
                l_Param = New SqlParameter("@RetVal", SqlDbType.Int)
                l_Param.Direction = ParameterDirection.ReturnValue
                l_Cmd.Parameters.Add(l_Param)
                ' Fill leaves an already open connection open, so the close flag below still
                ' decides its fate; the output and return values are available once Fill has read
                ' all rows and closed its reader.
                l_Adp.SelectCommand = l_Cmd
                l_Adp.Fill(l_Dt)
                l_RetVal = l_Cmd.Parameters("@RetVal").Value
            Catch ex As Exception
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            Finally
                ' The adapter is disposed before the return value check on every path; the filled
                ' table does not depend on it.
                If l_Adp IsNot Nothing Then
                    l_Adp.Dispose()
                End If
            End Try
            'Business Logic Error Handlings
            If l_RetVal <= 0 Then
                ' A table filled by a procedure that returned 0 or less is discarded, and an
                ' exception is thrown in its place.
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)

                l_ErrorNumber = l_Cmd.Parameters("@ErrorNumber").Value
                l_ErrorMessage = l_Cmd.Parameters("@ErrorMessage").Value

                If l_ErrorNumber = DBExceptionsEnum.LoadKeyDoesNotExist Then
                    Throw New LoadKeyDoesNotExistException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.InsertKeyExists Then
                    Throw New InsertKeyExistException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.UpdateEntityModified Then
                    Throw New UpdateEntityModifiedException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.UpdateEntityDoesNotExist Then
                    Throw New UpdateEntityDoesNotExistException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.DeleteEntityModified Then
                    Throw New DeleteEntityModifiedException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.DeleteEntityDoesNotExist Then
                    Throw New DeleteEntityDoesNotExistException(l_ErrorMessage, False)
                Else
                    Throw New DBException(l_ErrorNumber, l_ErrorMessage, False)
                End If
            End If
            ' The Return sits inside this Try, so a commit or close failure replaces the result
            ' with a DBException.
            Try
                If aUseTransaction Then
                    If aCommitTransactionWhenTerminates Then
                        aTrs.Complete()
                        DisposeTransaction(aTrs, False)
                    End If
                End If
                If aCloseConnectionWhenTerminates Then CloseConnection(aCnn)
                Return l_Dt
            Catch ex As Exception
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            End Try
        End Function

        'Read Dataset - Use stored procedure
        Public Shared Function ReadDS_SP(ByVal aSPName As String, ByRef aParams As List(Of SqlParameter), _
        ByRef aCnn As SqlConnection, ByVal aConnectionString As String, ByRef aTrs As TransactionScope, ByVal aUseTransaction As Boolean, _
        ByVal aCommitTransactionWhenTerminates As Boolean, ByVal aCloseConnectionWhenTerminates As Boolean) As DataSet
            ' Same flow as ReadDT_SP but fills a DataSet with one table per result set, which the
            ' adapter names Table, Table1 and so on.
            Dim l_IsOwnerCnn As Boolean
            Dim l_Cmd As SqlCommand
            Dim l_Param As New SqlParameter
            Dim l_Adp As New SqlDataAdapter
            Dim l_Ds As New DataSet
            Dim l_RetVal, i As Integer
            Dim l_ErrorNumber As Integer
            Dim l_ErrorMessage As String

            l_IsOwnerCnn = aCnn Is Nothing
            Try
                If aUseTransaction Then
                    If aTrs Is Nothing Then
                        aTrs = New TransactionScope
                    End If
                End If
                If l_IsOwnerCnn Then
                    aCnn = New SqlConnection(aConnectionString)
                    aCnn.Open()
                End If
                l_Cmd = New SqlCommand(aSPName, aCnn)
                l_Cmd.CommandType = CommandType.StoredProcedure
                If Not aParams Is Nothing AndAlso aParams.Count > 0 Then
                    For i = 0 To aParams.Count - 1
                        l_Cmd.Parameters.Add(aParams(i))
                    Next
                End If
                ' The two outputs are added in the opposite order to the other procedure methods;
                ' stored procedure parameters are bound by name, so the order has no effect.
                l_Param = New SqlParameter("@ErrorMessage", SqlDbType.NVarChar, 500)
                l_Param.Direction = ParameterDirection.Output
                l_Cmd.Parameters.Add(l_Param)
                l_Param = New SqlParameter("@ErrorNumber", SqlDbType.Int)
                l_Param.Direction = ParameterDirection.Output
                l_Cmd.Parameters.Add(l_Param)
                l_Param = New SqlParameter("@RetVal", SqlDbType.Int)
                l_Param.Direction = ParameterDirection.ReturnValue
                l_Cmd.Parameters.Add(l_Param)
                l_Adp.SelectCommand = l_Cmd
                ' Filling a DataSet loads every result set, whereas filling a DataTable keeps only
                ' the first.
                l_Adp.Fill(l_Ds)
                l_RetVal = l_Cmd.Parameters("@RetVal").Value
            Catch ex As Exception
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            Finally
                If l_Adp IsNot Nothing Then
                    l_Adp.Dispose()
                End If
            End Try
            'Business Logic Error Handlings
            If l_RetVal <= 0 Then
                ' Same cleanup as in ReadDT_SP: the scope rolls back and the connection closes
                ' before the error outputs are read.
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)

                l_ErrorNumber = l_Cmd.Parameters("@ErrorNumber").Value
                l_ErrorMessage = l_Cmd.Parameters("@ErrorMessage").Value

                If l_ErrorNumber = DBExceptionsEnum.LoadKeyDoesNotExist Then
                    Throw New LoadKeyDoesNotExistException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.InsertKeyExists Then
                    Throw New InsertKeyExistException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.UpdateEntityModified Then
                    Throw New UpdateEntityModifiedException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.UpdateEntityDoesNotExist Then
                    Throw New UpdateEntityDoesNotExistException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.DeleteEntityModified Then
                    Throw New DeleteEntityModifiedException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.DeleteEntityDoesNotExist Then
                    Throw New DeleteEntityDoesNotExistException(l_ErrorMessage, False)
                Else
                    Throw New DBException(l_ErrorNumber, l_ErrorMessage, False)
                End If
            End If
            Try
                If aUseTransaction Then
                    If aCommitTransactionWhenTerminates Then
                        aTrs.Complete()
                        DisposeTransaction(aTrs, False)
                    End If
                End If
                ' As in the other methods, a False close flag hands the still-open connection back
                ' through aCnn together with the DataSet.
                If aCloseConnectionWhenTerminates Then CloseConnection(aCnn)
                Return l_Ds
            Catch ex As Exception
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            End Try
        End Function

        'Read Single field - Stored procedure
        Public Shared Function ReadValue_SP(ByVal aSPName As String, ByRef aParams As List(Of SqlParameter), _
        ByRef aCnn As SqlConnection, ByVal aConnectionString As String, ByRef aTrs As TransactionScope, ByVal aUseTransaction As Boolean, _
        ByVal aCommitTransactionWhenTerminates As Boolean, ByVal aCloseConnectionWhenTerminates As Boolean) As Object
            ' Runs a stored procedure and returns the first column of the first row of its first
            ' result set, or Nothing when there are no rows; the return value check and error
            ' mapping are the same as in CUD_SP.
            Dim l_IsOwnerCnn As Boolean
            Dim l_Cmd As SqlCommand
            Dim l_Param As New SqlParameter
            Dim l_RetVal As Object
            Dim i As Integer
            Dim ReturnValue As Object
            Dim l_ErrorNumber As Integer
            Dim l_ErrorMessage As String

            l_IsOwnerCnn = aCnn Is Nothing
            Try
                If aUseTransaction Then
                    If aTrs Is Nothing Then
                        aTrs = New TransactionScope
                    End If
                End If
                If l_IsOwnerCnn Then
                    aCnn = New SqlConnection(aConnectionString)
                    aCnn.Open()
                End If
                l_Cmd = New SqlCommand(aSPName, aCnn)
                l_Cmd.CommandType = CommandType.StoredProcedure
                If Not aParams Is Nothing AndAlso aParams.Count > 0 Then
                    For i = 0 To aParams.Count - 1
                        l_Cmd.Parameters.Add(aParams(i))
                    Next
                End If

                l_Param = New SqlParameter("@ErrorMessage", SqlDbType.NVarChar, 500)
                l_Param.Direction = ParameterDirection.Output
                l_Cmd.Parameters.Add(l_Param)
                l_Param = New SqlParameter("@ErrorNumber", SqlDbType.Int)
                l_Param.Direction = ParameterDirection.Output
                l_Cmd.Parameters.Add(l_Param)
                l_Param = New SqlParameter("@RetVal", SqlDbType.Int)
                l_Param.Direction = ParameterDirection.ReturnValue
                l_Cmd.Parameters.Add(l_Param)

                ' ExecuteScalar reads only the first cell and discards the rest; the return value
                ' is populated once it finishes and closes its reader.
                ReturnValue = l_Cmd.ExecuteScalar()
                ' The converted return value is kept in an Object and compared with 0 below.
                l_RetVal = CInt(l_Cmd.Parameters("@RetVal").Value)
            Catch ex As Exception
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            End Try
            ' Even when a cell was read, a return value of 0 or less discards it in favour of an
            ' exception.
            If l_RetVal <= 0 Then 'Business Logic Error Handlings
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)

                l_ErrorNumber = l_Cmd.Parameters("@ErrorNumber").Value
                l_ErrorMessage = l_Cmd.Parameters("@ErrorMessage").Value

                If l_ErrorNumber = DBExceptionsEnum.LoadKeyDoesNotExist Then
                    Throw New LoadKeyDoesNotExistException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.InsertKeyExists Then
                    Throw New InsertKeyExistException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.UpdateEntityModified Then
                    Throw New UpdateEntityModifiedException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.UpdateEntityDoesNotExist Then
                    Throw New UpdateEntityDoesNotExistException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.DeleteEntityModified Then
                    Throw New DeleteEntityModifiedException(l_ErrorMessage, False)
                ElseIf l_ErrorNumber = DBExceptionsEnum.DeleteEntityDoesNotExist Then
                    Throw New DeleteEntityDoesNotExistException(l_ErrorMessage, False)
                Else
                    Throw New DBException(l_ErrorNumber, l_ErrorMessage, False)
                End If
            End If
            Try
                If aUseTransaction Then
                    If aCommitTransactionWhenTerminates Then
                        aTrs.Complete()
                        DisposeTransaction(aTrs, False)
                    End If
                End If
                If aCloseConnectionWhenTerminates Then CloseConnection(aCnn)
                Return ReturnValue
            Catch ex As Exception
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            End Try
        End Function

        'Read datatable - Text
        Public Shared Function ReadDT_Text(ByVal aSQLCommand As String, ByRef aParams As List(Of SqlParameter), _
        ByRef aCnn As SqlConnection, ByVal aConnectionString As String, ByRef aTrs As TransactionScope, ByVal aUseTransaction As Boolean, _
        ByVal aCommitTransactionWhenTerminates As Boolean, ByVal aCloseConnectionWhenTerminates As Boolean) As DataTable
            ' Runs SQL text and loads its first result set into a DataTable; there are no error
            ' outputs, so failures arrive only as a GenericError DBException, and a query with no
            ' rows still yields a table with its columns.
            Dim l_IsOwnerCnn As Boolean
            Dim l_Cmd As SqlCommand
            Dim l_Param As New SqlParameter
            Dim l_Adp As New SqlDataAdapter
            Dim l_Dt As New DataTable
            Dim i As Integer

            l_IsOwnerCnn = aCnn Is Nothing
            Try
                If aUseTransaction Then
                    If aTrs Is Nothing Then
                        aTrs = New TransactionScope
                    End If
                End If
                If l_IsOwnerCnn Then
                    aCnn = New SqlConnection(aConnectionString)
                    aCnn.Open()
                End If
                l_Cmd = New SqlCommand(aSQLCommand, aCnn)
                l_Cmd.CommandType = CommandType.Text
                If Not aParams Is Nothing AndAlso aParams.Count > 0 Then
                    For i = 0 To aParams.Count - 1
                        l_Cmd.Parameters.Add(aParams(i))
                    Next
                End If
                ' The connection is always open by this point, so the adapter uses it as is and
                ' leaves it open for the close flag to decide.
                l_Adp.SelectCommand = l_Cmd
                l_Adp.Fill(l_Dt)
                If aUseTransaction Then
                    If aCommitTransactionWhenTerminates Then
                        aTrs.Complete()
                        DisposeTransaction(aTrs, False)
                    End If
                End If
                If aCloseConnectionWhenTerminates Then CloseConnection(aCnn)
                Return l_Dt
            Catch ex As Exception
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            Finally
                ' Runs on success and failure alike; the returned table does not depend on the
                ' adapter.
                If l_Adp IsNot Nothing Then
                    l_Adp.Dispose()
                End If
            End Try
        End Function

        'Read datatable with dependency - Text
        Public Shared Function ReadDT_Text_WithDependency(ByVal aSQLCommand As String, ByRef aParams As List(Of SqlParameter), _
        ByRef aCnn As SqlConnection, ByVal aConnectionString As String, ByRef aTrs As TransactionScope, ByVal aUseTransaction As Boolean, _
        ByVal aCommitTransactionWhenTerminates As Boolean, ByVal aCloseConnectionWhenTerminates As Boolean, _
        ByRef aSQLDependency As SqlCacheDependency) As DataTable
            ' Same as ReadDT_Text, but also registers the command for query notifications and
            ' returns the SqlCacheDependency through aSQLDependency, so a cache entry built from
            ' the table can be invalidated when the queried data changes. A command-based
            ' dependency needs SqlDependency.Start for the connection string beforehand, and query
            ' notifications accept only restricted queries, for example explicit column lists and
            ' two-part table names.
            Dim l_IsOwnerCnn As Boolean
            Dim l_Cmd As SqlCommand
            Dim l_Param As New SqlParameter
            Dim l_Adp As New SqlDataAdapter
            Dim l_Dt As New DataTable
            Dim i As Integer

            l_IsOwnerCnn = aCnn Is Nothing
            Try
                If aUseTransaction Then
                    If aTrs Is Nothing Then
                        aTrs = New TransactionScope
                    End If
                End If
                If l_IsOwnerCnn Then
                    aCnn = New SqlConnection(aConnectionString)
                    aCnn.Open()
                End If
                l_Cmd = New SqlCommand(aSQLCommand, aCnn)
                l_Cmd.CommandType = CommandType.Text
                If Not aParams Is Nothing AndAlso aParams.Count > 0 Then
                    For i = 0 To aParams.Count - 1
                        l_Cmd.Parameters.Add(aParams(i))
                    Next
                End If
                'check if database is enable for SqlNotificationRequest
                Try
                    ' The dependency must be attached before the command executes, which is why it
                    ' is created ahead of Fill; any other exception from this constructor falls
                    ' through to the outer catch.
                    aSQLDependency = New SqlCacheDependency(l_Cmd)
                Catch dbex As DatabaseNotEnabledForNotificationException
                    ' When the database reports that notifications are off, they are enabled
                    ' through the connection string and the read continues without a new
                    ' dependency, leaving aSQLDependency as the caller passed it.
                    SqlCacheDependencyAdmin.EnableNotifications(aConnectionString)
                End Try

                l_Adp.SelectCommand = l_Cmd
                l_Adp.Fill(l_Dt)

                If aUseTransaction Then
                    If aCommitTransactionWhenTerminates Then
                        aTrs.Complete()
                        DisposeTransaction(aTrs, False)
                    End If
                End If
                If aCloseConnectionWhenTerminates Then CloseConnection(aCnn)
                Return l_Dt
            Catch ex As Exception
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            Finally
                If l_Adp IsNot Nothing Then
                    l_Adp.Dispose()
                End If
            End Try
        End Function

        'Read dataset - Text
        Public Shared Function ReadDS_Text(ByVal aSQLCommand As String, ByRef aParams As List(Of SqlParameter), _
        ByRef aCnn As SqlConnection, ByVal aConnectionString As String, ByRef aTrs As TransactionScope, ByVal aUseTransaction As Boolean, _
        ByVal aCommitTransactionWhenTerminates As Boolean, ByVal aCloseConnectionWhenTerminates As Boolean) As DataSet
            ' Runs SQL text and fills a DataSet with one table per result set, so a batch of
            ' several SELECT statements returns several tables; failures are handled as in
            ' ReadDT_Text.
            Dim l_IsOwnerCnn As Boolean
            Dim l_Cmd As SqlCommand
            Dim l_Param As New SqlParameter
            Dim l_Adp As New SqlDataAdapter
            Dim l_Ds As New DataSet
            Dim i As Integer

            l_IsOwnerCnn = aCnn Is Nothing
            Try
                If aUseTransaction Then
                    If aTrs Is Nothing Then
                        aTrs = New TransactionScope
                    End If
                End If
                If l_IsOwnerCnn Then
                    aCnn = New SqlConnection(aConnectionString)
                    aCnn.Open()
                End If
                l_Cmd = New SqlCommand(aSQLCommand, aCnn)
                l_Cmd.CommandType = CommandType.Text
                If Not aParams Is Nothing AndAlso aParams.Count > 0 Then
                    For i = 0 To aParams.Count - 1
                        l_Cmd.Parameters.Add(aParams(i))
                    Next
                End If
                l_Adp.SelectCommand = l_Cmd
                l_Adp.Fill(l_Ds)
                If aUseTransaction Then
                    If aCommitTransactionWhenTerminates Then
                        aTrs.Complete()
                        DisposeTransaction(aTrs, False)
                    End If
                End If
                If aCloseConnectionWhenTerminates Then CloseConnection(aCnn)
                ' The DataSet is returned only after the optional commit and close succeed.
                Return l_Ds
            Catch ex As Exception
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            Finally
                If l_Adp IsNot Nothing Then
                    l_Adp.Dispose()
                End If
            End Try
        End Function

        'Read Single Field - Text
        Public Shared Function ReadValue_Text(ByVal aSQLCommand As String, ByRef aParams As List(Of SqlParameter), _
        ByRef aCnn As SqlConnection, ByVal aConnectionString As String, ByRef aTrs As TransactionScope, ByVal aUseTransaction As Boolean, _
        ByVal aCommitTransactionWhenTerminates As Boolean, ByVal aCloseConnectionWhenTerminates As Boolean) As Object
            ' Runs SQL text and returns its first cell, or Nothing when the first result set has
            ' no rows; a NULL cell comes back as DBNull.Value, so callers must check for both.
            Dim l_IsOwnerCnn As Boolean
            Dim l_Cmd As SqlCommand
            Dim l_Param As New SqlParameter
            Dim i As Integer
            Dim ReturnValue As Object

            l_IsOwnerCnn = aCnn Is Nothing
            Try
                If aUseTransaction Then
                    If aTrs Is Nothing Then
                        aTrs = New TransactionScope
                    End If
                End If
                If l_IsOwnerCnn Then
                    aCnn = New SqlConnection(aConnectionString)
                    aCnn.Open()
                End If
                l_Cmd = New SqlCommand(aSQLCommand, aCnn)
                l_Cmd.CommandType = CommandType.Text
                If Not aParams Is Nothing AndAlso aParams.Count > 0 Then
                    For i = 0 To aParams.Count - 1
                        l_Cmd.Parameters.Add(aParams(i))
                    Next
                End If

                ' Commit and close follow inside the same Try, so a failure after the read loses
                ' the value and raises GenericError.
                ReturnValue = l_Cmd.ExecuteScalar()
                If aUseTransaction Then
                    If aCommitTransactionWhenTerminates Then
                        aTrs.Complete()
                        DisposeTransaction(aTrs, False)
                    End If
                End If
                If aCloseConnectionWhenTerminates Then CloseConnection(aCnn)
                Return ReturnValue
            Catch ex As Exception
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            End Try
        End Function

        'Read Single Field with dependency - Text
        Public Shared Function ReadValue_Text_WithDependency(ByVal aSQLCommand As String, ByRef aParams As List(Of SqlParameter), _
        ByRef aCnn As SqlConnection, ByVal aConnectionString As String, ByRef aTrs As TransactionScope, ByVal aUseTransaction As Boolean, _
        ByVal aCommitTransactionWhenTerminates As Boolean, ByVal aCloseConnectionWhenTerminates As Boolean, _
        ByRef aSQLDependency As SqlCacheDependency) As Object
            ' Combines ReadValue_Text with the dependency registration of
            ' ReadDT_Text_WithDependency; the dependency is tied to the query's results, not only
            ' to the single cell returned.
            Dim l_IsOwnerCnn As Boolean
            Dim l_Cmd As SqlCommand
            Dim l_Param As New SqlParameter
            Dim i As Integer
            Dim ReturnValue As Object

            l_IsOwnerCnn = aCnn Is Nothing
            Try
                If aUseTransaction Then
                    If aTrs Is Nothing Then
                        aTrs = New TransactionScope
                    End If
                End If
                If l_IsOwnerCnn Then
                    aCnn = New SqlConnection(aConnectionString)
                    aCnn.Open()
                End If
                l_Cmd = New SqlCommand(aSQLCommand, aCnn)
                l_Cmd.CommandType = CommandType.Text
                If Not aParams Is Nothing AndAlso aParams.Count > 0 Then
                    For i = 0 To aParams.Count - 1
                        l_Cmd.Parameters.Add(aParams(i))
                    Next
                End If
                'check if database is enable for SqlNotificationRequest
                Try
                    ' Created before ExecuteScalar for the same reason as in the DataTable
                    ' variant, and with the same fallback when notifications are disabled.
                    aSQLDependency = New SqlCacheDependency(l_Cmd)
                Catch dbex As DatabaseNotEnabledForNotificationException
                    SqlCacheDependencyAdmin.EnableNotifications(aConnectionString)
                End Try

                ReturnValue = l_Cmd.ExecuteScalar()
                If aUseTransaction Then
                    If aCommitTransactionWhenTerminates Then
                        aTrs.Complete()
                        DisposeTransaction(aTrs, False)
                    End If
                End If
                If aCloseConnectionWhenTerminates Then CloseConnection(aCnn)
                Return ReturnValue
            Catch ex As Exception
                DisposeTransaction(aTrs, True)
                CloseConnection(aCnn)
                Throw New DBException(DBExceptionsEnum.GenericError, ex.Message, False)
            End Try
        End Function

#End Region

#Region " Public static - Methods => Build Connection String - Read Connection String "

        ''' <summary>
        ''' Builds a connection string from a server name or IP, a database and either integrated
        ''' security or a user name and password; the builder quotes values that contain separators
        ''' such as semicolons. Example: server db1, database Sales, integrated security and the
        ''' default timeout give a string setting Data Source, Initial Catalog, Integrated
        ''' Security=True and a 30 second Connect Timeout, with no credentials.
        ''' </summary>
        Public Function BuildQueryString(ByVal aServerNameOrIP As String, _
        ByVal aDatabaseName As String, _
        ByVal aIntegratedSecurity As Boolean, _
        ByVal aUsername As String, _
        ByVal aPassword As String, _
        Optional ByVal aConnectionTimeout As Integer = 30) As String

            Dim l_SQLConnectionString As New SqlConnectionStringBuilder
            With l_SQLConnectionString
                .DataSource = aServerNameOrIP
                .InitialCatalog = aDatabaseName
                .ConnectTimeout = aConnectionTimeout
                ' With integrated security the user name and password are ignored and never
                ' written into the string.
                If aIntegratedSecurity Then
                    .IntegratedSecurity = True
                Else
                    .IntegratedSecurity = False
                    .UserID = aUsername
                    .Password = aPassword
                End If
            End With
            Return l_SQLConnectionString.ToString
        End Function


        ''' <summary>
        ''' Looks up a named entry in the connectionStrings section of the application configuration
        ''' and, by default, passes its text through Cryptography.Decrypt before returning it, so
        ''' entries read with the default must be stored in a form that method accepts; pass False
        ''' for entries kept as plain text.
        ''' </summary>
        Public Shared Function ReadConnectionString(ByVal aKey As String, _
        Optional ByVal aDecrypt As Boolean = True) As String
            Dim l_connStr As Object
            l_connStr = System.Configuration.ConfigurationManager.ConnectionStrings(aKey).ConnectionString.ToString()
            If l_connStr Is Nothing Then
                Return Nothing
            Else
                If Not aDecrypt Then
                    Return l_connStr
                Else
                    Return (Cryptography.Decrypt(l_connStr))
                End If
            End If
        End Function

#End Region

    End Class

End Namespace
