Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Hosting
Imports QuadaNor.DB
Imports QuadaNor.Utils

Namespace Part001Db

    ' OpenDB reads ConString through the request's Application state, so these calls run inside a
    ' request of an ASP.NET application whose web.config holds the setting.
    Public Class RequestTests

        <Fact>
        Public Sub TextQueriesInsideARequest()
            ' The output joins the first query's rows, then the second query's single value, then
            ' the count from the second result set of the batch.
            Assert.Equal("1 Alpha, 2 Beta, 3 Gamma; Beta; 3", InRequest(True, Function(host) host.TextQueries()))
            ' Without the ConString key, the call fails, and the exception's message is what comes
            ' back.
            Assert.Equal("No reference to the database has been specified.", InRequest(False, Function(host) host.TextQueries()))
        End Sub

        <Fact>
        Public Sub EntriesOfASelfReferencingTable()
            ' Line breaks are changed to '|' so the check holds for either line ending. The
            ' nesting follows parent_id: N4 sits under N2, and N2 comes before N3.
            Assert.Equal("<Root>|  <TE ID=""N1"" Title=""Root entry"">|" &
                         "    <TE ID=""N2"" Title=""First child"">|      <TE ID=""N4"" Title=""Grandchild"" />|    </TE>|" &
                         "    <TE ID=""N3"" Title=""Second child"" />|  </TE>|</Root>",
                         InRequest(True, Function(host) host.TreeEntries()).Replace(vbCrLf, "|").Replace(vbLf, "|"))
        End Sub

        ' A new application in a folder of its own, with the setting or without it.
        Private Shared Function InRequest(ByVal withSetting As Boolean, ByVal work As Func(Of RequestHost, String)) As String
            Dim site As String = Path.Combine(Path.GetTempPath(), "q-db-" & Guid.NewGuid().ToString("N"))
            ' ASP.NET loads assemblies from the site's bin folder. The assemblies holding
            ' RequestHost and DB are copied there so the new application can load both.
            Directory.CreateDirectory(Path.Combine(site, "bin"))
            For Each owner As Type In {GetType(RequestHost), GetType(DB)}
                System.IO.File.Copy(owner.Assembly.Location, Path.Combine(site, "bin", Path.GetFileName(owner.Assembly.Location)))
            Next
            ' When withSetting is False, appSettings is written empty, so the ConString key is
            ' missing rather than blank.
            System.IO.File.WriteAllText(Path.Combine(site, "web.config"), "<configuration><appSettings>" &
                If(withSetting, "<add key=""ConString"" value=""" & StandIn.ConnectionString & """/>", "") &
                "</appSettings></configuration>")
            Try
                ' CreateApplicationHost starts an application domain rooted at site and returns a
                ' proxy to a RequestHost created there. That is why RequestHost is a
                ' MarshalByRefObject and every result crosses back as a String.
                Return work(CType(ApplicationHost.CreateApplicationHost(GetType(RequestHost), "/", site), RequestHost))
            Finally
                Directory.Delete(site, True)
            End Try
        End Function

    End Class

    ' Runs in the application's domain, each call inside a request of its own.
    Public Class RequestHost
        Inherits MarshalByRefObject

        Public Function TextQueries() As String
            BeginRequest()
            Dim cnn As SqlConnection = Nothing
            Try
                ' OpenDB builds its connection from ConString, read through the current request's
                ' context.
                cnn = DB.OpenDB()
                Dim items As DataTable = DB.GetDataTable_Text(cnn, "SELECT id, name FROM qn_item WHERE id <= 3 ORDER BY id")
                ' Nothing is passed for the connection, yet both SELECTs of the batch come back as
                ' two tables.
                Dim sets As DataSet = DB.GetDataSet_Text(Nothing, "SELECT name FROM qn_item WHERE id = 2; SELECT count(*) FROM qn_item WHERE id <= 3")
                Return String.Join(", ", items.Rows.Cast(Of DataRow)().Select(Function(r) r("id") & " " & r("name"))) &
                    "; " & sets.Tables(0).Rows(0)(0) & "; " & sets.Tables(1).Rows(0)(0)
            Catch ex As Exception
                ' A failure is returned as its message, so it crosses the domain as plain text,
                ' which the no-setting check compares.
                Return ex.Message
            Finally
                ' cnn is still Nothing here when OpenDB threw.
                DB.CloseDB(cnn)
            End Try
        End Function

        Public Function TreeEntries() As String
            BeginRequest()
            ' The arguments are the table, the id column, the parent column, the tag, the title
            ' and the sort column.
            Return TreeEntry.GetEntriesFromDBAsXML("qn_tree", "node_id", "parent_id", "tag", "title", "sort")
        End Function

        Private Shared Sub BeginRequest()
            ' Each call gets a fresh context over a SimpleWorkerRequest for default.aspx, with
            ' output going to a discarded StringWriter. Code that reads HttpContext.Current, and
            ' the Application state through it, then has a request to use.
            HttpContext.Current = New HttpContext(New SimpleWorkerRequest("default.aspx", "", New StringWriter()))
        End Sub

    End Class

End Namespace
