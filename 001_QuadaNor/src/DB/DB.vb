' Wraps ADO.NET access to a SQL Server database in shared helpers that run plain SQL text or
' stored procedures and return a DataTable, a DataSet or nothing. Every helper takes an optional
' connection. When it is Nothing, the helper opens its own through OpenDB and closes it in
' Finally; a connection passed in is left open for the caller. The stored-procedure helpers copy
' the caller's parameters, add @ErrorMessage, @ErrorNumber and a return value, and turn a zero
' return status into an exception. The two non-select helpers can join a caller's transaction or
' run inside one of their own.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Configuration

Namespace DB
    ''' <summary>
    ''' Holds only Shared members and is MustInherit, so it is never instantiated; callers reach the
    ''' helpers through the class name.
    ''' </summary>
    Public MustInherit Class DB

#Region "Operations related to Tables and Views"

        ''' <summary>
        ''' Returns an open connection that the caller owns and must release, normally through
        ''' CloseDB. The connection string is kept in HttpContext application state, so this works
        ''' only while HttpContext.Current is set, that is, during a web request.
        ''' </summary>
        Public Shared Function OpenDB() As SqlConnection

            Dim ConString As String
            Dim OutCnn As SqlConnection

            ' Application state is checked first; a missing or empty value falls back to the
            ' ConString app setting and is written back. A non-empty result spares later calls the
            ' config read. An empty one is stored too, but it is read again next time because the
            ' test treats it as missing.
            ConString = HttpContext.Current.Application.Item("ConString")
            If ConString Is Nothing OrElse ConString = "" Then
                ConString = ConfigurationManager.AppSettings.Item("ConString")
                If ConString Is Nothing Then ConString = ""
                HttpContext.Current.Application.Item("ConString") = ConString
            End If

            ' Still empty here only when neither application state nor the app settings held a
            ' value.
            If ConString Is Nothing OrElse ConString = "" Then
                Throw New Exception("No reference to the database has been specified.")
            End If

            OutCnn = New SqlConnection(ConString)
            ' Open throws on an unreachable server or bad credentials, before any connection
            ' object is handed out.
            OutCnn.Open()

            Return OutCnn

        End Function

        ''' <summary>
        ''' Disposing closes the connection, and any exception from it is swallowed, so the Finally
        ''' blocks that call this never throw from it. Nothing is ignored. The variable still refers
        ''' to the disposed object afterwards.
        ''' </summary>
        Public Shared Sub CloseDB(ByRef aCnn As SqlConnection)

            If (aCnn Is Nothing) Then Return

            Try
                aCnn.Dispose()
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Runs aSQLSelect as text and returns its first result set in a new DataTable. The SQL is
        ''' sent exactly as given, with no parameters, so any values in it must already be formatted
        ''' by the caller. No transaction is assigned, so a caller connection with a pending local
        ''' transaction cannot be used here.
        ''' </summary>
        Public Shared Function GetDataTable_Text(ByVal aCnn As SqlConnection, _
                                                    ByVal aSQLSelect As String) As DataTable

            Dim oDT As New DataTable
            Dim oCmd As SqlCommand
            Dim oDataAdapter As SqlDataAdapter
            Dim CloseConnectionOnExit As Boolean

            CloseConnectionOnExit = False

            Try

                If aCnn Is Nothing Then ' Connect to database and set flag
                    aCnn = OpenDB()
                    CloseConnectionOnExit = True
                End If
                'If the connection is given by the external method we shouldn't close it

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create Command and assign parameters and connection
                '///////////////////////////////////////////////////////////////////////////////////////
                oCmd = New SqlCommand(aSQLSelect, aCnn)
                oCmd.CommandType = CommandType.Text

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create DataAdapter and set properties
                '///////////////////////////////////////////////////////////////////////////////////////
                oDataAdapter = New SqlDataAdapter(oCmd)

                '///////////////////////////////////////////////////////////////////////////////////////
                'Execute SQL statement
                '///////////////////////////////////////////////////////////////////////////////////////
                oDataAdapter.Fill(oDT)

                Return oDT

            Finally
                ' oCmd and oDataAdapter are still Nothing when OpenDB throws, which is why each is
                ' tested before Dispose.
                If Not (oCmd Is Nothing) Then oCmd.Dispose()
                If Not (oDataAdapter Is Nothing) Then oDataAdapter.Dispose()
                If (CloseConnectionOnExit) Then CloseDB(aCnn)
            End Try

        End Function

        ''' <summary>
        ''' Calls stored procedure aSPName with copies of aParams plus three fixed parameters and
        ''' returns its first result set. Output values are not copied back into aParams here,
        ''' unlike in ExecuteNonSelectSP.
        ''' </summary>
        Public Shared Function GetDataTable_SP(ByVal aCnn As SqlConnection, _
                                                ByVal aSPName As String, _
                                                ByVal aParams As SqlParameter()) As DataTable

            Dim oDT As New DataTable
            Dim oCmd As SqlCommand
            Dim oParam As SqlParameter
            Dim oDataAdapter As SqlDataAdapter
            Dim i As Integer
            Dim ErrorMessage As String = ""
            Dim ErrorNumber As Integer = 0
            Dim RetVal As Integer
            Dim CloseConnectionOnExit As Boolean

            CloseConnectionOnExit = False

            Try

                If aCnn Is Nothing Then ' Connect to database and set flag
                    aCnn = OpenDB()
                    CloseConnectionOnExit = True
                End If
                'If the connection is given by the external method we shouldn't close it

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create Command and assign parameters and connection
                '///////////////////////////////////////////////////////////////////////////////////////
                oCmd = New SqlCommand(aSPName, aCnn)
                oCmd.CommandType = CommandType.StoredProcedure

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create command parameters
                '///////////////////////////////////////////////////////////////////////////////////////
                If Not (aParams Is Nothing) AndAlso (aParams.Length > 0) Then
                    For i = 0 To aParams.GetUpperBound(0)
                        ' Name, type, size, precision, scale and direction are copied into new
                        ' parameters owned by this command, so the caller's objects are never
                        ' attached and the same array can be reused. Values are sent only for Input
                        ' and InputOutput.
                        oParam = oCmd.Parameters.Add(aParams(i).ParameterName, aParams(i).SqlDbType, aParams(i).Size)
                        oParam.Direction = aParams(i).Direction
                        oParam.Precision = aParams(i).Precision
                        oParam.Scale = aParams(i).Scale
                        If (oParam.Direction = ParameterDirection.Input) Or _
                           (oParam.Direction = ParameterDirection.InputOutput) Then
                            oParam.Value = aParams(i).Value
                        End If
                    Next
                End If

                ' Appended after the caller's parameters, so the procedure must declare
                ' @ErrorMessage and @ErrorNumber as output parameters; otherwise SQL Server
                ' rejects the call for too many arguments. A caller parameter with one of these
                ' names would be added twice.
                oParam = oCmd.Parameters.Add("@ErrorMessage", SqlDbType.VarChar, 255)
                oParam.Direction = ParameterDirection.Output

                oParam = oCmd.Parameters.Add("@ErrorNumber", SqlDbType.SmallInt)
                oParam.Direction = ParameterDirection.Output

                oParam = oCmd.Parameters.Add("@RetVal", SqlDbType.SmallInt)
                ' A ReturnValue parameter receives the procedure's RETURN status whatever its
                ' name; @RetVal is only the key used to read it back.
                oParam.Direction = ParameterDirection.ReturnValue

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create DataAdapter and set properties
                '///////////////////////////////////////////////////////////////////////////////////////
                oDataAdapter = New SqlDataAdapter(oCmd)

                '///////////////////////////////////////////////////////////////////////////////////////
                'Invoke stored procedure
                '///////////////////////////////////////////////////////////////////////////////////////
                oDataAdapter.Fill(oDT)
                ' Return and output values are available only once Fill has read all results and
                ' closed its reader, so they are read after Fill.
                RetVal = CType(oCmd.Parameters.Item("@RetVal").Value, Integer)
                ' Zero is treated as failure, so a procedure must RETURN a nonzero value to
                ' succeed; one that ends without RETURN reports 0 and is thrown as an error.
                ' Example: RETURN 1 gives the table back, while RETURN 0 with @ErrorMessage set to
                ' 'Not found' raises an Exception with message 'Not found'.
                If (RetVal = 0) Then ' Error during SP execution
                    ' A NULL @ErrorMessage gives an empty exception message, since DBNull.ToString
                    ' returns an empty string.
                    ErrorMessage = oCmd.Parameters.Item("@ErrorMessage").Value.ToString
                    If Not IsDBNull(oCmd.Parameters.Item("@ErrorNumber").Value) Then ErrorNumber = CType(oCmd.Parameters.Item("@ErrorNumber").Value, Integer)
                    Throw New Exception(ErrorMessage)
                End If

                Return oDT
            Finally
                If Not (oCmd Is Nothing) Then oCmd.Dispose()
                If Not (oDataAdapter Is Nothing) Then oDataAdapter.Dispose()
                If (CloseConnectionOnExit) Then CloseDB(aCnn)
            End Try

        End Function

        ''' <summary>
        ''' Same as GetDataTable_Text but fills a DataSet, so a batch returning several result sets
        ''' yields one table per set, named Table, Table1 and so on.
        ''' </summary>
        Public Shared Function GetDataSet_Text(ByVal aCnn As SqlConnection, _
                                                ByVal aSQLSelect As String) As DataSet

            Dim oDS As New DataSet
            Dim oCmd As SqlCommand
            Dim oDataAdapter As SqlDataAdapter
            Dim CloseConnectionOnExit As Boolean

            CloseConnectionOnExit = False

            Try

                If aCnn Is Nothing Then ' Connect to database and set flag
                    aCnn = OpenDB()
                    CloseConnectionOnExit = True
                End If
                'If the connection is given by the external method we shouldn't close it

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create Command and assign parameters and connection
                '///////////////////////////////////////////////////////////////////////////////////////
                oCmd = New SqlCommand(aSQLSelect, aCnn)
                oCmd.CommandType = CommandType.Text

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create DataAdapter and set properties
                '///////////////////////////////////////////////////////////////////////////////////////
                oDataAdapter = New SqlDataAdapter(oCmd)

                '///////////////////////////////////////////////////////////////////////////////////////
                'Execute SQL statement
                '///////////////////////////////////////////////////////////////////////////////////////
                oDataAdapter.Fill(oDS)

                Return oDS

            Finally
                ' Runs whether Fill succeeded or threw, so a connection opened here is closed on
                ' both paths, while a caller's connection stays open.
                If Not (oCmd Is Nothing) Then oCmd.Dispose()
                If Not (oDataAdapter Is Nothing) Then oDataAdapter.Dispose()
                If (CloseConnectionOnExit) Then CloseDB(aCnn)
            End Try

        End Function

        ''' <summary>
        ''' Stored-procedure counterpart of GetDataSet_Text. It copies parameters and checks for a
        ''' zero status exactly as GetDataTable_SP does, and each result set becomes one table.
        ''' </summary>
        Public Shared Function GetDataSet_SP(ByVal aCnn As SqlConnection, _
                                                ByVal aSPName As String, _
                                                ByVal aParams As SqlParameter()) As DataSet

            Dim oDS As New DataSet
            Dim oCmd As SqlCommand
            Dim oParam As SqlParameter
            Dim oDataAdapter As SqlDataAdapter
            Dim i As Integer
            Dim ErrorMessage As String = ""
            Dim ErrorNumber As Integer = 0
            Dim RetVal As Integer
            Dim CloseConnectionOnExit As Boolean

            CloseConnectionOnExit = False

            Try

                If aCnn Is Nothing Then ' Connect to database and set flag
                    aCnn = OpenDB()
                    CloseConnectionOnExit = True
                End If
                'If the connection is given by the external method we shouldn't close it

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create Command and assign parameters and connection
                '///////////////////////////////////////////////////////////////////////////////////////
                oCmd = New SqlCommand(aSPName, aCnn)
                oCmd.CommandType = CommandType.StoredProcedure

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create command parameters
                '///////////////////////////////////////////////////////////////////////////////////////
                If Not (aParams Is Nothing) AndAlso (aParams.Length > 0) Then
                    For i = 0 To aParams.GetUpperBound(0)
                        ' Same parameter copying as in GetDataTable_SP.
                        oParam = oCmd.Parameters.Add(aParams(i).ParameterName, aParams(i).SqlDbType, aParams(i).Size)
                        oParam.Direction = aParams(i).Direction
                        oParam.Precision = aParams(i).Precision
                        oParam.Scale = aParams(i).Scale
                        If (oParam.Direction = ParameterDirection.Input) Or _
                           (oParam.Direction = ParameterDirection.InputOutput) Then
                            oParam.Value = aParams(i).Value
                        End If
                    Next
                End If

                oParam = oCmd.Parameters.Add("@ErrorMessage", SqlDbType.VarChar, 255)
                oParam.Direction = ParameterDirection.Output

                oParam = oCmd.Parameters.Add("@ErrorNumber", SqlDbType.SmallInt)
                oParam.Direction = ParameterDirection.Output

                oParam = oCmd.Parameters.Add("@RetVal", SqlDbType.SmallInt)
                oParam.Direction = ParameterDirection.ReturnValue

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create DataAdapter and set properties
                '///////////////////////////////////////////////////////////////////////////////////////
                oDataAdapter = New SqlDataAdapter(oCmd)

                '///////////////////////////////////////////////////////////////////////////////////////
                'Invoke stored procedure
                '///////////////////////////////////////////////////////////////////////////////////////
                oDataAdapter.Fill(oDS)
                ' Checked only after every result set has been loaded, so a failing procedure
                ' still returns all its rows over the wire before the exception is raised.
                RetVal = CType(oCmd.Parameters.Item("@RetVal").Value, Integer)
                If (RetVal = 0) Then ' Error during SP execution
                    ErrorMessage = oCmd.Parameters.Item("@ErrorMessage").Value.ToString
                    If Not IsDBNull(oCmd.Parameters.Item("@ErrorNumber").Value) Then ErrorNumber = CType(oCmd.Parameters.Item("@ErrorNumber").Value, Integer)
                    Throw New Exception(ErrorMessage)
                End If

                Return oDS

            Finally
                If Not (oCmd Is Nothing) Then oCmd.Dispose()
                If Not (oDataAdapter Is Nothing) Then oDataAdapter.Dispose()
                If (CloseConnectionOnExit) Then CloseDB(aCnn)
            End Try

        End Function

        ''' <summary>
        ''' Runs a stored procedure that returns no rows. Unlike the select helpers, it writes
        ''' Output and InputOutput values back into the caller's aParams entries after success. aTrs
        ''' attaches the command to a caller's transaction; otherwise aStartTransaction wraps this
        ''' one call in a transaction of its own.
        ''' </summary>
        Public Shared Sub ExecuteNonSelectSP(ByVal aCnn As SqlConnection, _
                                                ByVal aSPName As String, _
                                                ByRef aParams As SqlParameter(), _
                                                Optional ByRef aTrs As SqlTransaction = Nothing, _
                                                Optional ByVal aStartTransaction As Boolean = False)

            Dim oCmd As SqlCommand
            Dim oParam As SqlParameter
            Dim oTrs As SqlTransaction
            Dim oDS As New DataSet
            Dim i As Integer
            Dim ErrorMessage As String = ""
            Dim ErrorNumber As Integer = 0
            Dim RetVal As Integer
            Dim CloseConnectionOnExit As Boolean

            CloseConnectionOnExit = False

            Try

                If aCnn Is Nothing Then ' Connect to database and set flag
                    aCnn = OpenDB()
                    CloseConnectionOnExit = True
                End If
                'If the connection is given by the external method we shouldn't close it

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create Command and assign parameters and connection
                '///////////////////////////////////////////////////////////////////////////////////////
                oCmd = New SqlCommand(aSPName, aCnn)
                oCmd.CommandType = CommandType.StoredProcedure
                ' A supplied transaction wins: aStartTransaction is cleared, so commit and
                ' rollback are left to the transaction's owner. The transaction must belong to
                ' aCnn; when aCnn is Nothing, a fresh connection is opened and cannot share it.
                If Not (aTrs Is Nothing) Then
                    oCmd.Transaction = aTrs
                    aStartTransaction = False
                ElseIf (aStartTransaction) Then
                    ' Begun before the command runs and owned here: it is committed on success,
                    ' rolled back on failure and disposed in Finally.
                    oTrs = aCnn.BeginTransaction()
                    oCmd.Transaction = oTrs
                End If

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create command parameters
                '///////////////////////////////////////////////////////////////////////////////////////
                If Not (aParams Is Nothing) AndAlso (aParams.Length > 0) Then
                    For i = 0 To aParams.GetUpperBound(0)
                        ' Same parameter copying as in GetDataTable_SP; the command holds copies,
                        ' not the caller's objects.
                        oParam = oCmd.Parameters.Add(aParams(i).ParameterName, aParams(i).SqlDbType, aParams(i).Size)
                        oParam.Direction = aParams(i).Direction
                        oParam.Precision = aParams(i).Precision
                        oParam.Scale = aParams(i).Scale
                        If (oParam.Direction = ParameterDirection.Input) Or _
                           (oParam.Direction = ParameterDirection.InputOutput) Then
                            oParam.Value = aParams(i).Value
                        End If
                    Next
                End If

                oParam = oCmd.Parameters.Add("@ErrorMessage", SqlDbType.VarChar, 255)
                oParam.Direction = ParameterDirection.Output

                oParam = oCmd.Parameters.Add("@ErrorNumber", SqlDbType.SmallInt)
                oParam.Direction = ParameterDirection.Output

                oParam = oCmd.Parameters.Add("@RetVal", SqlDbType.SmallInt)
                oParam.Direction = ParameterDirection.ReturnValue

                '///////////////////////////////////////////////////////////////////////////////////////
                'Invoke stored procedure
                '///////////////////////////////////////////////////////////////////////////////////////
                oCmd.ExecuteNonQuery()
                ' Read after ExecuteNonQuery, when the return value and outputs are set. The same
                ' zero-means-failure rule as in GetDataTable_SP applies.
                RetVal = CType(oCmd.Parameters.Item("@RetVal").Value, Integer)
                If (RetVal = 0) Then ' Error during SP execution
                    ErrorMessage = oCmd.Parameters.Item("@ErrorMessage").Value.ToString
                    If Not IsDBNull(oCmd.Parameters.Item("@ErrorNumber").Value) Then ErrorNumber = CType(oCmd.Parameters.Item("@ErrorNumber").Value, Integer)
                    Throw New Exception(ErrorMessage)
                End If
                If Not (aParams Is Nothing) Then
                    ' Outputs are matched back by ParameterName, and since the command holds
                    ' copies this is the only way they reach the caller. Example: an InputOutput
                    ' @Count sent as 5 and set to 6 by the procedure leaves the caller's
                    ' @Count.Value at 6.
                    For Each oParam In aParams
                        If (oParam.Direction = ParameterDirection.Output) OrElse _
                           (oParam.Direction = ParameterDirection.InputOutput) Then
                            oParam.Value = oCmd.Parameters(oParam.ParameterName).Value
                        End If
                    Next
                End If

                '///////////////////////////////////////////////////////////////////////////////////////
                'Commit Transaction
                '///////////////////////////////////////////////////////////////////////////////////////
                If (aStartTransaction AndAlso oTrs IsNot Nothing) Then
                    ' Committed only after the status check and the output copy-back, so a zero
                    ' status throws first and the Catch rolls the work back.
                    oTrs.Commit()
                End If

            Catch ex As Exception
                ' Every failure, including the status exception above, is rethrown as a new plain
                ' Exception carrying only the message, so callers receive neither SqlException nor
                ' the original stack.
                ErrorMessage = ex.Message
                If (aStartTransaction) Then
                    Try
                        ' Rollback errors are swallowed so the caller sees the original message.
                        ' When a caller's transaction was used, aStartTransaction is False and
                        ' nothing is rolled back here.
                        If (oTrs IsNot Nothing) Then oTrs.Rollback()
                    Catch ex1 As Exception

                    End Try
                End If
                Throw New Exception(ErrorMessage)
            Finally
                If Not (oCmd Is Nothing) Then oCmd.Dispose()
                ' Only oTrs, the transaction started here, is disposed; a caller's aTrs stays open
                ' for its owner. Disposing an uncommitted transaction also rolls it back.
                If Not (oTrs Is Nothing) Then oTrs.Dispose()
                If (CloseConnectionOnExit) Then CloseDB(aCnn)
            End Try

        End Sub

        ''' <summary>
        ''' Text counterpart of ExecuteNonSelectSP with the same transaction rules, but with no
        ''' parameters, no status check and nothing copied back; the count of rows affected is
        ''' discarded.
        ''' </summary>
        Public Shared Sub ExecuteNonSelectText(ByVal aCnn As SqlConnection, _
                                            ByVal aSQL As String, _
                            Optional ByRef aTrs As SqlTransaction = Nothing, _
                            Optional ByVal aStartTransaction As Boolean = False)

            Dim oCmd As SqlCommand
            Dim oTrs As SqlTransaction
            Dim ErrorMessage As String = ""
            Dim ErrorNumber As Integer = 0
            Dim CloseConnectionOnExit As Boolean

            CloseConnectionOnExit = False

            Try

                If aCnn Is Nothing Then ' Connect to database and set flag
                    aCnn = OpenDB()
                    CloseConnectionOnExit = True
                End If
                'If the connection is given by the external method we shouldn't close it

                '///////////////////////////////////////////////////////////////////////////////////////
                'Create Command and assign parameters and connection
                '///////////////////////////////////////////////////////////////////////////////////////
                oCmd = New SqlCommand(aSQL, aCnn)
                oCmd.CommandType = CommandType.Text
                ' Same transaction choice as in ExecuteNonSelectSP: a supplied aTrs disables the
                ' local transaction.
                If Not (aTrs Is Nothing) Then
                    oCmd.Transaction = aTrs
                    aStartTransaction = False
                ElseIf (aStartTransaction) Then
                    oTrs = aCnn.BeginTransaction()
                    oCmd.Transaction = oTrs
                End If

                '///////////////////////////////////////////////////////////////////////////////////////
                'Execute SQL statement
                '///////////////////////////////////////////////////////////////////////////////////////
                oCmd.ExecuteNonQuery()

                '///////////////////////////////////////////////////////////////////////////////////////
                'Commit Transaction
                '///////////////////////////////////////////////////////////////////////////////////////
                If (aStartTransaction AndAlso oTrs IsNot Nothing) Then
                    oTrs.Commit()
                End If

            Catch ex As Exception
                ' Rethrown as a plain Exception carrying only the message, after rolling back any
                ' transaction started here.
                ErrorMessage = ex.Message
                If (aStartTransaction) Then
                    Try
                        If (oTrs IsNot Nothing) Then oTrs.Rollback()
                    Catch ex1 As Exception

                    End Try
                End If
                Throw New Exception(ErrorMessage)
            Finally
                If Not (oCmd Is Nothing) Then oCmd.Dispose()
                If Not (oTrs Is Nothing) Then oTrs.Dispose()
                If (CloseConnectionOnExit) Then CloseDB(aCnn)
            End Try

        End Sub

#End Region

    End Class
End Namespace
