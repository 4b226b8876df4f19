Imports System.Security.Cryptography
Imports PDF.DAL.MSSQL

Namespace Part004

    Public Class ConnectionStringTests

        ' ReadConnectionString reads the program's own config file, so it runs in a domain whose
        ' config file holds the two entries.
        <Fact>
        Public Sub ReadsPlainAndEncryptedConnectionStrings()
            Const plain As String = "Data Source=localhost;Initial Catalog=pdf;Integrated Security=True"
            ' The value is built the way Cryptography.Decrypt undoes it: UTF-8 bytes protected in
            ' machine scope with no extra entropy, then Base64.
            Dim encrypted As String = Convert.ToBase64String(ProtectedData.Protect(
                Text.Encoding.UTF8.GetBytes(plain), Nothing, DataProtectionScope.LocalMachine))
            Dim config As String = Path.GetTempFileName()
            System.IO.File.WriteAllText(config, "<configuration><connectionStrings>" &
                "<add name=""Plain"" connectionString=""" & plain & """/>" &
                "<add name=""Secret"" connectionString=""" & encrypted & """/>" &
                "</connectionStrings></configuration>")
            ' The new domain shares the test's ApplicationBase so the assemblies load, but it
            ' reads the temporary file as its configuration.
            Dim domain As AppDomain = AppDomain.CreateDomain("Part004", Nothing,
                New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config})
            Try
                ' ReadBoth runs inside the new domain. Its results come back through SetData and
                ' GetData, because shared state of the test's domain is not visible there.
                domain.DoCallBack(AddressOf ReadBoth)
                Assert.Equal(plain, domain.GetData("Plain"))
                Assert.Equal(plain, domain.GetData("Secret"))
                ' This confirms the "Secret" entry really held different text from the plain
                ' string.
                Assert.NotEqual(plain, encrypted)
            Finally
                ' The domain is unloaded before its configuration file is deleted.
                AppDomain.Unload(domain)
                System.IO.File.Delete(config)
            End Try
        End Sub

        Private Shared Sub ReadBoth()
            ' With False the entry is returned as stored. The one-argument call on "Secret" still
            ' yields the plain string, so that overload decrypts.
            AppDomain.CurrentDomain.SetData("Plain", DB.ReadConnectionString("Plain", False))
            AppDomain.CurrentDomain.SetData("Secret", DB.ReadConnectionString("Secret"))
        End Sub

    End Class

End Namespace
